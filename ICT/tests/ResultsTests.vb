Imports Xunit

Public Class ResultsTests

    <Fact>
    Public Sub ResultsShowsTheSummaryOfTheRunJustSaved()
        Using d As New Driver()
            d.Go(d.Form.Practice)
            d.Form.Go_Stop.PerformClick()
            d.Form.ResultButton.PerformClick()

            Dim shown = Application.OpenForms.OfType(Of ICT.Results)().Single()
            Assert.Equal("Results", shown.Text)
            ' Only Practice was checked, so the stop press wrote the practice file, named from the
            ' initials and date that Driver typed.
            Dim summary = IO.File.ReadAllLines(d.Saved("AB_12152026_Practice.ret"))
            Assert.Equal(summary, shown.Summary.Lines)
            Assert.StartsWith("Total Number of Lures:", summary(2))
            Assert.StartsWith("Total Number of Random Responses:", summary(12))

            ' Left open, the same window shows the next run's summary at the next press.
            d.Form.Go_Stop.PerformClick()
            d.Form.Go_Stop.PerformClick()
            d.Form.ResultButton.PerformClick()
            ' Same requires the open Results window to be reused rather than a second one opened.
            Assert.Same(shown, Application.OpenForms.OfType(Of ICT.Results)().Single())
            ' Results.Show rereads the file on each call, so the lines now match the Run1 file,
            ' not the practice one.
            Assert.Equal(IO.File.ReadAllLines(d.Saved("AB_12152026_Run1.ret")), shown.Summary.Lines)
        End Using
    End Sub

End Class
