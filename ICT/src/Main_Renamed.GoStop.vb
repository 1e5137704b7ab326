' Runs one session of a stimulus task from a form, with the Go/Stop button switching between
' starting and ending it. Go copies the rows of every checked block (Practice, Run1 to Run6) into
' the shared Stimuli_Total table and resets Stimuli_Index. It then locks the block choices and
' turns on Space_Renamed and Timer_500ms. Stop undoes that state, then Present writes the table to
' a .sav file and a scored summary to a .ret file in the desktop ICT folder, and the next block in
' the sequence is checked. Present reads whatever Stimuli_Total the latest Go built, and
' Filename_Name holds the summary file name afterwards.
Partial Friend Class Main_Renamed
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both branches share the date filter and the check that initials and date are filled in, so
    ''' pressing Stop with either field empty only shows the error and leaves the session running.
    ''' </summary>
    Private Sub Go_Stop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Go_Stop.Click
        Dim i As Long
        Dim Digits As String

        Digits = ""
        ' Keeps only characters with codes 48 to 57 ('0' to '9'), so "a1-2b" becomes "12"; the
        ' date goes into the file names built in Present, where separators such as '/' would not
        ' be valid.
        For i = 1 To Len(Date_Box.Text)
            If Asc(Mid(Date_Box.Text, i, 1)) >= 48 And Asc(Mid(Date_Box.Text, i, 1)) <= 57 Then
                Digits = Digits & Mid(Date_Box.Text, i, 1)
            End If
        Next i
        Date_Box.Text = Digits

        ' The check runs after filtering, so a date containing no digits at all is rejected as
        ' empty.
        If Initials_Box.Text = "" Or Date_Box.Text = "" Then
            MsgBox("Error.  Enter Subject Initials and Date.")
        ElseIf Go_Stop.Text = "Go" Then

            Dim num As Short
            Dim Stimuli_Num As Short
            Dim Practice_Num As Short
            Dim Run_Num As Short

            num = 0
            Stimuli_Num = 0
            Practice_Num = 0

            ' Checked counts as 1 and Unchecked as 0, so num is the sum of the upper bounds of the
            ' checked blocks. Practice with UBound 10 and Run1 with UBound 20 give 30, and ReDim
            ' makes rows 0 to 30. That is 31 rows, one fewer than the 32 source rows, because
            ' consecutive blocks share a row as shown below.
            num = Practice.CheckState * UBound(Stimuli_Practice) + Run1.CheckState * UBound(Stimuli_Run1) + Run2.CheckState * UBound(Stimuli_Run2) + Run3.CheckState * UBound(Stimuli_Run3) + Run4.CheckState * UBound(Stimuli_Run4) + Run5.CheckState * UBound(Stimuli_Run5) + Run6.CheckState * UBound(Stimuli_Run6)
            ' ReDim without Preserve discards the previous session's table, so each Go starts from
            ' an empty one.
            ReDim Stimuli_Total(num, 3)

            ' Checked blocks are appended in the fixed order Practice, Run1 to Run6, copying all
            ' four columns of each row.
            If Practice.CheckState = CheckState.Checked Then
                For Practice_Num = 0 To UBound(Stimuli_Practice)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Practice(Practice_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Practice(Practice_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Practice(Practice_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Practice(Practice_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Practice_Num
                Practice_Num = 0
                ' With Practice at UBound 10, rows 0 to 10 are filled and Stimuli_Num ends at 11.
                ' Stepping back to 10 lets the next block's first row overwrite Practice's last
                ' row, which keeps the rows written equal to the num+1 rows allocated. Without
                ' this step, each earlier block would push the final block one row further past
                ' the end.
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run1.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run1)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run1(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run1(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run1(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run1(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run2.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run2)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run2(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run2(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run2(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run2(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run3.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run3)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run3(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run3(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run3(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run3(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run4.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run4)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run4(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run4(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run4(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run4(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run5.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run5)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run5(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run5(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run5(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run5(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If
            If Run6.CheckState = CheckState.Checked Then
                For Run_Num = 0 To UBound(Stimuli_Run6)
                    Stimuli_Total(Stimuli_Num, 0) = Stimuli_Run6(Run_Num, 0)
                    Stimuli_Total(Stimuli_Num, 1) = Stimuli_Run6(Run_Num, 1)
                    Stimuli_Total(Stimuli_Num, 2) = Stimuli_Run6(Run_Num, 2)
                    Stimuli_Total(Stimuli_Num, 3) = Stimuli_Run6(Run_Num, 3)
                    Stimuli_Num = Stimuli_Num + 1
                Next Run_Num
                Run_Num = 0
                Stimuli_Num = Stimuli_Num - 1
            End If

            ' The shared index goes back to the table's first row (0) before the timer starts.
            Stimuli_Index = LBound(Stimuli_Total, 1)
            ' The block choices stay locked while running, so the boxes read at Stop are the same
            ' ones used to build the table.
            Runs.Enabled = False
            Practice.Enabled = False
            Run1.Enabled = False
            Run2.Enabled = False
            Run3.Enabled = False
            Run4.Enabled = False
            Run5.Enabled = False
            Run6.Enabled = False
            Go_Stop.Text = "Stop"
            Save.Enabled = False
            ResultButton.Enabled = False
            ' Space_Renamed is enabled and focused only for the session; Stop disables it again.
            Space_Renamed.Enabled = True
            Space_Renamed.Focus()
            ' The timer is switched on last, after the table, the index and the controls are
            ' ready.
            Timer_500ms.Enabled = True
        Else
            ' Stopping turns the timer off first, before Present reads Stimuli_Total.
            Timer_500ms.Enabled = False
            Save.Enabled = True
            ResultButton.Enabled = True
            Space_Renamed.Enabled = False
            Go_Stop.Text = "Go"
            Runs.Enabled = True
            Practice.Enabled = True
            Run1.Enabled = True
            Run2.Enabled = True
            Run3.Enabled = True
            Run4.Enabled = True
            Run5.Enabled = True
            Run6.Enabled = True
            Display_Stim.Text = ""

            ' Only the first checked box in the order Practice, Run1 to Run6 sets Run_Name for the
            ' file names, although the saved table holds every block checked at Go. Afterwards
            ' just the next box in that order is checked, so repeated Go/Stop cycles step through
            ' the blocks. If no box is checked, nothing is saved.
            If Practice.CheckState = CheckState.Checked Then
                Run_Name = "Practice"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Checked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
            ElseIf Run1.CheckState = CheckState.Checked Then
                Run_Name = "Run1"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Checked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
            ElseIf Run2.CheckState = CheckState.Checked Then
                Run_Name = "Run2"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Checked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
            ElseIf Run3.CheckState = CheckState.Checked Then
                Run_Name = "Run3"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Checked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
            ElseIf Run4.CheckState = CheckState.Checked Then
                Run_Name = "Run4"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Checked
                Run6.CheckState = CheckState.Unchecked
            ElseIf Run5.CheckState = CheckState.Checked Then
                Run_Name = "Run5"
                Present()
                Practice.CheckState = CheckState.Unchecked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Checked
            ElseIf Run6.CheckState = CheckState.Checked Then
                Run_Name = "Run6"
                Present()
                ' After Run6 the sequence wraps back to Practice.
                Practice.CheckState = CheckState.Checked
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the raw table and then a scored summary for the current Run_Name. It reads the four
    ''' columns of Stimuli_Total as stimulus text, target flag, lure flag and response, and a flag
    ''' or response counts only when it is the string "1".
    ''' </summary>
    Private Sub Present()
        'Be sure user desktop directory is created
        If (My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\") = False) Then
            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\")
        End If

        'Save Responses and Stims
        Dim Stimuli_TotalIndex As Short
        Dim File_Name As String
        Dim File_Counter As Integer

        ' Names follow initials_date_run: initials AB, date 123 and Run_Name Run2 give
        ' AB_123_Run2.sav.
        File_Name = Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & ".sav" 'Filename Code
        File_Counter = 1 'Filename Counter

        ' If AB_123_Run2.sav exists, the loop tries AB_123_Run2_1.sav, then _2 and so on, showing
        ' a message before each try, until a free name turns up; an existing file is never
        ' overwritten.
        While My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\" & File_Name) 'Will not overwrite current file
            MsgBox("Error.  File " & File_Name & " already exists.  " & "Trying " & Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & "_" & File_Counter & ".sav")
            File_Name = Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & "_" & File_Counter & ".sav" 'Increment Filename counter
            File_Counter = File_Counter + 1
        End While

        ' Output mode creates the file; the loop above has just confirmed the name is free.
        FileOpen(1, My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\" & File_Name, OpenMode.Output) 'Create Save File
        PrintLine(1, "Subject: ", Initials_Box.Text, vbTab, "Date: ", Date_Box.Text, vbTab, Run_Name)
        PrintLine(1, "")
        PrintLine(1, "Stimulus", vbTab, "Targets", vbTab, "Lures", vbTab, "Subject_Response")
        ' Writes one line per table row in row order, with the four columns separated by tabs in
        ' the order of the header line.
        For Stimuli_TotalIndex = 0 To UBound(Stimuli_Total)
            PrintLine(1, Stimuli_Total(Stimuli_TotalIndex, 0), vbTab, Stimuli_Total(Stimuli_TotalIndex, 1), vbTab, Stimuli_Total(Stimuli_TotalIndex, 2), vbTab, Stimuli_Total(Stimuli_TotalIndex, 3))
        Next Stimuli_TotalIndex
        ' The file must be closed here because the summary below opens file number 1 again.
        FileClose(1)
        MsgBox("Results saved to " & File_Name)

        'Calculate Results
        Dim Legal_Lure_Count As Short
        Dim Legal_Target_Count As Short
        Dim Correct_Target_Count As Short
        Dim Incorrect_Target_Count As Short
        Dim Correct_Lure_Count As Short
        Dim Incorrect_Lure_Count As Short
        Dim Random_Count As Short
        Dim Index As Short

        Legal_Target_Count = 0
        Correct_Target_Count = 0
        Incorrect_Target_Count = 0
        Legal_Lure_Count = 0
        Correct_Lure_Count = 0
        Incorrect_Lure_Count = 0
        Random_Count = 0
        Index = 0

        ' A row whose target flag is "1" is scored as a hit when a response "1" appears in that
        ' row or either of the next two, so a late press still counts. A target at row 4 with the
        ' press at row 6 is a hit, and with the press at row 7 it is a miss. The loop stops at
        ' UBound-2 so Index+2 stays in range, which leaves targets in the last two rows unscored.
        For Index = 0 To UBound(Stimuli_Total) - 2
            If Stimuli_Total(Index, 1) = "1" Then
                Legal_Target_Count = Legal_Target_Count + 1
                If Stimuli_Total(Index, 3) = "1" Or Stimuli_Total(Index + 1, 3) = "1" Or Stimuli_Total(Index + 2, 3) = "1" Then
                    Correct_Target_Count = Correct_Target_Count + 1
                Else
                    Incorrect_Target_Count = Incorrect_Target_Count + 1
                End If
            End If
        Next Index

        ' Lures use the same three-row window with the outcome reversed: any press in the window
        ' is an incorrect lure response, and no press is a correct inhibition.
        For Index = 0 To UBound(Stimuli_Total) - 2
            If Stimuli_Total(Index, 2) = "1" Then
                Legal_Lure_Count = Legal_Lure_Count + 1
                If Stimuli_Total(Index, 3) = "1" Or Stimuli_Total(Index + 1, 3) = "1" Or Stimuli_Total(Index + 2, 3) = "1" Then
                    Incorrect_Lure_Count = Incorrect_Lure_Count + 1
                Else
                    Correct_Lure_Count = Correct_Lure_Count + 1
                End If
            End If
        Next Index

        ' A press counts as random only when neither its row nor the two rows before it is flagged
        ' as a target or lure. This mirrors the windows above, so a press already credited to a
        ' nearby target or lure is not counted again. Rows whose stimulus text is one of the
        ' listed labels or "+" are excluded as well. Starting at 2 keeps Index-2 in range, so
        ' presses in rows 0 and 1 are never random, and unlike the loops above this one reaches
        ' the last row.
        For Index = 2 To UBound(Stimuli_Total)
            If Stimuli_Total(Index, 3) = "1" AndAlso Stimuli_Total(Index, 2) = "0" And Stimuli_Total(Index - 1, 2) = "0" And Stimuli_Total(Index - 2, 2) = "0" And Stimuli_Total(Index, 1) = "0" And Stimuli_Total(Index - 1, 1) = "0" And Stimuli_Total(Index - 2, 1) = "0" And Stimuli_Total(Index, 0) <> "Every X and Y" And Stimuli_Total(Index, 0) <> "Alternating X and Y" And Stimuli_Total(Index, 0) <> "Run1" And Stimuli_Total(Index, 0) <> "Run2" And Stimuli_Total(Index, 0) <> "Run3" And Stimuli_Total(Index, 0) <> "Run4" And Stimuli_Total(Index, 0) <> "Run5" And Stimuli_Total(Index, 0) <> "Run6" And Stimuli_Total(Index, 0) <> "+" Then
                Random_Count = Random_Count + 1
            End If
        Next Index

        'Save Results
        File_Name = Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & ".ret" 'Filename Code
        ' The summary goes to a .ret file that follows the same naming and no-overwrite rule as
        ' the .sav file.
        File_Counter = 1 'Filename Counter

        While My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\" & File_Name) 'Will not overwrite current file
            MsgBox("Error.  File " & File_Name & " already exists.  " & "Trying " & Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & "_" & File_Counter & ".ret")
            File_Name = Initials_Box.Text & "_" & Date_Box.Text & "_" & Run_Name & "_" & File_Counter & ".ret" 'Increment Filename counter
            File_Counter = File_Counter + 1
        End While

        FileOpen(1, My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\" & File_Name, OpenMode.Output) 'Create Save File
        PrintLine(1, "Subject: ", Initials_Box.Text, vbTab, "Date: ", Date_Box.Text, vbTab, Run_Name)
        PrintLine(1, "")
        PrintLine(1, "Total Number of Lures:", vbTab, CStr(Legal_Lure_Count))
        PrintLine(1, "Number of Incorrect Lure Responses:", vbTab, CStr(Incorrect_Lure_Count))
        ' Each percentage divides two Short counts with /, which gives a Double, then rounds to
        ' two places: 2 incorrect out of 3 lures is 66.666… and prints as 66.67. With no lures
        ' counted, 0/0 is NaN and that text is written instead.
        PrintLine(1, "% Incorrect Lure Responses:", vbTab, CStr(Math.Round((Incorrect_Lure_Count / Legal_Lure_Count) * 100, 2)))
        PrintLine(1, "Number of Correct Lure Inhibitions:", vbTab, CStr(Correct_Lure_Count))
        PrintLine(1, "% Correct Lure Inhibitions:", vbTab, CStr(Math.Round((Correct_Lure_Count / Legal_Lure_Count) * 100, 2)))

        PrintLine(1, "Total Number of Targets:", vbTab, CStr(Legal_Target_Count))
        PrintLine(1, "Number of Correct Target Responses:", vbTab, CStr(Correct_Target_Count))
        ' Target percentages follow the same rule, and they also print NaN when no target row fell
        ' inside the scored range.
        PrintLine(1, "% Correct Target Responses:", vbTab, CStr(Math.Round((Correct_Target_Count / Legal_Target_Count) * 100, 2)))
        PrintLine(1, "Number of Incorrect Target Misses:", vbTab, CStr(Incorrect_Target_Count))
        PrintLine(1, "% Incorrect Target Misses:", vbTab, CStr(Math.Round((Incorrect_Target_Count / Legal_Target_Count) * 100, 2)))
        PrintLine(1, "Total Number of Random Responses:", vbTab, CStr(Random_Count))

        ' File number 1 is freed here as well, so a later Stop can reuse it.
        FileClose(1)
        ' Kept for the Results window, which shows this run's summary.
        Filename_Name = File_Name
        MsgBox("Results saved to " & File_Name)
    End Sub

    Private Sub ResultButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResultButton.Click
        ' Only opens the Results form; the button is disabled while a session runs and enabled
        ' again by Stop.
        Results.Show()
    End Sub

End Class
