<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBGTF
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
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
	Public WithEvents OptAct As System.Windows.Forms.RadioButton
	Public WithEvents OptBgt As System.Windows.Forms.RadioButton
	Public WithEvents OptActBgt As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents CmdFile2 As System.Windows.Forms.Button
	Public WithEvents LblFile2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public Cdl1Open As System.Windows.Forms.OpenFileDialog
	Public Cdl1Save As System.Windows.Forms.SaveFileDialog
	Public Cdl1Font As System.Windows.Forms.FontDialog
	Public Cdl1Color As System.Windows.Forms.ColorDialog
	Public Cdl1Print As System.Windows.Forms.PrintDialog
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkOneLine As System.Windows.Forms.CheckBox
	Public WithEvents ChkHdrs As System.Windows.Forms.CheckBox
	Public WithEvents ChkGrandTots As System.Windows.Forms.CheckBox
	Public WithEvents OptStart As System.Windows.Forms.RadioButton
	Public WithEvents OptJobBal As System.Windows.Forms.RadioButton
	Public WithEvents ChkBalance As System.Windows.Forms.CheckBox
	Public WithEvents ChkConsolidated As System.Windows.Forms.CheckBox
	Public WithEvents TxtOpBal As System.Windows.Forms.TextBox
	Public WithEvents ChkNewJobPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkAcNbrs As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterJBGTF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrmRptLevel = New System.Windows.Forms.GroupBox()
        Me.CmbLevel = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptAct = New System.Windows.Forms.RadioButton()
        Me.OptBgt = New System.Windows.Forms.RadioButton()
        Me.OptActBgt = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptBgtMYOB = New System.Windows.Forms.RadioButton()
        Me.OptBgtExcel = New System.Windows.Forms.RadioButton()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.Cdl1Open = New System.Windows.Forms.OpenFileDialog()
        Me.Cdl1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Cdl1Font = New System.Windows.Forms.FontDialog()
        Me.Cdl1Color = New System.Windows.Forms.ColorDialog()
        Me.Cdl1Print = New System.Windows.Forms.PrintDialog()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkOneLine = New System.Windows.Forms.CheckBox()
        Me.ChkHdrs = New System.Windows.Forms.CheckBox()
        Me.ChkGrandTots = New System.Windows.Forms.CheckBox()
        Me.OptStart = New System.Windows.Forms.RadioButton()
        Me.OptJobBal = New System.Windows.Forms.RadioButton()
        Me.ChkBalance = New System.Windows.Forms.CheckBox()
        Me.ChkConsolidated = New System.Windows.Forms.CheckBox()
        Me.TxtOpBal = New System.Windows.Forms.TextBox()
        Me.ChkNewJobPage = New System.Windows.Forms.CheckBox()
        Me.ChkAcNbrs = New System.Windows.Forms.CheckBox()
        Me.FrmRptLevel.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmRptLevel
        '
        Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmRptLevel.Controls.Add(Me.CmbLevel)
        Me.FrmRptLevel.Controls.Add(Me.Label1)
        Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmRptLevel.Location = New System.Drawing.Point(45, 320)
        Me.FrmRptLevel.Name = "FrmRptLevel"
        Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmRptLevel.Size = New System.Drawing.Size(426, 93)
        Me.FrmRptLevel.TabIndex = 22
        Me.FrmRptLevel.TabStop = False
        Me.FrmRptLevel.Text = "Report Level"
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(211, 36)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(95, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Report Level"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptAct)
        Me.Frame5.Controls.Add(Me.OptBgt)
        Me.Frame5.Controls.Add(Me.OptActBgt)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(45, 18)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(426, 151)
        Me.Frame5.TabIndex = 13
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Column Options"
        '
        'OptAct
        '
        Me.OptAct.BackColor = System.Drawing.SystemColors.Control
        Me.OptAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAct.Location = New System.Drawing.Point(133, 36)
        Me.OptAct.Name = "OptAct"
        Me.OptAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAct.Size = New System.Drawing.Size(99, 23)
        Me.OptAct.TabIndex = 16
        Me.OptAct.TabStop = True
        Me.OptAct.Text = "Actual only"
        Me.OptAct.UseVisualStyleBackColor = False
        '
        'OptBgt
        '
        Me.OptBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgt.Location = New System.Drawing.Point(133, 67)
        Me.OptBgt.Name = "OptBgt"
        Me.OptBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgt.Size = New System.Drawing.Size(108, 23)
        Me.OptBgt.TabIndex = 15
        Me.OptBgt.TabStop = True
        Me.OptBgt.Text = "Budget only"
        Me.OptBgt.UseVisualStyleBackColor = False
        '
        'OptActBgt
        '
        Me.OptActBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptActBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptActBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptActBgt.Location = New System.Drawing.Point(133, 96)
        Me.OptActBgt.Name = "OptActBgt"
        Me.OptActBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptActBgt.Size = New System.Drawing.Size(152, 23)
        Me.OptActBgt.TabIndex = 14
        Me.OptActBgt.TabStop = True
        Me.OptActBgt.Text = "Actual then Budget "
        Me.OptActBgt.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptBgtMYOB)
        Me.Frame4.Controls.Add(Me.OptBgtExcel)
        Me.Frame4.Controls.Add(Me.CmdFile2)
        Me.Frame4.Controls.Add(Me.LblFile2)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(44, 181)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(426, 126)
        Me.Frame4.TabIndex = 6
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Budget figures"
        '
        'OptBgtMYOB
        '
        Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtMYOB.Location = New System.Drawing.Point(60, 35)
        Me.OptBgtMYOB.Name = "OptBgtMYOB"
        Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
        Me.OptBgtMYOB.TabIndex = 18
        Me.OptBgtMYOB.TabStop = True
        Me.OptBgtMYOB.Text = "Use the Budget in MYOB"
        Me.OptBgtMYOB.UseVisualStyleBackColor = False
        '
        'OptBgtExcel
        '
        Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtExcel.Location = New System.Drawing.Point(235, 35)
        Me.OptBgtExcel.Name = "OptBgtExcel"
        Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtExcel.Size = New System.Drawing.Size(178, 23)
        Me.OptBgtExcel.TabIndex = 17
        Me.OptBgtExcel.TabStop = True
        Me.OptBgtExcel.Text = "Select a Budget in Excel"
        Me.OptBgtExcel.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(46, 74)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
        Me.CmdFile2.TabIndex = 8
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(160, 82)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(241, 20)
        Me.LblFile2.TabIndex = 9
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 428)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(894, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(80, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(707, 27)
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
        Me.Frame1.Controls.Add(Me.ChkOneLine)
        Me.Frame1.Controls.Add(Me.ChkHdrs)
        Me.Frame1.Controls.Add(Me.ChkGrandTots)
        Me.Frame1.Controls.Add(Me.OptStart)
        Me.Frame1.Controls.Add(Me.OptJobBal)
        Me.Frame1.Controls.Add(Me.ChkBalance)
        Me.Frame1.Controls.Add(Me.ChkConsolidated)
        Me.Frame1.Controls.Add(Me.TxtOpBal)
        Me.Frame1.Controls.Add(Me.ChkNewJobPage)
        Me.Frame1.Controls.Add(Me.ChkAcNbrs)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(513, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(426, 395)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkOneLine
        '
        Me.ChkOneLine.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOneLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOneLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOneLine.Location = New System.Drawing.Point(133, 95)
        Me.ChkOneLine.Name = "ChkOneLine"
        Me.ChkOneLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOneLine.Size = New System.Drawing.Size(268, 31)
        Me.ChkOneLine.TabIndex = 27
        Me.ChkOneLine.Text = "Print one line for each Job"
        Me.ChkOneLine.UseVisualStyleBackColor = False
        '
        'ChkHdrs
        '
        Me.ChkHdrs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkHdrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkHdrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkHdrs.Location = New System.Drawing.Point(133, 61)
        Me.ChkHdrs.Name = "ChkHdrs"
        Me.ChkHdrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkHdrs.Size = New System.Drawing.Size(277, 31)
        Me.ChkHdrs.TabIndex = 26
        Me.ChkHdrs.Text = "Include Header Jobs only"
        Me.ChkHdrs.UseVisualStyleBackColor = False
        '
        'ChkGrandTots
        '
        Me.ChkGrandTots.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGrandTots.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGrandTots.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGrandTots.Location = New System.Drawing.Point(133, 238)
        Me.ChkGrandTots.Name = "ChkGrandTots"
        Me.ChkGrandTots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGrandTots.Size = New System.Drawing.Size(258, 28)
        Me.ChkGrandTots.TabIndex = 25
        Me.ChkGrandTots.Text = "Include Grand Totals at end"
        Me.ChkGrandTots.UseVisualStyleBackColor = False
        '
        'OptStart
        '
        Me.OptStart.BackColor = System.Drawing.SystemColors.Control
        Me.OptStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptStart.Location = New System.Drawing.Point(190, 328)
        Me.OptStart.Name = "OptStart"
        Me.OptStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptStart.Size = New System.Drawing.Size(105, 19)
        Me.OptStart.TabIndex = 21
        Me.OptStart.TabStop = True
        Me.OptStart.Text = "Start with"
        Me.OptStart.UseVisualStyleBackColor = False
        '
        'OptJobBal
        '
        Me.OptJobBal.BackColor = System.Drawing.SystemColors.Control
        Me.OptJobBal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJobBal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJobBal.Location = New System.Drawing.Point(190, 302)
        Me.OptJobBal.Name = "OptJobBal"
        Me.OptJobBal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJobBal.Size = New System.Drawing.Size(192, 19)
        Me.OptJobBal.TabIndex = 20
        Me.OptJobBal.TabStop = True
        Me.OptJobBal.Text = "Use Job Opening Balance"
        Me.OptJobBal.UseVisualStyleBackColor = False
        '
        'ChkBalance
        '
        Me.ChkBalance.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBalance.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBalance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBalance.Location = New System.Drawing.Point(133, 273)
        Me.ChkBalance.Name = "ChkBalance"
        Me.ChkBalance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBalance.Size = New System.Drawing.Size(214, 28)
        Me.ChkBalance.TabIndex = 19
        Me.ChkBalance.Text = "Print Monthly Balance at end"
        Me.ChkBalance.UseVisualStyleBackColor = False
        '
        'ChkConsolidated
        '
        Me.ChkConsolidated.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsolidated.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkConsolidated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsolidated.Location = New System.Drawing.Point(133, 202)
        Me.ChkConsolidated.Name = "ChkConsolidated"
        Me.ChkConsolidated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkConsolidated.Size = New System.Drawing.Size(214, 28)
        Me.ChkConsolidated.TabIndex = 18
        Me.ChkConsolidated.Text = "Consolidate the Report"
        Me.ChkConsolidated.UseVisualStyleBackColor = False
        '
        'TxtOpBal
        '
        Me.TxtOpBal.AcceptsReturn = True
        Me.TxtOpBal.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOpBal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOpBal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOpBal.Location = New System.Drawing.Point(301, 328)
        Me.TxtOpBal.MaxLength = 0
        Me.TxtOpBal.Name = "TxtOpBal"
        Me.TxtOpBal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOpBal.Size = New System.Drawing.Size(81, 21)
        Me.TxtOpBal.TabIndex = 17
        Me.TxtOpBal.Text = "Text1"
        '
        'ChkNewJobPage
        '
        Me.ChkNewJobPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewJobPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewJobPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewJobPage.Location = New System.Drawing.Point(133, 132)
        Me.ChkNewJobPage.Name = "ChkNewJobPage"
        Me.ChkNewJobPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewJobPage.Size = New System.Drawing.Size(249, 31)
        Me.ChkNewJobPage.TabIndex = 5
        Me.ChkNewJobPage.Text = "New Page for each Job"
        Me.ChkNewJobPage.UseVisualStyleBackColor = False
        '
        'ChkAcNbrs
        '
        Me.ChkAcNbrs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAcNbrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAcNbrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAcNbrs.Location = New System.Drawing.Point(133, 27)
        Me.ChkAcNbrs.Name = "ChkAcNbrs"
        Me.ChkAcNbrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAcNbrs.Size = New System.Drawing.Size(172, 31)
        Me.ChkAcNbrs.TabIndex = 4
        Me.ChkAcNbrs.Text = "Print Account Numbers"
        Me.ChkAcNbrs.UseVisualStyleBackColor = False
        '
        'FilterJBGTF
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(991, 528)
        Me.ControlBox = False
        Me.Controls.Add(Me.FrmRptLevel)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 278)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBGTF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Budget Options"
        Me.FrmRptLevel.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
    Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
#End Region
End Class
