Imports Xunit
Imports ICT.TaskData

Public Class ScoringTests

    <Fact>
    Public Sub ATargetOnTheLastTwoRowsIsNotCounted()
        Using d As New Driver()
            ' The arrays end at row 262, so 261 is among the last two rows; the expected 34 means
            ' this new target and its response are not counted.
            Stimuli_Run1(261, 1) = "1"
            d.Go(d.Form.Run1)
            d.RespondAt(261)
            d.Form.Go_Stop.PerformClick()
            Assert.Equal("34", d.Score("AB_12152026_Run1.ret", "Total Number of Targets:"))
        End Using
    End Sub

    <Fact>
    Public Sub AResponseOnAnInstructionRunTitleOrPlusIsNotRandom()
        Using d As New Driver()
            d.Go(d.Form.Practice, d.Form.Run1)
            ' An instruction, Run1's title, a "+", then a plain letter.
            d.RespondAt(5, 203, 205, 209)
            d.Form.Go_Stop.PerformClick()
            Assert.Equal("1", d.Score("AB_12152026_Practice.ret", "Total Number of Random Responses:"))
        End Using
    End Sub

    <Fact>
    Public Sub ARunWithNoLuresWritesNaN()
        Using d As New Driver()
            For row = 0 To 261
                ' Column 2 is cleared on rows 0 to 261 so the run has no lures.
                Stimuli_Run1(row, 2) = "0"
            Next
            d.Go(d.Form.Run1)
            d.Form.Go_Stop.PerformClick()
            Assert.Equal("0", d.Score("AB_12152026_Run1.ret", "Total Number of Lures:"))
            ' Zero lures makes the percentage zero over zero, which in Double arithmetic gives NaN
            ' rather than an error.
            Assert.Equal("NaN", d.Score("AB_12152026_Run1.ret", "% Incorrect Lure Responses:"))
        End Using
    End Sub

End Class
