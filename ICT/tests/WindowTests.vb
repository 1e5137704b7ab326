Imports Xunit
Imports ICT.TaskData

''' <summary>
''' Each test opens its own Driver, but the TaskData tables and Stimuli_Index are shared, which is
''' why the assembly turns off parallel tests.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Prefix built from the tests' initials and date digits; each run's files are this plus the
    ''' block name and extension.
    ''' </summary>
    Private Const Subject As String = "AB_12152026_"

    <Fact>
    Public Sub LoadFillsTheTablesAndTurnsOffWhatNeedsARun()
        Using d As New Driver()
            Assert.Equal("Every X and Y", Stimuli_Practice(0, 0))
            Assert.Equal("t", Stimuli_Practice(10, 0))
            Assert.Equal("Run1", Stimuli_Run1(0, 0))
            Assert.Equal("+", Stimuli_Run6(261, 0))
            For Each table In {Stimuli_Practice, Stimuli_Run1, Stimuli_Run2, Stimuli_Run3, Stimuli_Run4, Stimuli_Run5, Stimuli_Run6}
                ' The loop stops one short of UBound, so the last row of each table is left out of
                ' the check that columns 1 and 2 hold "0" or "1".
                For row = 0 To UBound(table) - 1
                    Assert.Contains(table(row, 1), {"0", "1"})
                    Assert.Contains(table(row, 2), {"0", "1"})
                Next
            Next
            Assert.Equal("", d.Form.Display_Stim.Text)
            Assert.False(d.Form.Space_Renamed.Enabled)
            Assert.False(d.Form.Save.Enabled)
            Assert.False(d.Form.ResultButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GoWithAnEmptyFieldShowsAnErrorAndStartsNothing()
        Using d As New Driver()
            d.Form.Date_Box.Text = "12/15/2026"
            d.Form.Go_Stop.PerformClick()
            ' Go strips the date's separators even when it fails, and a box holding only "-/ -"
            ' comes out empty, which counts as missing.
            Assert.Equal("12152026", d.Form.Date_Box.Text)

            d.Form.Initials_Box.Text = "AB"
            d.Form.Date_Box.Text = "-/ -"
            d.Form.Go_Stop.PerformClick()
            Assert.Equal("", d.Form.Date_Box.Text)

            Assert.Equal({"Error.  Enter Subject Initials and Date.", "Error.  Enter Subject Initials and Date."}, d.Said)
            Assert.Equal("Go", d.Form.Go_Stop.Text)
            Assert.False(d.Form.Timer_500ms.Enabled)
            Assert.False(d.Form.Space_Renamed.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GoJoinsTheCheckedBlocksAndLocksTheRunChoices()
        Using d As New Driver()
            d.Go(d.Form.Practice, d.Form.Run1)

            ' The numbers imply each block adds all but its last row: Practice fills 0 to 199,
            ' Run1 fills 200 to 461, and one trailing row makes UBound 462.
            Assert.Equal(462, UBound(Stimuli_Total))
            Assert.Equal("x", Stimuli_Total(199, 0))
            Assert.Equal("1", Stimuli_Total(199, 2))
            Assert.Equal("Run1", Stimuli_Total(200, 0))
            Assert.Equal("+", Stimuli_Total(461, 0))
            ' Once running, the block choices are locked, Go turns into Stop, and the 500 ms timer
            ' paces the rows.
            Assert.False(d.Form.Runs.Enabled)
            Assert.False(d.Form.Run1.Enabled)
            Assert.Equal("Stop", d.Form.Go_Stop.Text)
            Assert.True(d.Form.Space_Renamed.Enabled)
            Assert.True(d.Form.Timer_500ms.Enabled)
            Assert.Equal(500, d.Form.Timer_500ms.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub EachTickShowsTheNextRowInItsSize()
        Using d As New Driver()
            d.Go(d.Form.Practice)
            d.Tick()
            Assert.Equal("Every X and Y", d.Form.Display_Stim.Text)
            ' Font size follows the row: 25 points for the instruction line, 100 for a single
            ' letter.
            Assert.Equal(25, d.Form.Display_Stim.Font.Size)
            d.Tick(9)
            Assert.Equal("t", d.Form.Display_Stim.Text)
            Assert.Equal(100, d.Form.Display_Stim.Font.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SpaceMarksTheRowOnScreen()
        Using d As New Driver()
            d.Go(d.Form.Run1)
            d.Tick(5)
            d.Form.Space_Renamed.PerformClick()
            ' Space writes "1" into column 3 of the row on screen only; the rows on either side
            ' stay Nothing.
            Assert.Equal({Nothing, "1", Nothing}, {Stimuli_Total(4, 3), Stimuli_Total(5, 3), Stimuli_Total(6, 3)})
        End Using
    End Sub

    <Fact>
    Public Sub ARunPlayedToItsEndSavesItsRowsAndScores()
        Using d As New Driver()
            d.Go(d.Form.Run1)
            ' Row 9 is a plain letter, 16 is two rows after the target on 14, 24 three rows after
            ' the target on 21, and 31 is a lure.
            d.RespondAt(9, 16, 24, 31)
            ' Ticks from wherever RespondAt left Stimuli_Index up to 263, playing Run1 to its end.
            d.Tick(263 - Stimuli_Index)

            Dim rows = IO.File.ReadAllLines(d.Saved(Subject & "Run1.sav"))
            ' Three header lines, then one line per row with the response as the last
            ' tab-separated field.
            Assert.Equal(3 + 263, rows.Length)
            Assert.Equal("1", rows(3 + 16).Split(ControlChars.Tab).Last().Trim())
            Dim ret = Subject & "Run1.ret"
            ' Worked scores: the press on lure row 31 is 1 of 6 lures, 16.67%, leaving 5
            ' inhibitions; row 16 is the one correct target of 34, leaving 33 misses; rows 9 and
            ' 24 are the 2 random responses.
            Assert.Equal("6", d.Score(ret, "Total Number of Lures:"))
            Assert.Equal("1", d.Score(ret, "Number of Incorrect Lure Responses:"))
            Assert.Equal("16.67", d.Score(ret, "% Incorrect Lure Responses:"))
            Assert.Equal("5", d.Score(ret, "Number of Correct Lure Inhibitions:"))
            Assert.Equal("34", d.Score(ret, "Total Number of Targets:"))
            Assert.Equal("1", d.Score(ret, "Number of Correct Target Responses:"))
            Assert.Equal("33", d.Score(ret, "Number of Incorrect Target Misses:"))
            Assert.Equal("2", d.Score(ret, "Total Number of Random Responses:"))
            Assert.Equal("Go", d.Form.Go_Stop.Text)
            Assert.True(d.Form.ResultButton.Enabled)
            Assert.Equal({False, True}, {d.Form.Run1.Checked, d.Form.Run2.Checked})

            ' Running Run1 again finds its files already there, so both get a _1 suffix instead of
            ' being overwritten, and the clash is reported.
            d.Go(d.Form.Run1)
            d.Tick(263)
            Assert.True(IO.File.Exists(d.Saved(Subject & "Run1_1.sav")))
            Assert.True(IO.File.Exists(d.Saved(Subject & "Run1_1.ret")))
            Assert.Contains("Error.  File AB_12152026_Run1.ret already exists.  Trying AB_12152026_Run1_1.ret", d.Said)
        End Using
    End Sub

    <Fact>
    Public Sub StopPartWaySavesTheRun()
        Using d As New Driver()
            d.Go(d.Form.Run1)
            d.RespondAt(16)
            ' Stopping part way still writes both files with the responses so far, then enables
            ' Save and checks the next run.
            d.Form.Go_Stop.PerformClick()

            Assert.Equal({"Results saved to AB_12152026_Run1.sav", "Results saved to AB_12152026_Run1.ret"}, d.Said)
            Assert.Equal("1", d.Score(Subject & "Run1.ret", "Number of Correct Target Responses:"))
            Assert.False(d.Form.Timer_500ms.Enabled)
            Assert.False(d.Form.Space_Renamed.Enabled)
            Assert.True(d.Form.Save.Enabled)
            Assert.True(d.Form.Run2.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub TheEndOfRun6CombinesTheRunsAndLocksTheWindow()
        Using d As New Driver()
            d.Go(d.Form.Run5)
            d.Tick(263)
            ' Run6 is checked once Run5 ends, so a plain press of Go starts it.
            d.Form.Go_Stop.PerformClick()
            d.Tick(263)

            ' Each run without a .ret file gets its own warning and is left out of the combined
            ' results.
            For Each missing In {"Run1", "Run2", "Run3", "Run4"}
                Dim name = Subject & missing & ".ret"
                Assert.Contains("WARNING:  File " & name & " does not exist.  " & name & " will not be included in the combined results.", d.Said)
            Next
            ' With no presses, all 14 lures count as inhibited and all 72 targets as missed; the
            ' .jas name drops the prefix's trailing underscore.
            Assert.Equal("14", d.Score("AB_12152026.jas", "Total Number of Lures:"))
            Assert.Equal("14", d.Score("AB_12152026.jas", "Number of Correct Lure Inhibitions:"))
            Assert.Equal("72", d.Score("AB_12152026.jas", "Total Number of Targets:"))
            Assert.Equal("72", d.Score("AB_12152026.jas", "Number of Incorrect Target Misses:"))
            Assert.Equal("0", d.Score("AB_12152026.jas", "Number of Correct Target Responses:"))
            ' After Run6 the window is locked, with every block choice cleared and disabled.
            Assert.False(d.Form.Go_Stop.Enabled)
            Assert.False(d.Form.ResultButton.Enabled)
            Assert.False(d.Form.Save.Enabled)
            For Each block In {d.Form.Practice, d.Form.Run1, d.Form.Run6}
                Assert.False(block.Enabled Or block.Checked)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheTableToTheChosenFile()
        Using d As New Driver()
            d.Go(d.Form.Practice)
            ' Stop comes first, since Save is disabled until a run stops.
            d.Form.Go_Stop.PerformClick()
            Dim before = IO.Directory.GetFiles(d.Desktop, "*", IO.SearchOption.AllDirectories)

            ' Cancelling must leave every file under the desktop folder unchanged.
            PressSave(d, Nothing)
            Assert.Equal(before, IO.Directory.GetFiles(d.Desktop, "*", IO.SearchOption.AllDirectories))

            PressSave(d, IO.Path.Combine(d.Desktop, "table"))
            ' The chosen name gets .sav appended; the file holds three header lines starting with
            ' Subject:, then the 201 Practice rows.
            Dim rows = IO.File.ReadAllLines(IO.Path.Combine(d.Desktop, "table.sav"))
            Assert.StartsWith("Subject:", rows(0))
            Assert.Equal(3 + 201, rows.Length)
            Assert.StartsWith("Every X and Y", rows(3))
        End Using
    End Sub

    ''' <summary>Presses Save and answers the save dialog with Name, or cancels it when Name is Nothing.</summary>
    Private Shared Sub PressSave(ByVal d As Driver, ByVal Name As String)
        ' Save.PerformClick blocks in the modal dialog, so this timer ticks inside it, waits for
        ' the Save As window, then sets the private file-name box and clicks the save or cancel
        ' button by reflection.
        Dim fields = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim answer As New Timer With {.Interval = 20}
        AddHandler answer.Tick, Sub()
                                    If Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Text = "Save As") Then Return
                                    answer.Stop()
                                    CType(GetType(FileDialog).GetField("fileNameComboBox", fields).GetValue(d.Form.Save_Dialog), ComboBox).Text = Name
                                    CType(GetType(FileDialog).GetField(If(Name Is Nothing, "cancelButton", "openSaveButton"), fields).GetValue(d.Form.Save_Dialog), Button).PerformClick()
                                End Sub
        answer.Start()
        d.Form.Save.PerformClick()
        answer.Dispose()
    End Sub

    <Fact>
    Public Sub LicenseInfoShowsTheLicence()
        Using d As New Driver()
            d.Form.License_Info.PerformClick()
            ' The click yields exactly one message, opening with the licence text.
            Assert.StartsWith("This work is licensed under the Creative Commons Attribution-Noncommercial-No Derivative Works 3.0 United States License.", d.Said.Single())
        End Using
    End Sub

End Class
