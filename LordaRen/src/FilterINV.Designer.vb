<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterINV
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents ChkAll As System.Windows.Forms.CheckBox
	Public WithEvents ChkQty As System.Windows.Forms.CheckBox
	Public WithEvents ChkQty2 As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptTB As System.Windows.Forms.RadioButton
	Public WithEvents OptProf As System.Windows.Forms.RadioButton
	Public WithEvents OptService As System.Windows.Forms.RadioButton
	Public WithEvents OptItem As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents OptInv As System.Windows.Forms.RadioButton
	Public WithEvents OptOrd As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptQuote As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtItem As System.Windows.Forms.RadioButton
	Public WithEvents SrtSupplier As System.Windows.Forms.RadioButton
	Public WithEvents SrtPrmDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtJob As System.Windows.Forms.RadioButton
	Public WithEvents SrtDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame5 = New System.Windows.Forms.GroupBox()
		Me.ChkAll = New System.Windows.Forms.CheckBox()
		Me.ChkQty = New System.Windows.Forms.CheckBox()
		Me.ChkQty2 = New System.Windows.Forms.CheckBox()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.ChkClosed = New System.Windows.Forms.CheckBox()
		Me.OptAll = New System.Windows.Forms.RadioButton()
		Me.OptTB = New System.Windows.Forms.RadioButton()
		Me.OptProf = New System.Windows.Forms.RadioButton()
		Me.OptService = New System.Windows.Forms.RadioButton()
		Me.OptItem = New System.Windows.Forms.RadioButton()
		Me.Frame7 = New System.Windows.Forms.GroupBox()
		Me.OptInv = New System.Windows.Forms.RadioButton()
		Me.OptOrd = New System.Windows.Forms.RadioButton()
		Me.OptBoth = New System.Windows.Forms.RadioButton()
		Me.OptQuote = New System.Windows.Forms.RadioButton()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.SrtItem = New System.Windows.Forms.RadioButton()
		Me.SrtSupplier = New System.Windows.Forms.RadioButton()
		Me.SrtPrmDate = New System.Windows.Forms.RadioButton()
		Me.SrtJob = New System.Windows.Forms.RadioButton()
		Me.SrtDate = New System.Windows.Forms.RadioButton()
		Me.SrtName = New System.Windows.Forms.RadioButton()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.ChkNewPage = New System.Windows.Forms.CheckBox()
		Me.CmbList3 = New System.Windows.Forms.ComboBox()
		Me.CmbList2 = New System.Windows.Forms.ComboBox()
		Me.CmbList1 = New System.Windows.Forms.ComboBox()
		Me.Frame6 = New System.Windows.Forms.GroupBox()
		Me.OptNone = New System.Windows.Forms.RadioButton()
		Me.Opt3 = New System.Windows.Forms.RadioButton()
		Me.Opt2 = New System.Windows.Forms.RadioButton()
		Me.Opt1 = New System.Windows.Forms.RadioButton()
		Me.LblList1 = New System.Windows.Forms.Label()
		Me.LblList2 = New System.Windows.Forms.Label()
		Me.LblList3 = New System.Windows.Forms.Label()
		Me.CustGroupBox = New System.Windows.Forms.GroupBox()
		Me.CmbGroup = New System.Windows.Forms.ComboBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.OptSalePrice = New System.Windows.Forms.RadioButton()
		Me.OptItemPrice = New System.Windows.Forms.RadioButton()
		Me.OptLastCost = New System.Windows.Forms.RadioButton()
		Me.OptStdCost = New System.Windows.Forms.RadioButton()
		Me.ChkPrice = New System.Windows.Forms.CheckBox()
		Me.Frame5.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.CustGroupBox.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(ChkAll)
		Me.Frame5.Controls.Add(ChkQty)
		Me.Frame5.Controls.Add(ChkQty2)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(769, 18)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(169, 177)
		Me.Frame5.TabIndex = 21
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Quantity Formats"
		'
		'ChkAll
		'
		Me.ChkAll.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAll.Enabled = False
		Me.ChkAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAll.Location = New System.Drawing.Point(27, 31)
		Me.ChkAll.Name = "ChkAll"
		Me.ChkAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAll.Size = New System.Drawing.Size(125, 24)
		Me.ChkAll.TabIndex = 25
		Me.ChkAll.Text = "All details"
		Me.ChkAll.UseVisualStyleBackColor = False
		'
		'ChkQty
		'
		Me.ChkQty.BackColor = System.Drawing.SystemColors.Control
		Me.ChkQty.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkQty.Enabled = False
		Me.ChkQty.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkQty.Location = New System.Drawing.Point(27, 62)
		Me.ChkQty.Name = "ChkQty"
		Me.ChkQty.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkQty.Size = New System.Drawing.Size(125, 30)
		Me.ChkQty.TabIndex = 23
		Me.ChkQty.Text = "Quantity only"
		Me.ChkQty.UseVisualStyleBackColor = False
		'
		'ChkQty2
		'
		Me.ChkQty2.BackColor = System.Drawing.SystemColors.Control
		Me.ChkQty2.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkQty2.Enabled = False
		Me.ChkQty2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkQty2.Location = New System.Drawing.Point(27, 95)
		Me.ChkQty2.Name = "ChkQty2"
		Me.ChkQty2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkQty2.Size = New System.Drawing.Size(125, 37)
		Me.ChkQty2.TabIndex = 22
		Me.ChkQty2.Text = "Quantity (2 up)"
		Me.ChkQty2.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(ChkClosed)
		Me.Frame3.Controls.Add(OptAll)
		Me.Frame3.Controls.Add(OptTB)
		Me.Frame3.Controls.Add(OptProf)
		Me.Frame3.Controls.Add(OptService)
		Me.Frame3.Controls.Add(OptItem)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(45, 214)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(258, 274)
		Me.Frame3.TabIndex = 13
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Invoice Type Options"
		'
		'ChkClosed
		'
		Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
		Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkClosed.Location = New System.Drawing.Point(38, 202)
		Me.ChkClosed.Name = "ChkClosed"
		Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkClosed.Size = New System.Drawing.Size(116, 19)
		Me.ChkClosed.TabIndex = 19
		Me.ChkClosed.Text = "Include Closed "
		Me.ChkClosed.UseVisualStyleBackColor = False
		'
		'OptAll
		'
		Me.OptAll.BackColor = System.Drawing.SystemColors.Control
		Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAll.Location = New System.Drawing.Point(38, 27)
		Me.OptAll.Name = "OptAll"
		Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAll.Size = New System.Drawing.Size(81, 28)
		Me.OptAll.TabIndex = 18
		Me.OptAll.TabStop = True
		Me.OptAll.Text = "All Types"
		Me.OptAll.UseVisualStyleBackColor = False
		'
		'OptTB
		'
		Me.OptTB.BackColor = System.Drawing.SystemColors.Control
		Me.OptTB.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptTB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptTB.Location = New System.Drawing.Point(38, 163)
		Me.OptTB.Name = "OptTB"
		Me.OptTB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptTB.Size = New System.Drawing.Size(149, 28)
		Me.OptTB.TabIndex = 17
		Me.OptTB.TabStop = True
		Me.OptTB.Text = "TimeBilling invoices"
		Me.OptTB.UseVisualStyleBackColor = False
		'
		'OptProf
		'
		Me.OptProf.BackColor = System.Drawing.SystemColors.Control
		Me.OptProf.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptProf.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptProf.Location = New System.Drawing.Point(38, 129)
		Me.OptProf.Name = "OptProf"
		Me.OptProf.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptProf.Size = New System.Drawing.Size(143, 28)
		Me.OptProf.TabIndex = 16
		Me.OptProf.TabStop = True
		Me.OptProf.Text = "Professional invoices"
		Me.OptProf.UseVisualStyleBackColor = False
		'
		'OptService
		'
		Me.OptService.BackColor = System.Drawing.SystemColors.Control
		Me.OptService.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptService.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptService.Location = New System.Drawing.Point(38, 61)
		Me.OptService.Name = "OptService"
		Me.OptService.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptService.Size = New System.Drawing.Size(130, 28)
		Me.OptService.TabIndex = 15
		Me.OptService.TabStop = True
		Me.OptService.Text = "Service invoices"
		Me.OptService.UseVisualStyleBackColor = False
		'
		'OptItem
		'
		Me.OptItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItem.Location = New System.Drawing.Point(38, 95)
		Me.OptItem.Name = "OptItem"
		Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItem.Size = New System.Drawing.Size(106, 28)
		Me.OptItem.TabIndex = 14
		Me.OptItem.TabStop = True
		Me.OptItem.Text = "Item invoices"
		Me.OptItem.UseVisualStyleBackColor = False
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(OptInv)
		Me.Frame7.Controls.Add(OptOrd)
		Me.Frame7.Controls.Add(OptBoth)
		Me.Frame7.Controls.Add(OptQuote)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(45, 18)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(258, 177)
		Me.Frame7.TabIndex = 8
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Invoice Status Options"
		'
		'OptInv
		'
		Me.OptInv.BackColor = System.Drawing.SystemColors.Control
		Me.OptInv.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptInv.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInv.Location = New System.Drawing.Point(38, 27)
		Me.OptInv.Name = "OptInv"
		Me.OptInv.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptInv.Size = New System.Drawing.Size(108, 28)
		Me.OptInv.TabIndex = 12
		Me.OptInv.TabStop = True
		Me.OptInv.Text = "Invoices only"
		Me.OptInv.UseVisualStyleBackColor = False
		'
		'OptOrd
		'
		Me.OptOrd.BackColor = System.Drawing.SystemColors.Control
		Me.OptOrd.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptOrd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptOrd.Location = New System.Drawing.Point(38, 62)
		Me.OptOrd.Name = "OptOrd"
		Me.OptOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptOrd.Size = New System.Drawing.Size(93, 28)
		Me.OptOrd.TabIndex = 11
		Me.OptOrd.TabStop = True
		Me.OptOrd.Text = "Orders only"
		Me.OptOrd.UseVisualStyleBackColor = False
		'
		'OptBoth
		'
		Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
		Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBoth.Location = New System.Drawing.Point(38, 98)
		Me.OptBoth.Name = "OptBoth"
		Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBoth.Size = New System.Drawing.Size(137, 28)
		Me.OptBoth.TabIndex = 10
		Me.OptBoth.TabStop = True
		Me.OptBoth.Text = "Invoices and Orders"
		Me.OptBoth.UseVisualStyleBackColor = False
		'
		'OptQuote
		'
		Me.OptQuote.BackColor = System.Drawing.SystemColors.Control
		Me.OptQuote.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptQuote.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptQuote.Location = New System.Drawing.Point(38, 132)
		Me.OptQuote.Name = "OptQuote"
		Me.OptQuote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptQuote.Size = New System.Drawing.Size(94, 28)
		Me.OptQuote.TabIndex = 9
		Me.OptQuote.TabStop = True
		Me.OptQuote.Text = "Quotes only"
		Me.OptQuote.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Command1)
		Me.Frame2.Controls.Add(Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(42, 506)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(893, 72)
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
		Me.Exit_Renamed.Location = New System.Drawing.Point(727, 27)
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
		Me.Frame1.Controls.Add(SrtItem)
		Me.Frame1.Controls.Add(SrtSupplier)
		Me.Frame1.Controls.Add(SrtPrmDate)
		Me.Frame1.Controls.Add(SrtJob)
		Me.Frame1.Controls.Add(SrtDate)
		Me.Frame1.Controls.Add(SrtName)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(328, 18)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(414, 177)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Sort Options"
		'
		'SrtItem
		'
		Me.SrtItem.BackColor = System.Drawing.SystemColors.Control
		Me.SrtItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtItem.Location = New System.Drawing.Point(45, 98)
		Me.SrtItem.Name = "SrtItem"
		Me.SrtItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtItem.Size = New System.Drawing.Size(152, 28)
		Me.SrtItem.TabIndex = 24
		Me.SrtItem.TabStop = True
		Me.SrtItem.Text = "Sort by Item"
		Me.SrtItem.UseVisualStyleBackColor = False
		'
		'SrtSupplier
		'
		Me.SrtSupplier.BackColor = System.Drawing.SystemColors.Control
		Me.SrtSupplier.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtSupplier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtSupplier.Location = New System.Drawing.Point(203, 99)
		Me.SrtSupplier.Name = "SrtSupplier"
		Me.SrtSupplier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtSupplier.Size = New System.Drawing.Size(152, 28)
		Me.SrtSupplier.TabIndex = 20
		Me.SrtSupplier.TabStop = True
		Me.SrtSupplier.Text = "Sort by Supplier"
		Me.SrtSupplier.UseVisualStyleBackColor = False
		'
		'SrtPrmDate
		'
		Me.SrtPrmDate.BackColor = System.Drawing.SystemColors.Control
		Me.SrtPrmDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtPrmDate.Location = New System.Drawing.Point(203, 62)
		Me.SrtPrmDate.Name = "SrtPrmDate"
		Me.SrtPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtPrmDate.Size = New System.Drawing.Size(170, 28)
		Me.SrtPrmDate.TabIndex = 7
		Me.SrtPrmDate.TabStop = True
		Me.SrtPrmDate.Text = "Sort by Promised Date"
		Me.SrtPrmDate.UseVisualStyleBackColor = False
		'
		'SrtJob
		'
		Me.SrtJob.BackColor = System.Drawing.SystemColors.Control
		Me.SrtJob.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtJob.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtJob.Location = New System.Drawing.Point(203, 27)
		Me.SrtJob.Name = "SrtJob"
		Me.SrtJob.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtJob.Size = New System.Drawing.Size(152, 28)
		Me.SrtJob.TabIndex = 6
		Me.SrtJob.TabStop = True
		Me.SrtJob.Text = "Sort by Job"
		Me.SrtJob.UseVisualStyleBackColor = False
		'
		'SrtDate
		'
		Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
		Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtDate.Location = New System.Drawing.Point(45, 27)
		Me.SrtDate.Name = "SrtDate"
		Me.SrtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtDate.Size = New System.Drawing.Size(152, 28)
		Me.SrtDate.TabIndex = 5
		Me.SrtDate.TabStop = True
		Me.SrtDate.Text = "Sort by Date"
		Me.SrtDate.UseVisualStyleBackColor = False
		'
		'SrtName
		'
		Me.SrtName.BackColor = System.Drawing.SystemColors.Control
		Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtName.Location = New System.Drawing.Point(45, 62)
		Me.SrtName.Name = "SrtName"
		Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtName.Size = New System.Drawing.Size(152, 28)
		Me.SrtName.TabIndex = 4
		Me.SrtName.TabStop = True
		Me.SrtName.Text = "Sort by Customer"
		Me.SrtName.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(ChkNewPage)
		Me.GroupBox1.Controls.Add(CmbList3)
		Me.GroupBox1.Controls.Add(CmbList2)
		Me.GroupBox1.Controls.Add(CmbList1)
		Me.GroupBox1.Controls.Add(Frame6)
		Me.GroupBox1.Controls.Add(LblList1)
		Me.GroupBox1.Controls.Add(LblList2)
		Me.GroupBox1.Controls.Add(LblList3)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(328, 214)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(414, 274)
		Me.GroupBox1.TabIndex = 37
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Group options"
		'
		'ChkNewPage
		'
		Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPage.Location = New System.Drawing.Point(218, 221)
		Me.ChkNewPage.Name = "ChkNewPage"
		Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPage.Size = New System.Drawing.Size(182, 31)
		Me.ChkNewPage.TabIndex = 27
		Me.ChkNewPage.Text = "New Page for each Setting"
		Me.ChkNewPage.UseVisualStyleBackColor = False
		'
		'CmbList3
		'
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(256, 133)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(129, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 11
		'
		'CmbList2
		'
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(256, 97)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(129, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 10
		'
		'CmbList1
		'
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(256, 62)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(129, 23)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 9
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(OptNone)
		Me.Frame6.Controls.Add(Opt3)
		Me.Frame6.Controls.Add(Opt2)
		Me.Frame6.Controls.Add(Opt1)
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(177, 27)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(61, 181)
		Me.Frame6.TabIndex = 5
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Select"
		'
		'OptNone
		'
		Me.OptNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptNone.Location = New System.Drawing.Point(25, 136)
		Me.OptNone.Name = "OptNone"
		Me.OptNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptNone.Size = New System.Drawing.Size(21, 28)
		Me.OptNone.TabIndex = 24
		Me.OptNone.TabStop = True
		Me.OptNone.UseVisualStyleBackColor = False
		'
		'Opt3
		'
		Me.Opt3.BackColor = System.Drawing.SystemColors.Control
		Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt3.Location = New System.Drawing.Point(25, 102)
		Me.Opt3.Name = "Opt3"
		Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt3.Size = New System.Drawing.Size(21, 28)
		Me.Opt3.TabIndex = 23
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		'
		'Opt2
		'
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(25, 68)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(21, 28)
		Me.Opt2.TabIndex = 22
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
		'
		'Opt1
		'
		Me.Opt1.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1.Location = New System.Drawing.Point(25, 34)
		Me.Opt1.Name = "Opt1"
		Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1.Size = New System.Drawing.Size(21, 28)
		Me.Opt1.TabIndex = 21
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		'
		'LblList1
		'
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(32, 65)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(129, 21)
		Me.LblList1.TabIndex = 14
		'
		'LblList2
		'
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(32, 100)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(129, 23)
		Me.LblList2.TabIndex = 13
		'
		'LblList3
		'
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(32, 136)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(129, 25)
		Me.LblList3.TabIndex = 12
		'
		'CustGroupBox
		'
		Me.CustGroupBox.BackColor = System.Drawing.SystemColors.Control
		Me.CustGroupBox.Controls.Add(CmbGroup)
		Me.CustGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CustGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CustGroupBox.Location = New System.Drawing.Point(769, 416)
		Me.CustGroupBox.Name = "CustGroupBox"
		Me.CustGroupBox.Padding = New System.Windows.Forms.Padding(0)
		Me.CustGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CustGroupBox.Size = New System.Drawing.Size(169, 72)
		Me.CustGroupBox.TabIndex = 38
		Me.CustGroupBox.TabStop = False
		Me.CustGroupBox.Text = "Customer Group"
		'
		'CmbGroup
		'
		Me.CmbGroup.BackColor = System.Drawing.SystemColors.Window
		Me.CmbGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbGroup.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbGroup.Location = New System.Drawing.Point(27, 27)
		Me.CmbGroup.Name = "CmbGroup"
		Me.CmbGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbGroup.Size = New System.Drawing.Size(129, 23)
		Me.CmbGroup.TabIndex = 10
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox2.Controls.Add(OptSalePrice)
		Me.GroupBox2.Controls.Add(OptItemPrice)
		Me.GroupBox2.Controls.Add(OptLastCost)
		Me.GroupBox2.Controls.Add(OptStdCost)
		Me.GroupBox2.Controls.Add(ChkPrice)
		Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox2.Location = New System.Drawing.Point(769, 214)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox2.Size = New System.Drawing.Size(169, 191)
		Me.GroupBox2.TabIndex = 39
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Item Price"
		'
		'OptSalePrice
		'
		Me.OptSalePrice.BackColor = System.Drawing.SystemColors.Control
		Me.OptSalePrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSalePrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSalePrice.Location = New System.Drawing.Point(27, 58)
		Me.OptSalePrice.Name = "OptSalePrice"
		Me.OptSalePrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSalePrice.Size = New System.Drawing.Size(117, 28)
		Me.OptSalePrice.TabIndex = 30
		Me.OptSalePrice.TabStop = True
		Me.OptSalePrice.Text = "Use Sale Price"
		Me.OptSalePrice.UseVisualStyleBackColor = False
		'
		'OptItemPrice
		'
		Me.OptItemPrice.BackColor = System.Drawing.SystemColors.Control
		Me.OptItemPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItemPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItemPrice.Location = New System.Drawing.Point(26, 87)
		Me.OptItemPrice.Name = "OptItemPrice"
		Me.OptItemPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItemPrice.Size = New System.Drawing.Size(117, 28)
		Me.OptItemPrice.TabIndex = 29
		Me.OptItemPrice.TabStop = True
		Me.OptItemPrice.Text = "Use Item Price"
		Me.OptItemPrice.UseVisualStyleBackColor = False
		'
		'OptLastCost
		'
		Me.OptLastCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptLastCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLastCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLastCost.Location = New System.Drawing.Point(27, 145)
		Me.OptLastCost.Name = "OptLastCost"
		Me.OptLastCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLastCost.Size = New System.Drawing.Size(117, 28)
		Me.OptLastCost.TabIndex = 28
		Me.OptLastCost.TabStop = True
		Me.OptLastCost.Text = "Use Last Cost"
		Me.OptLastCost.UseVisualStyleBackColor = False
		'
		'OptStdCost
		'
		Me.OptStdCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptStdCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStdCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStdCost.Location = New System.Drawing.Point(27, 117)
		Me.OptStdCost.Name = "OptStdCost"
		Me.OptStdCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStdCost.Size = New System.Drawing.Size(129, 28)
		Me.OptStdCost.TabIndex = 27
		Me.OptStdCost.TabStop = True
		Me.OptStdCost.Text = "Use Standard Cost"
		Me.OptStdCost.UseVisualStyleBackColor = False
		'
		'ChkPrice
		'
		Me.ChkPrice.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPrice.Location = New System.Drawing.Point(27, 31)
		Me.ChkPrice.Name = "ChkPrice"
		Me.ChkPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPrice.Size = New System.Drawing.Size(139, 24)
		Me.ChkPrice.TabIndex = 26
		Me.ChkPrice.Text = "Show Price column"
		Me.ChkPrice.UseVisualStyleBackColor = False
		'
		'FilterINV
		'
		Me.AcceptButton = Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Command1
		Me.ClientSize = New System.Drawing.Size(970, 607)
		Me.ControlBox = False
		Me.Controls.Add(GroupBox2)
		Me.Controls.Add(CustGroupBox)
		Me.Controls.Add(GroupBox1)
		Me.Controls.Add(Frame5)
		Me.Controls.Add(Frame3)
		Me.Controls.Add(Frame7)
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterINV"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Invoice/Order Report Options"
		Me.Frame5.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.CustGroupBox.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents GroupBox1 As GroupBox
	Public WithEvents CmbList3 As ComboBox
	Public WithEvents CmbList2 As ComboBox
	Public WithEvents CmbList1 As ComboBox
	Public WithEvents Frame6 As GroupBox
	Public WithEvents LblList1 As Label
	Public WithEvents LblList2 As Label
	Public WithEvents LblList3 As Label
	Public WithEvents OptNone As RadioButton
	Public WithEvents Opt3 As RadioButton
	Public WithEvents Opt2 As RadioButton
	Public WithEvents Opt1 As RadioButton
	Public WithEvents ChkNewPage As CheckBox
	Public WithEvents CustGroupBox As GroupBox
	Public WithEvents CmbGroup As ComboBox
	Public WithEvents GroupBox2 As GroupBox
	Public WithEvents OptLastCost As RadioButton
	Public WithEvents OptStdCost As RadioButton
	Public WithEvents ChkPrice As CheckBox
	Public WithEvents OptItemPrice As RadioButton
	Public WithEvents OptSalePrice As RadioButton
#End Region
End Class
