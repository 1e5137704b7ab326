' Runs the timed stimulus presentation and the data handling around it. A timer steps through the
' rows of Stimuli_Total and shows each stimulus, while clicks on Space_Renamed mark a response in
' the current row. When the last row is reached, the timer re-enables the controls, calls Present
' for the run just finished and checks the next stage, moving from Practice through Run1 to Run6.
' After Run6 it sums counts from the six per-run .ret files in the desktop ICT folder through
' Add_Results and writes them to a new .jas file. Save_Click separately writes the raw stimulus
' table to a file the user picks.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Main_Renamed
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows licensing, citation and contact text in a message box; no form state is read or
    ''' changed.
    ''' </summary>
    Private Sub License_Info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles License_Info.Click
        MsgBox("This work is licensed under the Creative Commons Attribution-Noncommercial-No Derivative Works 3.0 United States License. To view a copy of this license, visit http://creativecommons.org/licenses/by-nc-nd/3.0/us/ or send a letter to Creative Commons, 171 Second Street, Suite 300, San Francisco, California, 94105, USA." + vbCr + vbCr + vbCr + "The creative commons license means that this version can be:" + vbCr + vbCr + "a.  Used as many times as is needed on a non-commercial basis only." + vbCr + vbCr + "b.  The source has to be attributed:" + vbCr + "Doe J, Roe R, Moe K, Poe L, Coe M, Foe N, Hoe P, Joe Q, Loe S, Zoe T.  Inhibitory control test for the diagnosis of minimal hepatic encephalopathy.  Gastroenterology.  2008 Nov;135(5):1591-1600.e1." + vbCr + vbCr + "c.  There cannot be any derivatives made from this." + vbCr + vbCr + "Please send questions about the Inhibitory Control Task to support@lab.example")
    End Sub

    ''' <summary>
    ''' Writes the current Stimuli_Total table, under a subject and date header, to a .sav file the
    ''' user picks; nothing is written if the dialog leaves no file name.
    ''' </summary>
    Private Sub Save_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Save.Click
        Dim a As Short

        'Save data to file

        ' Set Save Options 
        Save_Dialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        Save_Dialog.DefaultExt = "sav"
        Save_Dialog.Filter = "ICT save files (*.sav)|*.sav"
        ' Clearing the name first means a cancelled dialog leaves it empty, which the check below
        ' treats as no save.
        Save_Dialog.FileName = ""
        'Show Save File Dialog
        Save_Dialog.ShowDialog()

        If Save_Dialog.FileName <> "" Then
            ' OpenMode.Output creates the file or replaces any existing contents; file number 1 is
            ' also used by the combined-results writer, so the file is closed before this handler
            ' ends.
            FileOpen(1, Save_Dialog.FileName, OpenMode.Output)
            PrintLine(1, "Subject: ", Initials_Box.Text, vbTab, "Date: ", Date_Box.Text)
            PrintLine(1, "")
            PrintLine(1, "Stimulus", vbTab, "Targets", vbTab, "Lures", vbTab, "Subject_Response")
            ' UBound returns the last index of the first dimension, so every stimulus row is
            ' written, each with its four columns in the order of the header above.
            For a = 0 To UBound(Stimuli_Total)
                PrintLine(1, Stimuli_Total(a, 0), vbTab, Stimuli_Total(a, 1), vbTab, Stimuli_Total(a, 2), vbTab, Stimuli_Total(a, 3))
            Next a
            FileClose(1)
        End If
    End Sub

    ''' <summary>
    ''' Marks a response for the stimulus currently on screen by setting column 3 of its row to "1";
    ''' repeated clicks during the same stimulus leave the same value.
    ''' </summary>
    Private Sub Space_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Space_Renamed.Click
        Stimuli_Total(Stimuli_Index, 3) = "1"
    End Sub

    Private Sub Timer_500ms_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer_500ms.Tick
        'Timer increments through list of stimuli until it reaches the last, then stops the timer and resets things for the next run

        Static Letter_Font As New Font("Arial", 100, FontStyle.Regular) ' These fonts are for the go-nogo task only; Static makes each once per window, not at every tick
        Static Instruction_Font As New Font("Arial", 25, FontStyle.Regular)

        ' Stimuli_Index points at the row on screen, and each tick shows the next row. With UBound
        ' 2 and the index at 1, a tick shows row 2; the following tick finds 2 not less than 2 and
        ' ends the run, so the last row stays up for one full tick.
        If Stimuli_Index < UBound(Stimuli_Total) Then
            Stimuli_Index = Stimuli_Index + 1
            ' The two instruction rows are drawn in the smaller font so the sentence fits; every
            ' other row is a single stimulus drawn large.
            If Stimuli_Total(Stimuli_Index, 0) = "Every X and Y" Or Stimuli_Total(Stimuli_Index, 0) = "Alternating X and Y" Then Display_Stim.Font = Instruction_Font Else Display_Stim.Font = Letter_Font
            Display_Stim.Text = Stimuli_Total(Stimuli_Index, 0)
        Else
            ' At the end of the list, ticking stops and the form returns to its between-runs
            ' state: responses are no longer accepted, and saving and results become available.
            Timer_500ms.Enabled = False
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
            Save.Enabled = True
            ResultButton.Enabled = True
            Space_Renamed.Enabled = False

            ' The first checked box in this order names the run that just ended. Run_Name is set
            ' before Present is called, and afterwards only the next stage is checked, so the
            ' following start continues the sequence Practice, Run1, and on to Run6.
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
                ' The last run also merges all six runs into one combined file.
                Run_Name = "Run6"
                Present()

                'Activate combined result section
                Dim filename1 As String, filename2 As String, filename3 As String, filename4 As String, filename5 As String, filename6 As String
                ' The per-run names follow Initials_Date_RunN.ret; for example, initials AB and
                ' date 0101 give AB_0101_Run3.ret, which is looked up in the ICT folder on the
                ' desktop.
                filename1 = Initials_Box.Text + "_" + Date_Box.Text + "_Run1.ret"
                filename2 = Initials_Box.Text + "_" + Date_Box.Text + "_Run2.ret"
                filename3 = Initials_Box.Text + "_" + Date_Box.Text + "_Run3.ret"
                filename4 = Initials_Box.Text + "_" + Date_Box.Text + "_Run4.ret"
                filename5 = Initials_Box.Text + "_" + Date_Box.Text + "_Run5.ret"
                filename6 = Initials_Box.Text + "_" + Date_Box.Text + "_Run6.ret"
                MsgBox("Combining results from " + filename1 + ", " + filename2 + ", " + filename3 + ", " + filename4 + ", " + filename5 + ", " + filename6)

                'Initialize combined results variables
                total_lures = 0
                ' These shared totals are accumulated by Add_Results, so each must start at zero
                ' before the first file is read.
                total_lure_responses = 0
                total_lure_inhibitions = 0
                total_targets = 0
                total_target_responses = 0
                total_target_misses = 0
                total_random_responses = 0

                'Now run through all 6 files and combine
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename1) = True Then
                    ' Filename_Name is the shared input of Add_Results and must be set before each
                    ' call.
                    Filename_Name = filename1
                    Add_Results()
                Else
                    ' A missing run is warned about and skipped, so the totals cover only the
                    ' files found.
                    MsgBox("WARNING:  File " + filename1 + " does not exist.  " + filename1 + " will not be included in the combined results.")
                End If
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename2) = True Then
                    Filename_Name = filename2
                    Add_Results()
                Else
                    MsgBox("WARNING:  File " + filename2 + " does not exist.  " + filename2 + " will not be included in the combined results.")
                End If
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename3) = True Then
                    Filename_Name = filename3
                    Add_Results()
                Else
                    MsgBox("WARNING:  File " + filename3 + " does not exist.  " + filename3 + " will not be included in the combined results.")
                End If
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename4) = True Then
                    Filename_Name = filename4
                    Add_Results()
                Else
                    MsgBox("WARNING:  File " + filename4 + " does not exist.  " + filename4 + " will not be included in the combined results.")
                End If
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename5) = True Then
                    Filename_Name = filename5
                    Add_Results()
                Else
                    MsgBox("WARNING:  File " + filename5 + " does not exist.  " + filename5 + " will not be included in the combined results.")
                End If
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + filename6) = True Then
                    Filename_Name = filename6
                    Add_Results()
                Else
                    MsgBox("WARNING:  File " + filename6 + " does not exist.  " + filename6 + " will not be included in the combined results.")
                End If

                'Output combined results
                Dim i As Integer
                Dim comb_name As String
                ' The combined file defaults to Initials_Date.jas in the same ICT folder.
                comb_name = Initials_Box.Text + "_" + Date_Box.Text + ".jas"
                i = 1
                ' For example, if AB_0101.jas and AB_0101_1.jas both exist, the loop moves on to
                ' _1, then _2, and writes AB_0101_2.jas; i always holds the next suffix to try.
                Do While My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + comb_name) 'Check to see if the combined results file already exists.  If it does, increment the file name until an unused name is found
                    MsgBox("Error.  File " + comb_name + " already exists.  Trying " + Initials_Box.Text + "_" + Date_Box.Text + "_" + CStr(i) + ".jas") ' Create message indicating file exists, and new file name to try
                    comb_name = Initials_Box.Text + "_" + Date_Box.Text + "_" + CStr(i) + ".jas"
                    i = i + 1
                Loop
                FileOpen(1, My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + comb_name, OpenMode.Output)
                PrintLine(1, "Subject: ", Initials_Box.Text, vbTab, "Date: ", Date_Box.Text, vbTab, "Combined Results")
                PrintLine(1, "")
                PrintLine(1, "Total Number of Lures:", vbTab, CStr(total_lures))
                PrintLine(1, "Number of Incorrect Lure Responses:", vbTab, CStr(total_lure_responses))
                ' Percentages are ratios of the summed counts times 100, rounded to two places;
                ' for example, 3 responses out of 7 lures give 42.857…, which is written as 42.86.
                PrintLine(1, "% Incorrect Lure Responses:", vbTab, CStr(Math.Round(total_lure_responses / total_lures * 100, 2)))
                PrintLine(1, "Number of Correct Lure Inhibitions:", vbTab, CStr(total_lure_inhibitions))
                PrintLine(1, "% Correct Lure Inhibitions:", vbTab, CStr(Math.Round(total_lure_inhibitions / total_lures * 100, 2)))
                PrintLine(1, "Total Number of Targets:", vbTab, CStr(total_targets))
                PrintLine(1, "Number of Correct Target Responses:", vbTab, CStr(total_target_responses))
                PrintLine(1, "% Correct Target Responses:", vbTab, CStr(Math.Round(total_target_responses / total_targets * 100, 2)))
                PrintLine(1, "Number of Incorrect Target Misses:", vbTab, CStr(total_target_misses))
                PrintLine(1, "% Incorrect Target Misses:", vbTab, CStr(Math.Round(total_target_misses / total_targets * 100, 2)))
                PrintLine(1, "Total Number of Random Responses:", vbTab, CStr(total_random_responses))
                FileClose(1)
                MsgBox("Results saved to " + comb_name)

                'Reset everything
                Practice.CheckState = CheckState.Unchecked
                ' After Run6, every run checkbox is cleared and every run, response, save and
                ' result control, plus Go_Stop, is disabled, which ends the session on this form.
                Run1.CheckState = CheckState.Unchecked
                Run2.CheckState = CheckState.Unchecked
                Run3.CheckState = CheckState.Unchecked
                Run4.CheckState = CheckState.Unchecked
                Run5.CheckState = CheckState.Unchecked
                Run6.CheckState = CheckState.Unchecked
                Go_Stop.Enabled = False
                Space_Renamed.Enabled = False
                ResultButton.Enabled = False
                Save.Enabled = False
                Practice.Enabled = False
                Run1.Enabled = False
                Run2.Enabled = False
                Run3.Enabled = False
                Run4.Enabled = False
                Run5.Enabled = False
                Run6.Enabled = False
            End If
        End If
    End Sub

    Private Sub Add_Results()

        Dim sr As IO.StreamReader = New IO.StreamReader(My.Computer.FileSystem.SpecialDirectories.Desktop + "\ICT\" + Filename_Name)

        Using (sr)
            line = sr.ReadLine 'Subject and date line
            line = sr.ReadLine 'Averages line
            line = sr.ReadLine 'Total number of lures line
            ' Val parses the last five characters, skipping leading blanks and stopping at the
            ' first non-numeric character, so a tail of "   12" adds 12; the count must fit within
            ' those five characters after its label.
            total_lures = total_lures + Val(VB.Right(line, 5))
            line = sr.ReadLine
            total_lure_responses = total_lure_responses + Val(VB.Right(line, 5))

            ' Skips one line before the lure inhibition count.
            line = sr.ReadLine
            line = sr.ReadLine
            total_lure_inhibitions = total_lure_inhibitions + Val(VB.Right(line, 5))

            ' Skips one line before the target total.
            line = sr.ReadLine
            line = sr.ReadLine
            total_targets = total_targets + Val(VB.Right(line, 5))

            line = sr.ReadLine
            total_target_responses = total_target_responses + Val(VB.Right(line, 5))

            ' Skips one line before the target miss count.
            line = sr.ReadLine
            line = sr.ReadLine
            total_target_misses = total_target_misses + Val(VB.Right(line, 5))

            ' Skips one line before the random response count, which is the last value read.
            line = sr.ReadLine
            line = sr.ReadLine
            total_random_responses = total_random_responses + Val(VB.Right(line, 5))

            sr.Close()
        End Using
    End Sub

End Class
