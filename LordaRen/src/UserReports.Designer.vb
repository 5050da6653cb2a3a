<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserReports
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
	Public WithEvents ChkUse As System.Windows.Forms.CheckBox
	Public WithEvents UserList As System.Windows.Forms.ComboBox
	Public WithEvents CmdAdd As System.Windows.Forms.Button
	Public WithEvents CmdDelete As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents CmdAll As System.Windows.Forms.Button
	Public WithEvents CmdNone As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents LstReports As System.Windows.Forms.CheckedListBox
	Public WithEvents LblSel As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserReports))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.ChkUse = New System.Windows.Forms.CheckBox
		Me.UserList = New System.Windows.Forms.ComboBox
		Me.CmdAdd = New System.Windows.Forms.Button
		Me.CmdDelete = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.CmdAll = New System.Windows.Forms.Button
		Me.CmdNone = New System.Windows.Forms.Button
		Me.LstReports = New System.Windows.Forms.CheckedListBox
		Me.LblSel = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.Frame4.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.ChkUse)
		Me.Frame4.Controls.Add(Me.UserList)
		Me.Frame4.Controls.Add(Me.CmdAdd)
		Me.Frame4.Controls.Add(Me.CmdDelete)
		Me.Frame4.Controls.Add(Me.Label1)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(44, 18)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(467, 139)
		Me.Frame4.TabIndex = 9
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "MYOB Users"
		'
		'ChkUse
		'
		Me.ChkUse.BackColor = System.Drawing.SystemColors.Control
		Me.ChkUse.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkUse.Location = New System.Drawing.Point(44, 87)
		Me.ChkUse.Name = "ChkUse"
		Me.ChkUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkUse.Size = New System.Drawing.Size(180, 31)
		Me.ChkUse.TabIndex = 14
		Me.ChkUse.Text = "Use Access Control"
		Me.ChkUse.UseVisualStyleBackColor = False
		'
		'UserList
		'
		Me.UserList.BackColor = System.Drawing.SystemColors.Window
		Me.UserList.Cursor = System.Windows.Forms.Cursors.Default
		Me.UserList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.UserList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.UserList.Location = New System.Drawing.Point(147, 35)
		Me.UserList.Name = "UserList"
		Me.UserList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.UserList.Size = New System.Drawing.Size(148, 24)
		Me.UserList.Sorted = True
		Me.UserList.TabIndex = 12
		'
		'CmdAdd
		'
		Me.CmdAdd.BackColor = System.Drawing.SystemColors.Control
		Me.CmdAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdAdd.Location = New System.Drawing.Point(336, 35)
		Me.CmdAdd.Name = "CmdAdd"
		Me.CmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdAdd.Size = New System.Drawing.Size(89, 28)
		Me.CmdAdd.TabIndex = 11
		Me.CmdAdd.Text = "Add"
		Me.CmdAdd.UseVisualStyleBackColor = False
		'
		'CmdDelete
		'
		Me.CmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.CmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdDelete.Location = New System.Drawing.Point(336, 87)
		Me.CmdDelete.Name = "CmdDelete"
		Me.CmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdDelete.Size = New System.Drawing.Size(89, 28)
		Me.CmdDelete.TabIndex = 10
		Me.CmdDelete.Text = "Delete"
		Me.CmdDelete.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(44, 35)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(109, 20)
		Me.Label1.TabIndex = 13
		Me.Label1.Text = "Select a User"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame3)
		Me.Frame1.Controls.Add(Me.LstReports)
		Me.Frame1.Controls.Add(Me.LblSel)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(44, 173)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(467, 353)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.CmdAll)
		Me.Frame3.Controls.Add(Me.CmdNone)
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(328, 23)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(108, 116)
		Me.Frame3.TabIndex = 5
		Me.Frame3.TabStop = False
		'
		'CmdAll
		'
		Me.CmdAll.BackColor = System.Drawing.SystemColors.Control
		Me.CmdAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdAll.Location = New System.Drawing.Point(27, 27)
		Me.CmdAll.Name = "CmdAll"
		Me.CmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdAll.Size = New System.Drawing.Size(55, 28)
		Me.CmdAll.TabIndex = 7
		Me.CmdAll.Text = "All"
		Me.CmdAll.UseVisualStyleBackColor = False
		'
		'CmdNone
		'
		Me.CmdNone.BackColor = System.Drawing.SystemColors.Control
		Me.CmdNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdNone.Location = New System.Drawing.Point(27, 71)
		Me.CmdNone.Name = "CmdNone"
		Me.CmdNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdNone.Size = New System.Drawing.Size(55, 28)
		Me.CmdNone.TabIndex = 6
		Me.CmdNone.Text = "None"
		Me.CmdNone.UseVisualStyleBackColor = False
		'
		'LstReports
		'
		Me.LstReports.BackColor = System.Drawing.SystemColors.Window
		Me.LstReports.Cursor = System.Windows.Forms.Cursors.Default
		Me.LstReports.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LstReports.Location = New System.Drawing.Point(52, 27)
		Me.LstReports.Name = "LstReports"
		Me.LstReports.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LstReports.Size = New System.Drawing.Size(231, 276)
		Me.LstReports.Sorted = True
		Me.LstReports.TabIndex = 4
		'
		'LblSel
		'
		Me.LblSel.BackColor = System.Drawing.SystemColors.Control
		Me.LblSel.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblSel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblSel.Location = New System.Drawing.Point(285, 293)
		Me.LblSel.Name = "LblSel"
		Me.LblSel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblSel.Size = New System.Drawing.Size(134, 28)
		Me.LblSel.TabIndex = 8
		Me.LblSel.Text = "selected"
		Me.LblSel.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(44, 543)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(467, 72)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(321, 26)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(44, 26)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(89, 28)
		Me.Command1.TabIndex = 1
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'UserReports
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(554, 635)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(8, 31)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "UserReports"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "User Access Control"
		Me.Frame4.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
