<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Results
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Summary As System.Windows.Forms.TextBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Summary = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		'
		'Summary
		'
		Me.Summary.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Summary.Multiline = True
		Me.Summary.Name = "Summary"
		Me.Summary.ReadOnly = True
		Me.Summary.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.Summary.TabIndex = 0
		Me.Summary.WordWrap = False
		'
		'Results
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(400, 300)
		Me.Controls.Add(Me.Summary)
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "Results"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Results"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region

	Public Shadows Sub Show()
		' Filename_Name holds the .ret file that Present wrote last, with any _1, _2 suffix it added.
		Summary.Lines = IO.File.ReadAllLines(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ICT\" & Filename_Name)
		MyBase.Show()
		Activate()
	End Sub

End Class
