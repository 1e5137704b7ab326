Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub StartOpensMainRenamedAsTheMainForm()
        Dim main As Form = Nothing
        ' Invoke returns only when the entry point's message loop ends, so this timer ticks inside
        ' that loop every 50 ms, closes the first open form and keeps it for the asserts.
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    ' Ticks that come before any form opens just keep waiting.
                                    If Application.OpenForms.Count = 0 Then Return
                                    closer.Stop()
                                    main = Application.OpenForms(0)
                                    main.Close()
                                End Sub
        closer.Start()
        GetType(ICT.Main_Renamed).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.IsType(Of ICT.Main_Renamed)(main)
        Assert.Equal("ICT", main.Text)
    End Sub

End Class
