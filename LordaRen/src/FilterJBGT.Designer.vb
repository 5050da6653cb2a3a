<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBGT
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
	Public WithEvents ChkGJ As System.Windows.Forms.CheckBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents OptLastMTHYTD As System.Windows.Forms.RadioButton
	Public WithEvents OptLastYTD As System.Windows.Forms.RadioButton
	Public WithEvents OptBgt As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
	Public WithEvents ChkSelectedPd As System.Windows.Forms.CheckBox
	Public WithEvents ChkPercent As System.Windows.Forms.CheckBox
	Public WithEvents ChkExclMth As System.Windows.Forms.CheckBox
	Public WithEvents ChkInclGPP As System.Windows.Forms.CheckBox
	Public WithEvents ChkInclNPP As System.Windows.Forms.CheckBox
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
	Public WithEvents ChkCombine As System.Windows.Forms.CheckBox
	Public WithEvents CmdStkAcs As System.Windows.Forms.Button
	Public WithEvents ChkStockAcs As System.Windows.Forms.CheckBox
	Public WithEvents ChkHdrs As System.Windows.Forms.CheckBox
	Public WithEvents ChkInactive As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewJobPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkAcNbrs As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterJBGT))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.OptAccrual = New System.Windows.Forms.RadioButton
		Me.OptCash = New System.Windows.Forms.RadioButton
		Me.ChkGJ = New System.Windows.Forms.CheckBox
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.OptLastMTHYTD = New System.Windows.Forms.RadioButton
		Me.OptLastYTD = New System.Windows.Forms.RadioButton
		Me.OptBgt = New System.Windows.Forms.RadioButton
		Me.FrmRptLevel = New System.Windows.Forms.GroupBox
		Me.ChkConsolidated = New System.Windows.Forms.CheckBox
		Me.CmbLevel = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.ChkOrient = New System.Windows.Forms.CheckBox
		Me.ChkName = New System.Windows.Forms.CheckBox
		Me.ChkSelectedPd = New System.Windows.Forms.CheckBox
		Me.ChkPercent = New System.Windows.Forms.CheckBox
		Me.ChkExclMth = New System.Windows.Forms.CheckBox
		Me.ChkInclGPP = New System.Windows.Forms.CheckBox
		Me.ChkInclNPP = New System.Windows.Forms.CheckBox
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.OptBgtMYOB = New System.Windows.Forms.RadioButton
		Me.OptBgtExcel = New System.Windows.Forms.RadioButton
		Me.CmdFile2 = New System.Windows.Forms.Button
		Me.LblFile2 = New System.Windows.Forms.Label
		Me.Cdl1Open = New System.Windows.Forms.OpenFileDialog
		Me.Cdl1Save = New System.Windows.Forms.SaveFileDialog
		Me.Cdl1Font = New System.Windows.Forms.FontDialog
		Me.Cdl1Color = New System.Windows.Forms.ColorDialog
		Me.Cdl1Print = New System.Windows.Forms.PrintDialog
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.ChkOneLine = New System.Windows.Forms.CheckBox
		Me.ChkCombine = New System.Windows.Forms.CheckBox
		Me.CmdStkAcs = New System.Windows.Forms.Button
		Me.ChkStockAcs = New System.Windows.Forms.CheckBox
		Me.ChkHdrs = New System.Windows.Forms.CheckBox
		Me.ChkInactive = New System.Windows.Forms.CheckBox
		Me.ChkNewJobPage = New System.Windows.Forms.CheckBox
		Me.ChkAcNbrs = New System.Windows.Forms.CheckBox
		Me.Frame6.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.FrmRptLevel.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.OptAccrual)
		Me.Frame6.Controls.Add(Me.OptCash)
		Me.Frame6.Controls.Add(Me.ChkGJ)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(53, 18)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(434, 143)
		Me.Frame6.TabIndex = 24
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Report Basis"
		'
		'OptAccrual
		'
		Me.OptAccrual.BackColor = System.Drawing.SystemColors.Control
		Me.OptAccrual.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAccrual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAccrual.Location = New System.Drawing.Point(89, 18)
		Me.OptAccrual.Name = "OptAccrual"
		Me.OptAccrual.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAccrual.Size = New System.Drawing.Size(267, 33)
		Me.OptAccrual.TabIndex = 27
		Me.OptAccrual.TabStop = True
		Me.OptAccrual.Text = "Use sale and purchase invoices"
		Me.OptAccrual.UseVisualStyleBackColor = False
		'
		'OptCash
		'
		Me.OptCash.BackColor = System.Drawing.SystemColors.Control
		Me.OptCash.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCash.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCash.Location = New System.Drawing.Point(89, 53)
		Me.OptCash.Name = "OptCash"
		Me.OptCash.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCash.Size = New System.Drawing.Size(231, 33)
		Me.OptCash.TabIndex = 26
		Me.OptCash.TabStop = True
		Me.OptCash.Text = "Use cash received and paid"
		Me.OptCash.UseVisualStyleBackColor = False
		'
		'ChkGJ
		'
		Me.ChkGJ.BackColor = System.Drawing.SystemColors.Control
		Me.ChkGJ.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkGJ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkGJ.Location = New System.Drawing.Point(142, 89)
		Me.ChkGJ.Name = "ChkGJ"
		Me.ChkGJ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkGJ.Size = New System.Drawing.Size(214, 28)
		Me.ChkGJ.TabIndex = 25
		Me.ChkGJ.Text = "Include Journal entries"
		Me.ChkGJ.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.OptLastMTHYTD)
		Me.Frame3.Controls.Add(Me.OptLastYTD)
		Me.Frame3.Controls.Add(Me.OptBgt)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(522, 18)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(388, 143)
		Me.Frame3.TabIndex = 19
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Annual Column"
		'
		'OptLastMTHYTD
		'
		Me.OptLastMTHYTD.BackColor = System.Drawing.SystemColors.Control
		Me.OptLastMTHYTD.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLastMTHYTD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLastMTHYTD.Location = New System.Drawing.Point(87, 87)
		Me.OptLastMTHYTD.Name = "OptLastMTHYTD"
		Me.OptLastMTHYTD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLastMTHYTD.Size = New System.Drawing.Size(298, 43)
		Me.OptLastMTHYTD.TabIndex = 22
		Me.OptLastMTHYTD.TabStop = True
		Me.OptLastMTHYTD.Text = "Add Last Year - Month, YTD and Annual"
		Me.OptLastMTHYTD.UseVisualStyleBackColor = False
		'
		'OptLastYTD
		'
		Me.OptLastYTD.BackColor = System.Drawing.SystemColors.Control
		Me.OptLastYTD.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLastYTD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLastYTD.Location = New System.Drawing.Point(87, 52)
		Me.OptLastYTD.Name = "OptLastYTD"
		Me.OptLastYTD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLastYTD.Size = New System.Drawing.Size(269, 33)
		Me.OptLastYTD.TabIndex = 21
		Me.OptLastYTD.TabStop = True
		Me.OptLastYTD.Text = "Add Last Year - YTD and Annual"
		Me.OptLastYTD.UseVisualStyleBackColor = False
		'
		'OptBgt
		'
		Me.OptBgt.BackColor = System.Drawing.SystemColors.Control
		Me.OptBgt.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBgt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBgt.Location = New System.Drawing.Point(89, 18)
		Me.OptBgt.Name = "OptBgt"
		Me.OptBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBgt.Size = New System.Drawing.Size(231, 33)
		Me.OptBgt.TabIndex = 20
		Me.OptBgt.TabStop = True
		Me.OptBgt.Text = "Annual Budget"
		Me.OptBgt.UseVisualStyleBackColor = False
		'
		'FrmRptLevel
		'
		Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
		Me.FrmRptLevel.Controls.Add(Me.ChkConsolidated)
		Me.FrmRptLevel.Controls.Add(Me.CmbLevel)
		Me.FrmRptLevel.Controls.Add(Me.Label1)
		Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrmRptLevel.Location = New System.Drawing.Point(522, 475)
		Me.FrmRptLevel.Name = "FrmRptLevel"
		Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrmRptLevel.Size = New System.Drawing.Size(385, 111)
		Me.FrmRptLevel.TabIndex = 16
		Me.FrmRptLevel.TabStop = False
		Me.FrmRptLevel.Text = "Other Options"
		'
		'ChkConsolidated
		'
		Me.ChkConsolidated.BackColor = System.Drawing.SystemColors.Control
		Me.ChkConsolidated.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkConsolidated.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkConsolidated.Location = New System.Drawing.Point(89, 20)
		Me.ChkConsolidated.Name = "ChkConsolidated"
		Me.ChkConsolidated.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkConsolidated.Size = New System.Drawing.Size(214, 28)
		Me.ChkConsolidated.TabIndex = 24
		Me.ChkConsolidated.Text = "Consolidate the Report"
		Me.ChkConsolidated.UseVisualStyleBackColor = False
		'
		'CmbLevel
		'
		Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
		Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbLevel.Location = New System.Drawing.Point(186, 61)
		Me.CmbLevel.Name = "CmbLevel"
		Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
		Me.CmbLevel.Sorted = True
		Me.CmbLevel.TabIndex = 17
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(79, 62)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(99, 20)
		Me.Label1.TabIndex = 18
		Me.Label1.Text = "Report Level"
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.ChkOrient)
		Me.Frame5.Controls.Add(Me.ChkName)
		Me.Frame5.Controls.Add(Me.ChkSelectedPd)
		Me.Frame5.Controls.Add(Me.ChkPercent)
		Me.Frame5.Controls.Add(Me.ChkExclMth)
		Me.Frame5.Controls.Add(Me.ChkInclGPP)
		Me.Frame5.Controls.Add(Me.ChkInclNPP)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(52, 173)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(435, 287)
		Me.Frame5.TabIndex = 11
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Format Options"
		'
		'ChkOrient
		'
		Me.ChkOrient.BackColor = System.Drawing.SystemColors.Control
		Me.ChkOrient.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkOrient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkOrient.Location = New System.Drawing.Point(89, 233)
		Me.ChkOrient.Name = "ChkOrient"
		Me.ChkOrient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkOrient.Size = New System.Drawing.Size(314, 28)
		Me.ChkOrient.TabIndex = 36
		Me.ChkOrient.Text = "Use Landscape format (otherwise Portrait)"
		Me.ChkOrient.UseVisualStyleBackColor = False
		'
		'ChkName
		'
		Me.ChkName.BackColor = System.Drawing.SystemColors.Control
		Me.ChkName.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkName.Location = New System.Drawing.Point(89, 199)
		Me.ChkName.Name = "ChkName"
		Me.ChkName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkName.Size = New System.Drawing.Size(323, 28)
		Me.ChkName.TabIndex = 35
		Me.ChkName.Text = "Sort by Job Name (otherwise Job Number)"
		Me.ChkName.UseVisualStyleBackColor = False
		'
		'ChkSelectedPd
		'
		Me.ChkSelectedPd.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSelectedPd.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSelectedPd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSelectedPd.Location = New System.Drawing.Point(89, 165)
		Me.ChkSelectedPd.Name = "ChkSelectedPd"
		Me.ChkSelectedPd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSelectedPd.Size = New System.Drawing.Size(268, 28)
		Me.ChkSelectedPd.TabIndex = 34
		Me.ChkSelectedPd.Text = "Show selected period then YTD"
		Me.ChkSelectedPd.UseVisualStyleBackColor = False
		'
		'ChkPercent
		'
		Me.ChkPercent.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPercent.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPercent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPercent.Location = New System.Drawing.Point(90, 96)
		Me.ChkPercent.Name = "ChkPercent"
		Me.ChkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPercent.Size = New System.Drawing.Size(240, 28)
		Me.ChkPercent.TabIndex = 15
		Me.ChkPercent.Text = "Include Variance Percentage"
		Me.ChkPercent.UseVisualStyleBackColor = False
		'
		'ChkExclMth
		'
		Me.ChkExclMth.BackColor = System.Drawing.SystemColors.Control
		Me.ChkExclMth.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkExclMth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkExclMth.Location = New System.Drawing.Point(90, 131)
		Me.ChkExclMth.Name = "ChkExclMth"
		Me.ChkExclMth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkExclMth.Size = New System.Drawing.Size(231, 28)
		Me.ChkExclMth.TabIndex = 14
		Me.ChkExclMth.Text = "Exclude Month columns"
		Me.ChkExclMth.UseVisualStyleBackColor = False
		'
		'ChkInclGPP
		'
		Me.ChkInclGPP.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInclGPP.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInclGPP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInclGPP.Location = New System.Drawing.Point(89, 27)
		Me.ChkInclGPP.Name = "ChkInclGPP"
		Me.ChkInclGPP.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInclGPP.Size = New System.Drawing.Size(240, 28)
		Me.ChkInclGPP.TabIndex = 13
		Me.ChkInclGPP.Text = "Include Gross Profit Percentage"
		Me.ChkInclGPP.UseVisualStyleBackColor = False
		'
		'ChkInclNPP
		'
		Me.ChkInclNPP.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInclNPP.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInclNPP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInclNPP.Location = New System.Drawing.Point(90, 62)
		Me.ChkInclNPP.Name = "ChkInclNPP"
		Me.ChkInclNPP.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInclNPP.Size = New System.Drawing.Size(258, 28)
		Me.ChkInclNPP.TabIndex = 12
		Me.ChkInclNPP.Text = "Include Net Profit  Percentage"
		Me.ChkInclNPP.UseVisualStyleBackColor = False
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
		Me.Frame4.Location = New System.Drawing.Point(53, 475)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(434, 111)
		Me.Frame4.TabIndex = 6
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Budget file"
		'
		'OptBgtMYOB
		'
		Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
		Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBgtMYOB.Location = New System.Drawing.Point(70, 22)
		Me.OptBgtMYOB.Name = "OptBgtMYOB"
		Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
		Me.OptBgtMYOB.TabIndex = 20
		Me.OptBgtMYOB.TabStop = True
		Me.OptBgtMYOB.Text = "Use the Budget in MYOB"
		Me.OptBgtMYOB.UseVisualStyleBackColor = False
		'
		'OptBgtExcel
		'
		Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
		Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBgtExcel.Location = New System.Drawing.Point(245, 22)
		Me.OptBgtExcel.Name = "OptBgtExcel"
		Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBgtExcel.Size = New System.Drawing.Size(178, 23)
		Me.OptBgtExcel.TabIndex = 19
		Me.OptBgtExcel.TabStop = True
		Me.OptBgtExcel.Text = "Select a Budget in Excel"
		Me.OptBgtExcel.UseVisualStyleBackColor = False
		'
		'CmdFile2
		'
		Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFile2.Location = New System.Drawing.Point(27, 60)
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
		Me.LblFile2.Location = New System.Drawing.Point(130, 66)
		Me.LblFile2.Name = "LblFile2"
		Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblFile2.Size = New System.Drawing.Size(290, 20)
		Me.LblFile2.TabIndex = 9
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(52, 601)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(855, 72)
		Me.Frame2.TabIndex = 1
		Me.Frame2.TabStop = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(71, 27)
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
		Me.Exit_Renamed.Location = New System.Drawing.Point(656, 27)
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
		Me.Frame1.Controls.Add(Me.ChkCombine)
		Me.Frame1.Controls.Add(Me.CmdStkAcs)
		Me.Frame1.Controls.Add(Me.ChkStockAcs)
		Me.Frame1.Controls.Add(Me.ChkHdrs)
		Me.Frame1.Controls.Add(Me.ChkInactive)
		Me.Frame1.Controls.Add(Me.ChkNewJobPage)
		Me.Frame1.Controls.Add(Me.ChkAcNbrs)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(522, 173)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(385, 287)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Print and Other Options"
		'
		'ChkOneLine
		'
		Me.ChkOneLine.BackColor = System.Drawing.SystemColors.Control
		Me.ChkOneLine.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkOneLine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkOneLine.Location = New System.Drawing.Point(87, 130)
		Me.ChkOneLine.Name = "ChkOneLine"
		Me.ChkOneLine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkOneLine.Size = New System.Drawing.Size(268, 31)
		Me.ChkOneLine.TabIndex = 33
		Me.ChkOneLine.Text = "Print one line for each Job"
		Me.ChkOneLine.UseVisualStyleBackColor = False
		'
		'ChkCombine
		'
		Me.ChkCombine.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCombine.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCombine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCombine.Location = New System.Drawing.Point(87, 27)
		Me.ChkCombine.Name = "ChkCombine"
		Me.ChkCombine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCombine.Size = New System.Drawing.Size(180, 31)
		Me.ChkCombine.TabIndex = 32
		Me.ChkCombine.Text = "Combine Sub-codes"
		Me.ChkCombine.UseVisualStyleBackColor = False
		'
		'CmdStkAcs
		'
		Me.CmdStkAcs.BackColor = System.Drawing.SystemColors.Control
		Me.CmdStkAcs.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdStkAcs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdStkAcs.Location = New System.Drawing.Point(242, 231)
		Me.CmdStkAcs.Name = "CmdStkAcs"
		Me.CmdStkAcs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdStkAcs.Size = New System.Drawing.Size(114, 30)
		Me.CmdStkAcs.TabIndex = 31
		Me.CmdStkAcs.Text = "Stock Accounts"
		Me.CmdStkAcs.UseVisualStyleBackColor = False
		'
		'ChkStockAcs
		'
		Me.ChkStockAcs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkStockAcs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkStockAcs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkStockAcs.Location = New System.Drawing.Point(87, 231)
		Me.ChkStockAcs.Name = "ChkStockAcs"
		Me.ChkStockAcs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkStockAcs.Size = New System.Drawing.Size(155, 31)
		Me.ChkStockAcs.TabIndex = 30
		Me.ChkStockAcs.Text = "Use Stock Accounts"
		Me.ChkStockAcs.UseVisualStyleBackColor = False
		'
		'ChkHdrs
		'
		Me.ChkHdrs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkHdrs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkHdrs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkHdrs.Location = New System.Drawing.Point(87, 95)
		Me.ChkHdrs.Name = "ChkHdrs"
		Me.ChkHdrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkHdrs.Size = New System.Drawing.Size(277, 31)
		Me.ChkHdrs.TabIndex = 29
		Me.ChkHdrs.Text = "Include Header Jobs only"
		Me.ChkHdrs.UseVisualStyleBackColor = False
		'
		'ChkInactive
		'
		Me.ChkInactive.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInactive.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInactive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInactive.Location = New System.Drawing.Point(87, 61)
		Me.ChkInactive.Name = "ChkInactive"
		Me.ChkInactive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInactive.Size = New System.Drawing.Size(242, 31)
		Me.ChkInactive.TabIndex = 28
		Me.ChkInactive.Text = "Include Accounts with no Activity"
		Me.ChkInactive.UseVisualStyleBackColor = False
		'
		'ChkNewJobPage
		'
		Me.ChkNewJobPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewJobPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewJobPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewJobPage.Location = New System.Drawing.Point(87, 198)
		Me.ChkNewJobPage.Name = "ChkNewJobPage"
		Me.ChkNewJobPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewJobPage.Size = New System.Drawing.Size(233, 31)
		Me.ChkNewJobPage.TabIndex = 5
		Me.ChkNewJobPage.Text = "New Page for each Job"
		Me.ChkNewJobPage.UseVisualStyleBackColor = False
		'
		'ChkAcNbrs
		'
		Me.ChkAcNbrs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAcNbrs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAcNbrs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAcNbrs.Location = New System.Drawing.Point(87, 164)
		Me.ChkAcNbrs.Name = "ChkAcNbrs"
		Me.ChkAcNbrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAcNbrs.Size = New System.Drawing.Size(233, 31)
		Me.ChkAcNbrs.TabIndex = 4
		Me.ChkAcNbrs.Text = "Print Account Numbers"
		Me.ChkAcNbrs.UseVisualStyleBackColor = False
		'
		'FilterJBGT
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(960, 701)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame3)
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
		Me.Name = "FilterJBGT"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Job Budget Comparison Options"
		Me.Frame6.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.FrmRptLevel.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents ChkOrient As System.Windows.Forms.CheckBox
	Public WithEvents ChkName As System.Windows.Forms.CheckBox
	Public WithEvents ChkConsolidated As System.Windows.Forms.CheckBox
	Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
	Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
#End Region 
End Class
