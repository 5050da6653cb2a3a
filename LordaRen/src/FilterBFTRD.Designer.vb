<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterBFTRD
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
	Public WithEvents OptAct As System.Windows.Forms.RadioButton
	Public WithEvents OptBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptActBgt As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents CmdAccounts As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkSeparate As System.Windows.Forms.CheckBox
	Public WithEvents ChkOccupancy As System.Windows.Forms.CheckBox
	Public WithEvents Chk12Cols As System.Windows.Forms.CheckBox
	Public WithEvents ChkOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterBFTRD))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame4 = New System.Windows.Forms.GroupBox()
		Me.OptAct = New System.Windows.Forms.RadioButton()
		Me.OptBgt = New System.Windows.Forms.RadioButton()
		Me.OptActBgt = New System.Windows.Forms.RadioButton()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.CmdAccounts = New System.Windows.Forms.Button()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.CmdCancel = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.ChkSeparate = New System.Windows.Forms.CheckBox()
		Me.ChkOccupancy = New System.Windows.Forms.CheckBox()
		Me.Chk12Cols = New System.Windows.Forms.CheckBox()
		Me.ChkOnly = New System.Windows.Forms.CheckBox()
		Me.ChkNewPage = New System.Windows.Forms.CheckBox()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.OptAct)
		Me.Frame4.Controls.Add(Me.OptBgt)
		Me.Frame4.Controls.Add(Me.OptActBgt)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(62, 18)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(399, 125)
		Me.Frame4.TabIndex = 8
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Column Options"
		'
		'OptAct
		'
		Me.OptAct.BackColor = System.Drawing.SystemColors.Control
		Me.OptAct.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAct.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAct.Location = New System.Drawing.Point(133, 27)
		Me.OptAct.Name = "OptAct"
		Me.OptAct.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAct.Size = New System.Drawing.Size(99, 23)
		Me.OptAct.TabIndex = 11
		Me.OptAct.TabStop = True
		Me.OptAct.Text = "Actual only"
		Me.OptAct.UseVisualStyleBackColor = False
		'
		'OptBgt
		'
		Me.OptBgt.BackColor = System.Drawing.SystemColors.Control
		Me.OptBgt.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBgt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBgt.Location = New System.Drawing.Point(133, 59)
		Me.OptBgt.Name = "OptBgt"
		Me.OptBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBgt.Size = New System.Drawing.Size(108, 23)
		Me.OptBgt.TabIndex = 10
		Me.OptBgt.TabStop = True
		Me.OptBgt.Text = "Budget only"
		Me.OptBgt.UseVisualStyleBackColor = False
		'
		'OptActBgt
		'
		Me.OptActBgt.BackColor = System.Drawing.SystemColors.Control
		Me.OptActBgt.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptActBgt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptActBgt.Location = New System.Drawing.Point(133, 89)
		Me.OptActBgt.Name = "OptActBgt"
		Me.OptActBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptActBgt.Size = New System.Drawing.Size(152, 23)
		Me.OptActBgt.TabIndex = 9
		Me.OptActBgt.TabStop = True
		Me.OptActBgt.Text = "Actual then Budget "
		Me.OptActBgt.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.CmdAccounts)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(62, 395)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(399, 63)
		Me.Frame3.TabIndex = 5
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Accounts"
		'
		'CmdAccounts
		'
		Me.CmdAccounts.BackColor = System.Drawing.SystemColors.Control
		Me.CmdAccounts.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdAccounts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdAccounts.Location = New System.Drawing.Point(98, 21)
		Me.CmdAccounts.Name = "CmdAccounts"
		Me.CmdAccounts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdAccounts.Size = New System.Drawing.Size(221, 28)
		Me.CmdAccounts.TabIndex = 6
		Me.CmdAccounts.Text = "Trading Account Groups"
		Me.CmdAccounts.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.CmdCancel)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(62, 475)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(399, 72)
		Me.Frame2.TabIndex = 1
		Me.Frame2.TabStop = False
		'
		'CmdCancel
		'
		Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancel.Location = New System.Drawing.Point(36, 27)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(89, 28)
		Me.CmdCancel.TabIndex = 3
		Me.CmdCancel.Text = "Cancel"
		Me.CmdCancel.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(274, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.ChkSeparate)
		Me.Frame1.Controls.Add(Me.ChkOccupancy)
		Me.Frame1.Controls.Add(Me.Chk12Cols)
		Me.Frame1.Controls.Add(Me.ChkOnly)
		Me.Frame1.Controls.Add(Me.ChkNewPage)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(62, 159)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(399, 217)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Report Options"
		'
		'ChkSeparate
		'
		Me.ChkSeparate.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSeparate.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSeparate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkSeparate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSeparate.Location = New System.Drawing.Point(106, 170)
		Me.ChkSeparate.Name = "ChkSeparate"
		Me.ChkSeparate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSeparate.Size = New System.Drawing.Size(275, 19)
		Me.ChkSeparate.TabIndex = 15
		Me.ChkSeparate.Text = "Show each Gross Profit in Summary"
		Me.ChkSeparate.UseVisualStyleBackColor = False
		'
		'ChkOccupancy
		'
		Me.ChkOccupancy.BackColor = System.Drawing.SystemColors.Control
		Me.ChkOccupancy.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkOccupancy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkOccupancy.Location = New System.Drawing.Point(106, 129)
		Me.ChkOccupancy.Name = "ChkOccupancy"
		Me.ChkOccupancy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkOccupancy.Size = New System.Drawing.Size(222, 28)
		Me.ChkOccupancy.TabIndex = 14
		Me.ChkOccupancy.Text = "Include Occupancy details"
		Me.ChkOccupancy.UseVisualStyleBackColor = False
		'
		'Chk12Cols
		'
		Me.Chk12Cols.BackColor = System.Drawing.SystemColors.Control
		Me.Chk12Cols.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk12Cols.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk12Cols.Location = New System.Drawing.Point(106, 98)
		Me.Chk12Cols.Name = "Chk12Cols"
		Me.Chk12Cols.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk12Cols.Size = New System.Drawing.Size(249, 25)
		Me.Chk12Cols.TabIndex = 12
		Me.Chk12Cols.Text = "Always print 12 monthly columns"
		Me.Chk12Cols.UseVisualStyleBackColor = False
		'
		'ChkOnly
		'
		Me.ChkOnly.BackColor = System.Drawing.SystemColors.Control
		Me.ChkOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkOnly.Location = New System.Drawing.Point(106, 62)
		Me.ChkOnly.Name = "ChkOnly"
		Me.ChkOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkOnly.Size = New System.Drawing.Size(249, 30)
		Me.ChkOnly.TabIndex = 7
		Me.ChkOnly.Text = "Print Trading Accounts only"
		Me.ChkOnly.UseVisualStyleBackColor = False
		'
		'ChkNewPage
		'
		Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPage.Location = New System.Drawing.Point(106, 27)
		Me.ChkNewPage.Name = "ChkNewPage"
		Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPage.Size = New System.Drawing.Size(275, 29)
		Me.ChkNewPage.TabIndex = 4
		Me.ChkNewPage.Text = "New page for each Trading account"
		Me.ChkNewPage.UseVisualStyleBackColor = False
		'
		'FilterBFTRD
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CmdCancel
		Me.ClientSize = New System.Drawing.Size(522, 575)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterBFTRD"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Report Options"
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
