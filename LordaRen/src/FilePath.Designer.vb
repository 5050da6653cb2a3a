<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilePath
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents TxtRptFile As System.Windows.Forms.TextBox
	Public WithEvents TxtPath As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents CmdExit As System.Windows.Forms.Button
	Public WithEvents ChgFile As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.TxtRptFile = New System.Windows.Forms.TextBox
		Me.TxtPath = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.CmdExit = New System.Windows.Forms.Button
		Me.ChgFile = New System.Windows.Forms.Button
		Me.CdlOpen = New System.Windows.Forms.OpenFileDialog
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.TxtRptFile)
		Me.Frame2.Controls.Add(Me.TxtPath)
		Me.Frame2.Controls.Add(Me.Label2)
		Me.Frame2.Controls.Add(Me.Label1)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 18)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(496, 134)
		Me.Frame2.TabIndex = 3
		Me.Frame2.TabStop = False
		'
		'TxtRptFile
		'
		Me.TxtRptFile.AcceptsReturn = True
		Me.TxtRptFile.BackColor = System.Drawing.SystemColors.Window
		Me.TxtRptFile.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtRptFile.Enabled = False
		Me.TxtRptFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtRptFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtRptFile.Location = New System.Drawing.Point(168, 71)
		Me.TxtRptFile.MaxLength = 0
		Me.TxtRptFile.Name = "TxtRptFile"
		Me.TxtRptFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtRptFile.Size = New System.Drawing.Size(293, 28)
		Me.TxtRptFile.TabIndex = 6
		'
		'TxtPath
		'
		Me.TxtPath.AcceptsReturn = True
		Me.TxtPath.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPath.Enabled = False
		Me.TxtPath.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPath.Location = New System.Drawing.Point(168, 27)
		Me.TxtPath.MaxLength = 0
		Me.TxtPath.Name = "TxtPath"
		Me.TxtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPath.Size = New System.Drawing.Size(293, 28)
		Me.TxtPath.TabIndex = 4
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(53, 76)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(72, 19)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "File name"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(53, 31)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(90, 19)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "File location"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.CmdExit)
		Me.Frame1.Controls.Add(Me.ChgFile)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(53, 168)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(496, 81)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		'
		'CmdExit
		'
		Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdExit.Location = New System.Drawing.Point(318, 27)
		Me.CmdExit.Name = "CmdExit"
		Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdExit.Size = New System.Drawing.Size(99, 34)
		Me.CmdExit.TabIndex = 2
		Me.CmdExit.Text = "&OK"
		Me.CmdExit.UseVisualStyleBackColor = False
		'
		'ChgFile
		'
		Me.ChgFile.BackColor = System.Drawing.SystemColors.Control
		Me.ChgFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChgFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChgFile.Location = New System.Drawing.Point(71, 27)
		Me.ChgFile.Name = "ChgFile"
		Me.ChgFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChgFile.Size = New System.Drawing.Size(81, 34)
		Me.ChgFile.TabIndex = 1
		Me.ChgFile.Text = "Change"
		Me.ChgFile.UseVisualStyleBackColor = False
		'
		'FilePath
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CmdExit
		Me.ClientSize = New System.Drawing.Size(599, 286)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilePath"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "File Details"
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
