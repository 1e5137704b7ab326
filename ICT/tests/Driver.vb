Imports System.Reflection

''' <summary>
''' Drives the ICT window as the program joins it: the desktop folder points at a temporary one,
''' and every message box that opens is closed and its text kept in Said.
''' </summary>
Friend Class Driver
    Implements IDisposable

    Public ReadOnly Desktop As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly Said As New List(Of String)
    Public ReadOnly Form As ICT.Main_Renamed
    Private WithEvents Closer As New Timer With {.Interval = 20}

    Public Sub New()
        IO.Directory.CreateDirectory(Desktop)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
        Closer.Start()
        Form = New ICT.Main_Renamed()
        Form.Show()
    End Sub

    ''' <summary>The path of a file in the desktop's ICT folder.</summary>
    Public Function Saved(ByVal Name As String) As String
        Return IO.Path.Combine(Desktop, "ICT", Name)
    End Function

    ''' <summary>Checks only the given blocks, types initials AB and a date, and presses Go.</summary>
    Public Sub Go(ByVal ParamArray Blocks() As CheckBox)
        For Each block In {Form.Practice, Form.Run1, Form.Run2, Form.Run3, Form.Run4, Form.Run5, Form.Run6}
            block.Checked = Blocks.Contains(block)
        Next
        Form.Initials_Box.Text = "AB"
        Form.Date_Box.Text = "12/15/2026"
        Form.Go_Stop.PerformClick()
    End Sub

    ''' <summary>Presses Space on each of the given rows, in order, ticking on to each.</summary>
    Public Sub RespondAt(ByVal ParamArray Rows() As Integer)
        For Each row In Rows
            Tick(row - ICT.TaskData.Stimuli_Index)
            Form.Space_Renamed.PerformClick()
        Next
    End Sub

    ''' <summary>The value on the line of a saved file in the ICT folder that starts with Label.</summary>
    Public Function Score(ByVal Name As String, ByVal Label As String) As String
        Return IO.File.ReadAllLines(Saved(Name)).Single(Function(l) l.StartsWith(Label)).Split(ControlChars.Tab).Last().Trim()
    End Function

    ''' <summary>Ticks the 500 ms timer as its interval would, without the wait.</summary>
    Public Sub Tick(Optional ByVal Times As Integer = 1)
        For i = 1 To Times
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.Timer_500ms, {EventArgs.Empty})
        Next
    End Sub

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Said.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
        For Each open In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
        IO.Directory.Delete(Desktop, True)
    End Sub

End Class
