<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Main_Renamed
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Only builds the controls; Main_Load, which fills the stimulus arrays, runs later when the
	''' form is first shown, as the test Driver does by calling Show right after construction.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed components are released only on an explicit Dispose, not on the finalizer path.
		If Disposing Then
			' ToolTip1, Timer_500ms and Run were created with components as their container, so
			' this one call disposes all three.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base Form disposes the controls in its Controls collection, so the buttons, labels
		' and boxes need no separate release.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ResultButton As System.Windows.Forms.Button
	Public Save_Dialog As System.Windows.Forms.SaveFileDialog
	Public WithEvents Save As System.Windows.Forms.Button
	Public WithEvents Space_Renamed As System.Windows.Forms.Button
	''' <summary>
	''' The designer sets a 500 ms interval and leaves the timer stopped, so the name must change
	''' along with the interval.
	''' </summary>
	Public WithEvents Timer_500ms As System.Windows.Forms.Timer
	''' <summary>
	''' The tests press this once to start the checked blocks and again to stop and write that
	''' block's .ret file.
	''' </summary>
	Public WithEvents Go_Stop As System.Windows.Forms.Button
	Public WithEvents Title As System.Windows.Forms.Label
	Public WithEvents Display_Stim As System.Windows.Forms.Label
	Public WithEvents Run As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ResultButton = New System.Windows.Forms.Button
		Me.Save_Dialog = New System.Windows.Forms.SaveFileDialog
		Me.Save = New System.Windows.Forms.Button
		Me.Space_Renamed = New System.Windows.Forms.Button
		Me.Timer_500ms = New System.Windows.Forms.Timer(components)
		Me.Go_Stop = New System.Windows.Forms.Button
		Me.Title = New System.Windows.Forms.Label
		Me.Display_Stim = New System.Windows.Forms.Label
		Me.Run = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
		Me.Practice = New System.Windows.Forms.CheckBox
		Me.Run1 = New System.Windows.Forms.CheckBox
		Me.Run2 = New System.Windows.Forms.CheckBox
		Me.Run3 = New System.Windows.Forms.CheckBox
		Me.Run4 = New System.Windows.Forms.CheckBox
		Me.Run5 = New System.Windows.Forms.CheckBox
		Me.Run6 = New System.Windows.Forms.CheckBox
		Me.Runs = New System.Windows.Forms.GroupBox
		Me.Initials_Label = New System.Windows.Forms.Label
		Me.Date_Label = New System.Windows.Forms.Label
		Me.Initials_Box = New System.Windows.Forms.TextBox
		Me.Date_Box = New System.Windows.Forms.TextBox
		Me.License_Info = New System.Windows.Forms.Button
		CType(Me.Run, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Runs.SuspendLayout()
		Me.SuspendLayout()
		'
		'ResultButton
		'
		Me.ResultButton.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.ResultButton.BackColor = System.Drawing.SystemColors.Control
		Me.ResultButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ResultButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ResultButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ResultButton.Location = New System.Drawing.Point(440, 270)
		Me.ResultButton.Name = "ResultButton"
		Me.ResultButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ResultButton.Size = New System.Drawing.Size(57, 25)
		Me.ResultButton.TabIndex = 12
		Me.ResultButton.Text = "Results"
		Me.ResultButton.UseVisualStyleBackColor = False
		'
		'Save
		'
		Me.Save.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Save.BackColor = System.Drawing.SystemColors.Control
		Me.Save.Cursor = System.Windows.Forms.Cursors.Default
		Me.Save.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Save.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Save.Location = New System.Drawing.Point(440, 302)
		Me.Save.Name = "Save"
		Me.Save.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Save.Size = New System.Drawing.Size(57, 25)
		Me.Save.TabIndex = 11
		Me.Save.Text = "Save"
		Me.Save.UseVisualStyleBackColor = False
		'
		'Space_Renamed
		'
		Me.Space_Renamed.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Space_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Space_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Space_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Space_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Space_Renamed.Location = New System.Drawing.Point(167, 270)
		Me.Space_Renamed.Name = "Space_Renamed"
		Me.Space_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Space_Renamed.Size = New System.Drawing.Size(267, 57)
		Me.Space_Renamed.TabIndex = 10
		Me.Space_Renamed.Text = "Space"
		Me.Space_Renamed.UseVisualStyleBackColor = False
		'
		'Timer_500ms
		'
		Me.Timer_500ms.Interval = 500
		'
		'Go_Stop
		'
		Me.Go_Stop.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Go_Stop.BackColor = System.Drawing.SystemColors.Control
		Me.Go_Stop.Cursor = System.Windows.Forms.Cursors.Default
		Me.Go_Stop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Go_Stop.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Go_Stop.Location = New System.Drawing.Point(104, 270)
		Me.Go_Stop.Name = "Go_Stop"
		Me.Go_Stop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Go_Stop.Size = New System.Drawing.Size(57, 25)
		Me.Go_Stop.TabIndex = 0
		Me.Go_Stop.Text = "Go"
		Me.Go_Stop.UseVisualStyleBackColor = False
		'
		'Title
		'
		Me.Title.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Title.BackColor = System.Drawing.SystemColors.Control
		Me.Title.Cursor = System.Windows.Forms.Cursors.Default
		Me.Title.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Title.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Title.Location = New System.Drawing.Point(101, 10)
		Me.Title.Name = "Title"
		Me.Title.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Title.Size = New System.Drawing.Size(396, 22)
		Me.Title.TabIndex = 2
		Me.Title.Text = "Inhibitory Control Task (ICT) -- For Research Purposes Only -- Version 1.1"
		Me.Title.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Display_Stim
		'
		Me.Display_Stim.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Display_Stim.BackColor = System.Drawing.SystemColors.Window
		Me.Display_Stim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Display_Stim.Cursor = System.Windows.Forms.Cursors.Default
		Me.Display_Stim.Font = New System.Drawing.Font("Arial", 99.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Display_Stim.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.Display_Stim.Location = New System.Drawing.Point(104, 74)
		Me.Display_Stim.Name = "Display_Stim"
		Me.Display_Stim.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Display_Stim.Size = New System.Drawing.Size(393, 193)
		Me.Display_Stim.TabIndex = 1
		Me.Display_Stim.Text = "Label1"
		Me.Display_Stim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Practice
		'
		Me.Practice.AutoSize = True
		Me.Practice.Checked = True
		Me.Practice.CheckState = System.Windows.Forms.CheckState.Checked
		Me.Practice.Location = New System.Drawing.Point(8, 22)
		Me.Practice.Name = "Practice"
		Me.Practice.Size = New System.Drawing.Size(65, 18)
		Me.Practice.TabIndex = 10
		Me.Practice.Text = "Practice"
		Me.Practice.UseVisualStyleBackColor = True
		'
		'Run1
		'
		Me.Run1.BackColor = System.Drawing.SystemColors.Control
		Me.Run1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run1.Location = New System.Drawing.Point(8, 46)
		Me.Run1.Name = "Run1"
		Me.Run1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run1.Size = New System.Drawing.Size(57, 17)
		Me.Run1.TabIndex = 4
		Me.Run1.Text = "Run 1"
		Me.Run1.UseVisualStyleBackColor = False
		'
		'Run2
		'
		Me.Run2.BackColor = System.Drawing.SystemColors.Control
		Me.Run2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run2.Location = New System.Drawing.Point(8, 70)
		Me.Run2.Name = "Run2"
		Me.Run2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run2.Size = New System.Drawing.Size(57, 17)
		Me.Run2.TabIndex = 5
		Me.Run2.Text = "Run 2"
		Me.Run2.UseVisualStyleBackColor = False
		'
		'Run3
		'
		Me.Run3.BackColor = System.Drawing.SystemColors.Control
		Me.Run3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run3.Location = New System.Drawing.Point(8, 94)
		Me.Run3.Name = "Run3"
		Me.Run3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run3.Size = New System.Drawing.Size(57, 17)
		Me.Run3.TabIndex = 6
		Me.Run3.Text = "Run 3"
		Me.Run3.UseVisualStyleBackColor = False
		'
		'Run4
		'
		Me.Run4.BackColor = System.Drawing.SystemColors.Control
		Me.Run4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run4.Location = New System.Drawing.Point(8, 118)
		Me.Run4.Name = "Run4"
		Me.Run4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run4.Size = New System.Drawing.Size(57, 17)
		Me.Run4.TabIndex = 7
		Me.Run4.Text = "Run 4"
		Me.Run4.UseVisualStyleBackColor = False
		'
		'Run5
		'
		Me.Run5.BackColor = System.Drawing.SystemColors.Control
		Me.Run5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run5.Location = New System.Drawing.Point(8, 142)
		Me.Run5.Name = "Run5"
		Me.Run5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run5.Size = New System.Drawing.Size(57, 17)
		Me.Run5.TabIndex = 8
		Me.Run5.Text = "Run 5"
		Me.Run5.UseVisualStyleBackColor = False
		'
		'Run6
		'
		Me.Run6.BackColor = System.Drawing.SystemColors.Control
		Me.Run6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Run6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Run6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Run6.Location = New System.Drawing.Point(8, 166)
		Me.Run6.Name = "Run6"
		Me.Run6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Run6.Size = New System.Drawing.Size(57, 17)
		Me.Run6.TabIndex = 9
		Me.Run6.Text = "Run 6"
		Me.Run6.UseVisualStyleBackColor = False
		'
		'Runs
		'
		Me.Runs.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Runs.BackColor = System.Drawing.SystemColors.Control
		Me.Runs.Controls.Add(Me.Practice)
		Me.Runs.Controls.Add(Me.Run6)
		Me.Runs.Controls.Add(Me.Run5)
		Me.Runs.Controls.Add(Me.Run4)
		Me.Runs.Controls.Add(Me.Run3)
		Me.Runs.Controls.Add(Me.Run2)
		Me.Runs.Controls.Add(Me.Run1)
		Me.Runs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Runs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Runs.Location = New System.Drawing.Point(12, 74)
		Me.Runs.Name = "Runs"
		Me.Runs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Runs.Size = New System.Drawing.Size(86, 193)
		Me.Runs.TabIndex = 3
		Me.Runs.TabStop = False
		Me.Runs.Text = "Runs"
		'
		'Initials_Label
		'
		Me.Initials_Label.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Initials_Label.AutoSize = True
		Me.Initials_Label.Location = New System.Drawing.Point(101, 57)
		Me.Initials_Label.Name = "Initials_Label"
		Me.Initials_Label.Size = New System.Drawing.Size(78, 14)
		Me.Initials_Label.TabIndex = 13
		Me.Initials_Label.Text = "Subject Initials:"
		'
		'Date_Label
		'
		Me.Date_Label.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Date_Label.AutoSize = True
		Me.Date_Label.Location = New System.Drawing.Point(339, 57)
		Me.Date_Label.Name = "Date_Label"
		Me.Date_Label.Size = New System.Drawing.Size(32, 14)
		Me.Date_Label.TabIndex = 14
		Me.Date_Label.Text = "Date:"
		'
		'Initials_Box
		'
		Me.Initials_Box.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Initials_Box.Location = New System.Drawing.Point(185, 51)
		Me.Initials_Box.Name = "Initials_Box"
		Me.Initials_Box.Size = New System.Drawing.Size(120, 20)
		Me.Initials_Box.TabIndex = 15
		'
		'Date_Box
		'
		Me.Date_Box.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Date_Box.Location = New System.Drawing.Point(377, 51)
		Me.Date_Box.Name = "Date_Box"
		Me.Date_Box.Size = New System.Drawing.Size(120, 20)
		Me.Date_Box.TabIndex = 16
		'
		'License_Info
		'
		Me.License_Info.Location = New System.Drawing.Point(12, 337)
		Me.License_Info.Name = "License_Info"
		Me.License_Info.Size = New System.Drawing.Size(75, 23)
		Me.License_Info.TabIndex = 17
		Me.License_Info.Text = "License Info"
		Me.License_Info.UseVisualStyleBackColor = True
		'
		'Main_Renamed
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.ClientSize = New System.Drawing.Size(519, 372)
		Me.Controls.Add(Me.License_Info)
		Me.Controls.Add(Me.Date_Box)
		Me.Controls.Add(Me.Initials_Box)
		Me.Controls.Add(Me.Date_Label)
		Me.Controls.Add(Me.Initials_Label)
		Me.Controls.Add(Me.ResultButton)
		Me.Controls.Add(Me.Save)
		Me.Controls.Add(Me.Space_Renamed)
		Me.Controls.Add(Me.Runs)
		Me.Controls.Add(Me.Go_Stop)
		Me.Controls.Add(Me.Title)
		Me.Controls.Add(Me.Display_Stim)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "Main_Renamed"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "ICT"
		CType(Me.Run, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Runs.ResumeLayout(False)
		Me.Runs.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	''' <summary>
	''' Practice starts checked and the six run boxes start unchecked, so a fresh form has only
	''' practice selected.
	''' </summary>
	Friend WithEvents Practice As System.Windows.Forms.CheckBox
	Public WithEvents Run1 As System.Windows.Forms.CheckBox
	Public WithEvents Run2 As System.Windows.Forms.CheckBox
	Public WithEvents Run3 As System.Windows.Forms.CheckBox
	Public WithEvents Run4 As System.Windows.Forms.CheckBox
	Public WithEvents Run5 As System.Windows.Forms.CheckBox
	Public WithEvents Run6 As System.Windows.Forms.CheckBox
	Public WithEvents Runs As System.Windows.Forms.GroupBox
	Friend WithEvents Initials_Label As System.Windows.Forms.Label
	Friend WithEvents Date_Label As System.Windows.Forms.Label
	''' <summary>
	''' The tests type AB and 12/15/2026 into these two boxes and then read
	''' AB_12152026_Practice.ret, so both values end up in the saved file name.
	''' </summary>
	Friend WithEvents Initials_Box As System.Windows.Forms.TextBox
	Friend WithEvents Date_Box As System.Windows.Forms.TextBox
	Friend WithEvents License_Info As System.Windows.Forms.Button
#End Region 

	''' <summary>
	''' Runs once on first show and leaves Go and License Info as the only enabled buttons.
	''' </summary>
	Private Sub Main_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' Upper bounds are inclusive, so practice holds rows 0 to 200 and each run holds rows 0 to
		' 262, each with columns 0 to 3. This sizing must come before the Col_ calls below, which
		' fill these arrays.
		ReDim Stimuli_Practice(200, 3) 'Create 201 global cells to fit your data file
		' ReDim without Preserve replaces each array with a fresh empty one, so any values written
		' into these module arrays before Load are lost; edits must come after the form is shown.
		ReDim Stimuli_Run1(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)
		ReDim Stimuli_Run2(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)
		ReDim Stimuli_Run3(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)
		ReDim Stimuli_Run4(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)
		ReDim Stimuli_Run5(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)
		ReDim Stimuli_Run6(262, 3) '263  2D-dimensional global array (with indicies beginning with zero)

		'Read in data from internal data file into global structure above
		Call Col_0()
		Call Col_1()
		Call Col_2()

		' The designer leaves the placeholder text "Label1" here, so it is cleared before anything
		' is shown.
		Display_Stim.Text = ""

		' The designer leaves these buttons enabled, so Space, Save and Results are turned off
		' here at load.
		Space_Renamed.Enabled = False
		Save.Enabled = False

		ResultButton.Enabled = False

	End Sub

End Class
