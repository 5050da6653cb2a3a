<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTRDAC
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
	Public WithEvents OptSelPdYTD As System.Windows.Forms.RadioButton
	Public WithEvents OptSelPeriod As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents ChkSeparate As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkOnly As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptNoVar As System.Windows.Forms.RadioButton
	Public WithEvents OptVal As System.Windows.Forms.RadioButton
	Public WithEvents OptPCent As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptNoAnnual As System.Windows.Forms.RadioButton
	Public WithEvents OptAnnualBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptRemainingBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptRemainingAct As System.Windows.Forms.RadioButton
	Public WithEvents OptLastYr As System.Windows.Forms.RadioButton
	Public WithEvents RHCol As System.Windows.Forms.GroupBox
	Public WithEvents ChkNotRqd As System.Windows.Forms.CheckBox
	Public WithEvents CmdAccounts As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkConsolidate As System.Windows.Forms.CheckBox
	Public WithEvents ChkMinGaps As System.Windows.Forms.CheckBox
	Public WithEvents ChkOccupancy As System.Windows.Forms.CheckBox
	Public WithEvents ChkGrossInc As System.Windows.Forms.CheckBox
	Public WithEvents ChkLastYear As System.Windows.Forms.CheckBox
	Public WithEvents ChkBgtNR As System.Windows.Forms.CheckBox
	Public WithEvents ChkAbove100 As System.Windows.Forms.CheckBox
	Public WithEvents ChkPercents As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTRDAC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptYTDOnly = New System.Windows.Forms.RadioButton()
        Me.OptSelPdYTD = New System.Windows.Forms.RadioButton()
        Me.OptSelPeriod = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkSeparate = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkOnly = New System.Windows.Forms.CheckBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptNoVar = New System.Windows.Forms.RadioButton()
        Me.OptVal = New System.Windows.Forms.RadioButton()
        Me.OptPCent = New System.Windows.Forms.RadioButton()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.RHCol = New System.Windows.Forms.GroupBox()
        Me.OptNoAnnual = New System.Windows.Forms.RadioButton()
        Me.OptAnnualBgt = New System.Windows.Forms.RadioButton()
        Me.OptRemainingBgt = New System.Windows.Forms.RadioButton()
        Me.OptRemainingAct = New System.Windows.Forms.RadioButton()
        Me.OptLastYr = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkNotRqd = New System.Windows.Forms.CheckBox()
        Me.CmdAccounts = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkConsolidate = New System.Windows.Forms.CheckBox()
        Me.ChkMinGaps = New System.Windows.Forms.CheckBox()
        Me.ChkOccupancy = New System.Windows.Forms.CheckBox()
        Me.ChkGrossInc = New System.Windows.Forms.CheckBox()
        Me.ChkLastYear = New System.Windows.Forms.CheckBox()
        Me.ChkBgtNR = New System.Windows.Forms.CheckBox()
        Me.ChkAbove100 = New System.Windows.Forms.CheckBox()
        Me.ChkPercents = New System.Windows.Forms.CheckBox()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.RHCol.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptYTDOnly)
        Me.Frame6.Controls.Add(Me.OptSelPdYTD)
        Me.Frame6.Controls.Add(Me.OptSelPeriod)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(480, 230)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(435, 136)
        Me.Frame6.TabIndex = 0
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Column Format options"
        '
        'OptYTDOnly
        '
        Me.OptYTDOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OptYTDOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptYTDOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptYTDOnly.Location = New System.Drawing.Point(106, 96)
        Me.OptYTDOnly.Name = "OptYTDOnly"
        Me.OptYTDOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptYTDOnly.Size = New System.Drawing.Size(307, 24)
        Me.OptYTDOnly.TabIndex = 26
        Me.OptYTDOnly.TabStop = True
        Me.OptYTDOnly.Text = "Year to Date only (with Budgets)"
        Me.OptYTDOnly.UseVisualStyleBackColor = False
        '
        'OptSelPdYTD
        '
        Me.OptSelPdYTD.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelPdYTD.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelPdYTD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelPdYTD.Location = New System.Drawing.Point(106, 62)
        Me.OptSelPdYTD.Name = "OptSelPdYTD"
        Me.OptSelPdYTD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelPdYTD.Size = New System.Drawing.Size(307, 19)
        Me.OptSelPdYTD.TabIndex = 25
        Me.OptSelPdYTD.TabStop = True
        Me.OptSelPdYTD.Text = "Selected Period and Year to date (with Budgets)"
        Me.OptSelPdYTD.UseVisualStyleBackColor = False
        '
        'OptSelPeriod
        '
        Me.OptSelPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelPeriod.Location = New System.Drawing.Point(106, 27)
        Me.OptSelPeriod.Name = "OptSelPeriod"
        Me.OptSelPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelPeriod.Size = New System.Drawing.Size(307, 19)
        Me.OptSelPeriod.TabIndex = 24
        Me.OptSelPeriod.TabStop = True
        Me.OptSelPeriod.Text = "Last month and Selected period (with Budgets)"
        Me.OptSelPeriod.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkSeparate)
        Me.Frame5.Controls.Add(Me.ChkNewPage)
        Me.Frame5.Controls.Add(Me.ChkOnly)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(477, 381)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(438, 143)
        Me.Frame5.TabIndex = 5
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Trading Account Options"
        '
        'ChkSeparate
        '
        Me.ChkSeparate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSeparate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSeparate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSeparate.Location = New System.Drawing.Point(106, 98)
        Me.ChkSeparate.Name = "ChkSeparate"
        Me.ChkSeparate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSeparate.Size = New System.Drawing.Size(275, 19)
        Me.ChkSeparate.TabIndex = 31
        Me.ChkSeparate.Text = "Show each Trading Account in the Summary"
        Me.ChkSeparate.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(106, 27)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(275, 19)
        Me.ChkNewPage.TabIndex = 22
        Me.ChkNewPage.Text = "New page for each Trading Account"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkOnly
        '
        Me.ChkOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOnly.Location = New System.Drawing.Point(106, 62)
        Me.ChkOnly.Name = "ChkOnly"
        Me.ChkOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOnly.Size = New System.Drawing.Size(249, 19)
        Me.ChkOnly.TabIndex = 21
        Me.ChkOnly.Text = "Print Trading Accounts only"
        Me.ChkOnly.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptNoVar)
        Me.Frame4.Controls.Add(Me.OptVal)
        Me.Frame4.Controls.Add(Me.OptPCent)
        Me.Frame4.Controls.Add(Me.OptBoth)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(43, 354)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(399, 170)
        Me.Frame4.TabIndex = 2
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Variance Options"
        '
        'OptNoVar
        '
        Me.OptNoVar.BackColor = System.Drawing.SystemColors.Control
        Me.OptNoVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNoVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNoVar.Location = New System.Drawing.Point(106, 133)
        Me.OptNoVar.Name = "OptNoVar"
        Me.OptNoVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNoVar.Size = New System.Drawing.Size(249, 19)
        Me.OptNoVar.TabIndex = 19
        Me.OptNoVar.TabStop = True
        Me.OptNoVar.Text = "Variance columns not required"
        Me.OptNoVar.UseVisualStyleBackColor = False
        '
        'OptVal
        '
        Me.OptVal.BackColor = System.Drawing.SystemColors.Control
        Me.OptVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptVal.Location = New System.Drawing.Point(106, 27)
        Me.OptVal.Name = "OptVal"
        Me.OptVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptVal.Size = New System.Drawing.Size(249, 19)
        Me.OptVal.TabIndex = 18
        Me.OptVal.TabStop = True
        Me.OptVal.Text = "Show variance as dollars"
        Me.OptVal.UseVisualStyleBackColor = False
        '
        'OptPCent
        '
        Me.OptPCent.BackColor = System.Drawing.SystemColors.Control
        Me.OptPCent.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPCent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPCent.Location = New System.Drawing.Point(106, 62)
        Me.OptPCent.Name = "OptPCent"
        Me.OptPCent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPCent.Size = New System.Drawing.Size(249, 19)
        Me.OptPCent.TabIndex = 17
        Me.OptPCent.TabStop = True
        Me.OptPCent.Text = "Show variance as a percentage"
        Me.OptPCent.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(106, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(249, 19)
        Me.OptBoth.TabIndex = 16
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Show variance as dollars and %"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'RHCol
        '
        Me.RHCol.BackColor = System.Drawing.SystemColors.Control
        Me.RHCol.Controls.Add(Me.OptNoAnnual)
        Me.RHCol.Controls.Add(Me.OptAnnualBgt)
        Me.RHCol.Controls.Add(Me.OptRemainingBgt)
        Me.RHCol.Controls.Add(Me.OptRemainingAct)
        Me.RHCol.Controls.Add(Me.OptLastYr)
        Me.RHCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RHCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RHCol.Location = New System.Drawing.Point(477, 18)
        Me.RHCol.Name = "RHCol"
        Me.RHCol.Padding = New System.Windows.Forms.Padding(0)
        Me.RHCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RHCol.Size = New System.Drawing.Size(438, 197)
        Me.RHCol.TabIndex = 3
        Me.RHCol.TabStop = False
        Me.RHCol.Text = "Annual Column"
        '
        'OptNoAnnual
        '
        Me.OptNoAnnual.BackColor = System.Drawing.SystemColors.Control
        Me.OptNoAnnual.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNoAnnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNoAnnual.Location = New System.Drawing.Point(106, 142)
        Me.OptNoAnnual.Name = "OptNoAnnual"
        Me.OptNoAnnual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNoAnnual.Size = New System.Drawing.Size(231, 33)
        Me.OptNoAnnual.TabIndex = 13
        Me.OptNoAnnual.TabStop = True
        Me.OptNoAnnual.Text = "No Annual Column"
        Me.OptNoAnnual.UseVisualStyleBackColor = False
        '
        'OptAnnualBgt
        '
        Me.OptAnnualBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptAnnualBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAnnualBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAnnualBgt.Location = New System.Drawing.Point(106, 21)
        Me.OptAnnualBgt.Name = "OptAnnualBgt"
        Me.OptAnnualBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAnnualBgt.Size = New System.Drawing.Size(231, 33)
        Me.OptAnnualBgt.TabIndex = 12
        Me.OptAnnualBgt.TabStop = True
        Me.OptAnnualBgt.Text = "Annual Budget"
        Me.OptAnnualBgt.UseVisualStyleBackColor = False
        '
        'OptRemainingBgt
        '
        Me.OptRemainingBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptRemainingBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRemainingBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRemainingBgt.Location = New System.Drawing.Point(106, 56)
        Me.OptRemainingBgt.Name = "OptRemainingBgt"
        Me.OptRemainingBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRemainingBgt.Size = New System.Drawing.Size(161, 24)
        Me.OptRemainingBgt.TabIndex = 11
        Me.OptRemainingBgt.TabStop = True
        Me.OptRemainingBgt.Text = "Remaining Budget"
        Me.OptRemainingBgt.UseVisualStyleBackColor = False
        '
        'OptRemainingAct
        '
        Me.OptRemainingAct.BackColor = System.Drawing.SystemColors.Control
        Me.OptRemainingAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRemainingAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRemainingAct.Location = New System.Drawing.Point(106, 85)
        Me.OptRemainingAct.Name = "OptRemainingAct"
        Me.OptRemainingAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRemainingAct.Size = New System.Drawing.Size(161, 24)
        Me.OptRemainingAct.TabIndex = 10
        Me.OptRemainingAct.TabStop = True
        Me.OptRemainingAct.Text = "Remaining Actual"
        Me.OptRemainingAct.UseVisualStyleBackColor = False
        '
        'OptLastYr
        '
        Me.OptLastYr.BackColor = System.Drawing.SystemColors.Control
        Me.OptLastYr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLastYr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLastYr.Location = New System.Drawing.Point(106, 115)
        Me.OptLastYr.Name = "OptLastYr"
        Me.OptLastYr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLastYr.Size = New System.Drawing.Size(161, 24)
        Me.OptLastYr.TabIndex = 9
        Me.OptLastYr.TabStop = True
        Me.OptLastYr.Text = "Last Year Actual"
        Me.OptLastYr.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkNotRqd)
        Me.Frame3.Controls.Add(Me.CmdAccounts)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(43, 543)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(399, 90)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Trading Accounts"
        '
        'ChkNotRqd
        '
        Me.ChkNotRqd.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNotRqd.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNotRqd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNotRqd.Location = New System.Drawing.Point(274, 37)
        Me.ChkNotRqd.Name = "ChkNotRqd"
        Me.ChkNotRqd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNotRqd.Size = New System.Drawing.Size(116, 19)
        Me.ChkNotRqd.TabIndex = 34
        Me.ChkNotRqd.Text = "Not Required"
        Me.ChkNotRqd.UseVisualStyleBackColor = False
        '
        'CmdAccounts
        '
        Me.CmdAccounts.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAccounts.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAccounts.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAccounts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAccounts.Location = New System.Drawing.Point(32, 31)
        Me.CmdAccounts.Name = "CmdAccounts"
        Me.CmdAccounts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAccounts.Size = New System.Drawing.Size(221, 28)
        Me.CmdAccounts.TabIndex = 33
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
        Me.Frame2.Location = New System.Drawing.Point(480, 543)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(438, 90)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(62, 31)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(89, 28)
        Me.CmdCancel.TabIndex = 0
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(305, 31)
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
        Me.Frame1.Controls.Add(Me.ChkConsolidate)
        Me.Frame1.Controls.Add(Me.ChkMinGaps)
        Me.Frame1.Controls.Add(Me.ChkOccupancy)
        Me.Frame1.Controls.Add(Me.ChkGrossInc)
        Me.Frame1.Controls.Add(Me.ChkLastYear)
        Me.Frame1.Controls.Add(Me.ChkBgtNR)
        Me.Frame1.Controls.Add(Me.ChkAbove100)
        Me.Frame1.Controls.Add(Me.ChkPercents)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(43, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(399, 324)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkConsolidate
        '
        Me.ChkConsolidate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsolidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkConsolidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsolidate.Location = New System.Drawing.Point(106, 277)
        Me.ChkConsolidate.Name = "ChkConsolidate"
        Me.ChkConsolidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkConsolidate.Size = New System.Drawing.Size(240, 19)
        Me.ChkConsolidate.TabIndex = 32
        Me.ChkConsolidate.Text = "Consolidate Accounts"
        Me.ChkConsolidate.UseVisualStyleBackColor = False
        '
        'ChkMinGaps
        '
        Me.ChkMinGaps.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMinGaps.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMinGaps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMinGaps.Location = New System.Drawing.Point(106, 242)
        Me.ChkMinGaps.Name = "ChkMinGaps"
        Me.ChkMinGaps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMinGaps.Size = New System.Drawing.Size(275, 19)
        Me.ChkMinGaps.TabIndex = 30
        Me.ChkMinGaps.Text = "Minimise gaps between Trading Acs"
        Me.ChkMinGaps.UseVisualStyleBackColor = False
        '
        'ChkOccupancy
        '
        Me.ChkOccupancy.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOccupancy.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOccupancy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOccupancy.Location = New System.Drawing.Point(106, 95)
        Me.ChkOccupancy.Name = "ChkOccupancy"
        Me.ChkOccupancy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOccupancy.Size = New System.Drawing.Size(284, 28)
        Me.ChkOccupancy.TabIndex = 27
        Me.ChkOccupancy.Text = "Include Occupancy details"
        Me.ChkOccupancy.UseVisualStyleBackColor = False
        '
        'ChkGrossInc
        '
        Me.ChkGrossInc.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGrossInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGrossInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGrossInc.Location = New System.Drawing.Point(106, 61)
        Me.ChkGrossInc.Name = "ChkGrossInc"
        Me.ChkGrossInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGrossInc.Size = New System.Drawing.Size(284, 28)
        Me.ChkGrossInc.TabIndex = 26
        Me.ChkGrossInc.Text = "Include column for %  of Gross Income"
        Me.ChkGrossInc.UseVisualStyleBackColor = False
        '
        'ChkLastYear
        '
        Me.ChkLastYear.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLastYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLastYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLastYear.Location = New System.Drawing.Point(106, 136)
        Me.ChkLastYear.Name = "ChkLastYear"
        Me.ChkLastYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLastYear.Size = New System.Drawing.Size(249, 19)
        Me.ChkLastYear.TabIndex = 14
        Me.ChkLastYear.Text = "Include Last Year Month and YTD"
        Me.ChkLastYear.UseVisualStyleBackColor = False
        '
        'ChkBgtNR
        '
        Me.ChkBgtNR.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBgtNR.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBgtNR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBgtNR.Location = New System.Drawing.Point(106, 30)
        Me.ChkBgtNR.Name = "ChkBgtNR"
        Me.ChkBgtNR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBgtNR.Size = New System.Drawing.Size(249, 19)
        Me.ChkBgtNR.TabIndex = 7
        Me.ChkBgtNR.Text = "Budget figures are not required"
        Me.ChkBgtNR.UseVisualStyleBackColor = False
        '
        'ChkAbove100
        '
        Me.ChkAbove100.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAbove100.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAbove100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAbove100.Location = New System.Drawing.Point(106, 207)
        Me.ChkAbove100.Name = "ChkAbove100"
        Me.ChkAbove100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAbove100.Size = New System.Drawing.Size(249, 19)
        Me.ChkAbove100.TabIndex = 6
        Me.ChkAbove100.Text = "Show % above or below 100%"
        Me.ChkAbove100.UseVisualStyleBackColor = False
        '
        'ChkPercents
        '
        Me.ChkPercents.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPercents.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPercents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPercents.Location = New System.Drawing.Point(106, 171)
        Me.ChkPercents.Name = "ChkPercents"
        Me.ChkPercents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPercents.Size = New System.Drawing.Size(249, 19)
        Me.ChkPercents.TabIndex = 5
        Me.ChkPercents.Text = "Include GP results as percentages"
        Me.ChkPercents.UseVisualStyleBackColor = False
        '
        'FilterTRDAC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(969, 654)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.RHCol)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTRDAC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.RHCol.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents OptYTDOnly As System.Windows.Forms.RadioButton
#End Region
End Class
