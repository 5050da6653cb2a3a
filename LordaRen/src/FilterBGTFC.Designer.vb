<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterBGTFC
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
	Public WithEvents OptAccrual As System.Windows.Forms.RadioButton
	Public WithEvents OptCash As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
	Public WithEvents OptActBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptAct As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TxtOpBal As System.Windows.Forms.TextBox
	Public WithEvents ChkBalance As System.Windows.Forms.CheckBox
	Public WithEvents ChkAcNbrs As System.Windows.Forms.CheckBox
	Public WithEvents LblBal As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterBGTFC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.ChkGJ = New System.Windows.Forms.CheckBox
        Me.OptAccrual = New System.Windows.Forms.RadioButton
        Me.OptCash = New System.Windows.Forms.RadioButton
        Me.FrmRptLevel = New System.Windows.Forms.GroupBox
        Me.CmbLevel = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.OptActBgt = New System.Windows.Forms.RadioButton
        Me.OptBgt = New System.Windows.Forms.RadioButton
        Me.OptAct = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ChkConsolidate = New System.Windows.Forms.CheckBox
        Me.TxtOpBal = New System.Windows.Forms.TextBox
        Me.ChkBalance = New System.Windows.Forms.CheckBox
        Me.ChkAcNbrs = New System.Windows.Forms.CheckBox
        Me.LblBal = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptAll = New System.Windows.Forms.RadioButton
        Me.OptPL = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OptBgtMYOB = New System.Windows.Forms.RadioButton
        Me.OptBgtExcel = New System.Windows.Forms.RadioButton
        Me.CmdFile2 = New System.Windows.Forms.Button
        Me.LblFile2 = New System.Windows.Forms.Label
        Me.Frame4.SuspendLayout()
        Me.FrmRptLevel.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkGJ)
        Me.Frame4.Controls.Add(Me.OptAccrual)
        Me.Frame4.Controls.Add(Me.OptCash)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(45, 170)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(390, 153)
        Me.Frame4.TabIndex = 13
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Report Basis"
        '
        'ChkGJ
        '
        Me.ChkGJ.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGJ.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGJ.Location = New System.Drawing.Point(144, 83)
        Me.ChkGJ.Name = "ChkGJ"
        Me.ChkGJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGJ.Size = New System.Drawing.Size(185, 28)
        Me.ChkGJ.TabIndex = 23
        Me.ChkGJ.Text = "Include Journal entries"
        Me.ChkGJ.UseVisualStyleBackColor = False
        '
        'OptAccrual
        '
        Me.OptAccrual.BackColor = System.Drawing.SystemColors.Control
        Me.OptAccrual.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAccrual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAccrual.Location = New System.Drawing.Point(98, 18)
        Me.OptAccrual.Name = "OptAccrual"
        Me.OptAccrual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAccrual.Size = New System.Drawing.Size(241, 33)
        Me.OptAccrual.TabIndex = 15
        Me.OptAccrual.TabStop = True
        Me.OptAccrual.Text = "Use sale and purchase invoices"
        Me.OptAccrual.UseVisualStyleBackColor = False
        '
        'OptCash
        '
        Me.OptCash.BackColor = System.Drawing.SystemColors.Control
        Me.OptCash.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCash.Location = New System.Drawing.Point(98, 49)
        Me.OptCash.Name = "OptCash"
        Me.OptCash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCash.Size = New System.Drawing.Size(231, 33)
        Me.OptCash.TabIndex = 14
        Me.OptCash.TabStop = True
        Me.OptCash.Text = "Use cash received and paid"
        Me.OptCash.UseVisualStyleBackColor = False
        '
        'FrmRptLevel
        '
        Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmRptLevel.Controls.Add(Me.CmbLevel)
        Me.FrmRptLevel.Controls.Add(Me.Label1)
        Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmRptLevel.Location = New System.Drawing.Point(475, 364)
        Me.FrmRptLevel.Name = "FrmRptLevel"
        Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmRptLevel.Size = New System.Drawing.Size(365, 90)
        Me.FrmRptLevel.TabIndex = 10
        Me.FrmRptLevel.TabStop = False
        Me.FrmRptLevel.Text = "Report Level"
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(193, 32)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(81, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 19)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Report Level"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptActBgt)
        Me.Frame3.Controls.Add(Me.OptBgt)
        Me.Frame3.Controls.Add(Me.OptAct)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(475, 18)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(363, 136)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Column Options"
        '
        'OptActBgt
        '
        Me.OptActBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptActBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptActBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptActBgt.Location = New System.Drawing.Point(84, 88)
        Me.OptActBgt.Name = "OptActBgt"
        Me.OptActBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptActBgt.Size = New System.Drawing.Size(152, 23)
        Me.OptActBgt.TabIndex = 9
        Me.OptActBgt.TabStop = True
        Me.OptActBgt.Text = "Actual then Budget "
        Me.OptActBgt.UseVisualStyleBackColor = False
        '
        'OptBgt
        '
        Me.OptBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgt.Location = New System.Drawing.Point(84, 59)
        Me.OptBgt.Name = "OptBgt"
        Me.OptBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgt.Size = New System.Drawing.Size(108, 23)
        Me.OptBgt.TabIndex = 8
        Me.OptBgt.TabStop = True
        Me.OptBgt.Text = "Budget only"
        Me.OptBgt.UseVisualStyleBackColor = False
        '
        'OptAct
        '
        Me.OptAct.BackColor = System.Drawing.SystemColors.Control
        Me.OptAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAct.Location = New System.Drawing.Point(84, 33)
        Me.OptAct.Name = "OptAct"
        Me.OptAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAct.Size = New System.Drawing.Size(99, 23)
        Me.OptAct.TabIndex = 7
        Me.OptAct.TabStop = True
        Me.OptAct.Text = "Actual only"
        Me.OptAct.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 482)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(793, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(89, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(569, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ChkConsolidate)
        Me.Frame1.Controls.Add(Me.TxtOpBal)
        Me.Frame1.Controls.Add(Me.ChkBalance)
        Me.Frame1.Controls.Add(Me.ChkAcNbrs)
        Me.Frame1.Controls.Add(Me.LblBal)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(475, 170)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(365, 175)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkConsolidate
        '
        Me.ChkConsolidate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsolidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkConsolidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsolidate.Location = New System.Drawing.Point(84, 125)
        Me.ChkConsolidate.Name = "ChkConsolidate"
        Me.ChkConsolidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkConsolidate.Size = New System.Drawing.Size(196, 28)
        Me.ChkConsolidate.TabIndex = 35
        Me.ChkConsolidate.Text = "Consolidate MYOB files"
        Me.ChkConsolidate.UseVisualStyleBackColor = False
        '
        'TxtOpBal
        '
        Me.TxtOpBal.AcceptsReturn = True
        Me.TxtOpBal.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOpBal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOpBal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOpBal.Location = New System.Drawing.Point(258, 89)
        Me.TxtOpBal.MaxLength = 0
        Me.TxtOpBal.Name = "TxtOpBal"
        Me.TxtOpBal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOpBal.Size = New System.Drawing.Size(81, 21)
        Me.TxtOpBal.TabIndex = 18
        Me.TxtOpBal.Text = "Text1"
        '
        'ChkBalance
        '
        Me.ChkBalance.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBalance.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBalance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBalance.Location = New System.Drawing.Point(84, 58)
        Me.ChkBalance.Name = "ChkBalance"
        Me.ChkBalance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBalance.Size = New System.Drawing.Size(250, 31)
        Me.ChkBalance.TabIndex = 16
        Me.ChkBalance.Text = "Print Monthly Balance at end"
        Me.ChkBalance.UseVisualStyleBackColor = False
        '
        'ChkAcNbrs
        '
        Me.ChkAcNbrs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAcNbrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAcNbrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAcNbrs.Location = New System.Drawing.Point(84, 21)
        Me.ChkAcNbrs.Name = "ChkAcNbrs"
        Me.ChkAcNbrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAcNbrs.Size = New System.Drawing.Size(172, 31)
        Me.ChkAcNbrs.TabIndex = 5
        Me.ChkAcNbrs.Text = "Print Account Numbers"
        Me.ChkAcNbrs.UseVisualStyleBackColor = False
        '
        'LblBal
        '
        Me.LblBal.BackColor = System.Drawing.SystemColors.Control
        Me.LblBal.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblBal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblBal.Location = New System.Drawing.Point(129, 91)
        Me.LblBal.Name = "LblBal"
        Me.LblBal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblBal.Size = New System.Drawing.Size(113, 20)
        Me.LblBal.TabIndex = 17
        Me.LblBal.Text = "Opening Balance"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptAll)
        Me.GroupBox1.Controls.Add(Me.OptPL)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(45, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(390, 136)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account Options"
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(98, 33)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(161, 24)
        Me.OptAll.TabIndex = 7
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All Accounts"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptPL
        '
        Me.OptPL.BackColor = System.Drawing.SystemColors.Control
        Me.OptPL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPL.Location = New System.Drawing.Point(98, 54)
        Me.OptPL.Name = "OptPL"
        Me.OptPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPL.Size = New System.Drawing.Size(193, 33)
        Me.OptPL.TabIndex = 6
        Me.OptPL.TabStop = True
        Me.OptPL.Text = "Profit and Loss Accounts"
        Me.OptPL.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptBgtMYOB)
        Me.GroupBox2.Controls.Add(Me.OptBgtExcel)
        Me.GroupBox2.Controls.Add(Me.CmdFile2)
        Me.GroupBox2.Controls.Add(Me.LblFile2)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(45, 344)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(390, 110)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Budget Options"
        '
        'OptBgtMYOB
        '
        Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtMYOB.Location = New System.Drawing.Point(47, 30)
        Me.OptBgtMYOB.Name = "OptBgtMYOB"
        Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
        Me.OptBgtMYOB.TabIndex = 22
        Me.OptBgtMYOB.TabStop = True
        Me.OptBgtMYOB.Text = "Use the Budget in MYOB"
        Me.OptBgtMYOB.UseVisualStyleBackColor = False
        '
        'OptBgtExcel
        '
        Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtExcel.Location = New System.Drawing.Point(222, 30)
        Me.OptBgtExcel.Name = "OptBgtExcel"
        Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtExcel.Size = New System.Drawing.Size(160, 23)
        Me.OptBgtExcel.TabIndex = 21
        Me.OptBgtExcel.TabStop = True
        Me.OptBgtExcel.Text = "Select a Budget in Excel"
        Me.OptBgtExcel.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(26, 62)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
        Me.CmdFile2.TabIndex = 11
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(132, 70)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(250, 20)
        Me.LblFile2.TabIndex = 12
        '
        'FilterBGTFC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(883, 579)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.FrmRptLevel)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 278)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterBGTFC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Budget Forecast Options"
        Me.Frame4.ResumeLayout(False)
        Me.FrmRptLevel.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents ChkGJ As System.Windows.Forms.CheckBox
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptPL As System.Windows.Forms.RadioButton
	Public WithEvents ChkConsolidate As System.Windows.Forms.CheckBox
	Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
	Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
	Public WithEvents CmdFile2 As System.Windows.Forms.Button
	Public WithEvents LblFile2 As System.Windows.Forms.Label
#End Region
End Class
