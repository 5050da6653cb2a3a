<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterITSM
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
	Public WithEvents CmdDeduction As System.Windows.Forms.Button
	Public WithEvents ChkDeduction As System.Windows.Forms.CheckBox
	Public WithEvents CmdCustGroup As System.Windows.Forms.Button
	Public WithEvents CmdFilterItemGroup As System.Windows.Forms.Button
	Public WithEvents CmdItemGroup As System.Windows.Forms.Button
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
	Public WithEvents ChkSales As System.Windows.Forms.CheckBox
	Public WithEvents ChkPrice As System.Windows.Forms.CheckBox
	Public WithEvents ChkPeriod As System.Windows.Forms.CheckBox
	Public WithEvents ChkLastCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkStdCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkNoCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkQty As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
	Public WithEvents OptSortName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame4 = New System.Windows.Forms.GroupBox()
		Me.ChkFilterGrp = New System.Windows.Forms.CheckBox()
		Me.ChkItemGroup = New System.Windows.Forms.CheckBox()
		Me.ChkCustGroup = New System.Windows.Forms.CheckBox()
		Me.ChkGroupTotals = New System.Windows.Forms.CheckBox()
		Me.ChkNewPageGroup = New System.Windows.Forms.CheckBox()
		Me.CmdDeduction = New System.Windows.Forms.Button()
		Me.ChkDeduction = New System.Windows.Forms.CheckBox()
		Me.CmdCustGroup = New System.Windows.Forms.Button()
		Me.CmdFilterItemGroup = New System.Windows.Forms.Button()
		Me.CmdItemGroup = New System.Windows.Forms.Button()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.Frame5 = New System.Windows.Forms.GroupBox()
		Me.OptWeek = New System.Windows.Forms.RadioButton()
		Me.OptMonth = New System.Windows.Forms.RadioButton()
		Me.ChkShipAddr = New System.Windows.Forms.CheckBox()
		Me.ChkOrders = New System.Windows.Forms.CheckBox()
		Me.ChkInvoices = New System.Windows.Forms.CheckBox()
		Me.ChkGST = New System.Windows.Forms.CheckBox()
		Me.ChkClosed = New System.Windows.Forms.CheckBox()
		Me.ChkSales = New System.Windows.Forms.CheckBox()
		Me.ChkPrice = New System.Windows.Forms.CheckBox()
		Me.ChkPeriod = New System.Windows.Forms.CheckBox()
		Me.ChkLastCost = New System.Windows.Forms.CheckBox()
		Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox()
		Me.ChkStdCost = New System.Windows.Forms.CheckBox()
		Me.ChkNoCost = New System.Windows.Forms.CheckBox()
		Me.ChkInvNo = New System.Windows.Forms.CheckBox()
		Me.ChkQty = New System.Windows.Forms.CheckBox()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.OptSortItem = New System.Windows.Forms.RadioButton()
		Me.OptSortName = New System.Windows.Forms.RadioButton()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.ChkFilterGrp)
		Me.Frame4.Controls.Add(Me.ChkItemGroup)
		Me.Frame4.Controls.Add(Me.ChkCustGroup)
		Me.Frame4.Controls.Add(Me.ChkGroupTotals)
		Me.Frame4.Controls.Add(Me.ChkNewPageGroup)
		Me.Frame4.Controls.Add(Me.CmdDeduction)
		Me.Frame4.Controls.Add(Me.ChkDeduction)
		Me.Frame4.Controls.Add(Me.CmdCustGroup)
		Me.Frame4.Controls.Add(Me.CmdFilterItemGroup)
		Me.Frame4.Controls.Add(Me.CmdItemGroup)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(519, 18)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(411, 243)
		Me.Frame4.TabIndex = 12
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Group Options"
		'
		'ChkFilterGrp
		'
		Me.ChkFilterGrp.BackColor = System.Drawing.SystemColors.Control
		Me.ChkFilterGrp.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkFilterGrp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkFilterGrp.Location = New System.Drawing.Point(74, 28)
		Me.ChkFilterGrp.Name = "ChkFilterGrp"
		Me.ChkFilterGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkFilterGrp.Size = New System.Drawing.Size(143, 28)
		Me.ChkFilterGrp.TabIndex = 52
		Me.ChkFilterGrp.Text = "Filter Items by"
		Me.ChkFilterGrp.UseVisualStyleBackColor = False
		'
		'ChkItemGroup
		'
		Me.ChkItemGroup.BackColor = System.Drawing.SystemColors.Control
		Me.ChkItemGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkItemGroup.Location = New System.Drawing.Point(74, 62)
		Me.ChkItemGroup.Name = "ChkItemGroup"
		Me.ChkItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkItemGroup.Size = New System.Drawing.Size(152, 28)
		Me.ChkItemGroup.TabIndex = 51
		Me.ChkItemGroup.Text = "Summarise sales by"
		Me.ChkItemGroup.UseVisualStyleBackColor = False
		'
		'ChkCustGroup
		'
		Me.ChkCustGroup.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCustGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCustGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCustGroup.Location = New System.Drawing.Point(74, 97)
		Me.ChkCustGroup.Name = "ChkCustGroup"
		Me.ChkCustGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCustGroup.Size = New System.Drawing.Size(152, 28)
		Me.ChkCustGroup.TabIndex = 50
		Me.ChkCustGroup.Text = "Summarise sales by"
		Me.ChkCustGroup.UseVisualStyleBackColor = False
		'
		'ChkGroupTotals
		'
		Me.ChkGroupTotals.BackColor = System.Drawing.SystemColors.Control
		Me.ChkGroupTotals.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkGroupTotals.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkGroupTotals.Location = New System.Drawing.Point(74, 168)
		Me.ChkGroupTotals.Name = "ChkGroupTotals"
		Me.ChkGroupTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkGroupTotals.Size = New System.Drawing.Size(212, 28)
		Me.ChkGroupTotals.TabIndex = 49
		Me.ChkGroupTotals.Text = "Show Customer Group Totals only"
		Me.ChkGroupTotals.UseVisualStyleBackColor = False
		'
		'ChkNewPageGroup
		'
		Me.ChkNewPageGroup.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPageGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPageGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPageGroup.Location = New System.Drawing.Point(74, 202)
		Me.ChkNewPageGroup.Name = "ChkNewPageGroup"
		Me.ChkNewPageGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPageGroup.Size = New System.Drawing.Size(169, 28)
		Me.ChkNewPageGroup.TabIndex = 45
		Me.ChkNewPageGroup.Text = "New page for each Group"
		Me.ChkNewPageGroup.UseVisualStyleBackColor = False
		'
		'CmdDeduction
		'
		Me.CmdDeduction.BackColor = System.Drawing.SystemColors.Control
		Me.CmdDeduction.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdDeduction.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdDeduction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdDeduction.Location = New System.Drawing.Point(274, 133)
		Me.CmdDeduction.Name = "CmdDeduction"
		Me.CmdDeduction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdDeduction.Size = New System.Drawing.Size(89, 28)
		Me.CmdDeduction.TabIndex = 20
		Me.CmdDeduction.Text = "Deduction"
		Me.CmdDeduction.UseVisualStyleBackColor = False
		'
		'ChkDeduction
		'
		Me.ChkDeduction.BackColor = System.Drawing.SystemColors.Control
		Me.ChkDeduction.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkDeduction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkDeduction.Location = New System.Drawing.Point(74, 133)
		Me.ChkDeduction.Name = "ChkDeduction"
		Me.ChkDeduction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkDeduction.Size = New System.Drawing.Size(196, 28)
		Me.ChkDeduction.TabIndex = 19
		Me.ChkDeduction.Text = "Use format for standard "
		Me.ChkDeduction.UseVisualStyleBackColor = False
		'
		'CmdCustGroup
		'
		Me.CmdCustGroup.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCustGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCustGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCustGroup.Location = New System.Drawing.Point(239, 98)
		Me.CmdCustGroup.Name = "CmdCustGroup"
		Me.CmdCustGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCustGroup.Size = New System.Drawing.Size(140, 28)
		Me.CmdCustGroup.TabIndex = 18
		Me.CmdCustGroup.Text = "Customer Group"
		Me.CmdCustGroup.UseVisualStyleBackColor = False
		'
		'CmdFilterItemGroup
		'
		Me.CmdFilterItemGroup.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFilterItemGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFilterItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFilterItemGroup.Location = New System.Drawing.Point(239, 27)
		Me.CmdFilterItemGroup.Name = "CmdFilterItemGroup"
		Me.CmdFilterItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdFilterItemGroup.Size = New System.Drawing.Size(140, 28)
		Me.CmdFilterItemGroup.TabIndex = 15
		Me.CmdFilterItemGroup.Text = "Item Group"
		Me.CmdFilterItemGroup.UseVisualStyleBackColor = False
		'
		'CmdItemGroup
		'
		Me.CmdItemGroup.BackColor = System.Drawing.SystemColors.Control
		Me.CmdItemGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdItemGroup.Location = New System.Drawing.Point(239, 62)
		Me.CmdItemGroup.Name = "CmdItemGroup"
		Me.CmdItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdItemGroup.Size = New System.Drawing.Size(140, 28)
		Me.CmdItemGroup.TabIndex = 13
		Me.CmdItemGroup.Text = "Item Group"
		Me.CmdItemGroup.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.Frame5)
		Me.Frame3.Controls.Add(Me.ChkShipAddr)
		Me.Frame3.Controls.Add(Me.ChkOrders)
		Me.Frame3.Controls.Add(Me.ChkInvoices)
		Me.Frame3.Controls.Add(Me.ChkGST)
		Me.Frame3.Controls.Add(Me.ChkClosed)
		Me.Frame3.Controls.Add(Me.ChkSales)
		Me.Frame3.Controls.Add(Me.ChkPrice)
		Me.Frame3.Controls.Add(Me.ChkPeriod)
		Me.Frame3.Controls.Add(Me.ChkLastCost)
		Me.Frame3.Controls.Add(Me.ChkTotalsOnly)
		Me.Frame3.Controls.Add(Me.ChkStdCost)
		Me.Frame3.Controls.Add(Me.ChkNoCost)
		Me.Frame3.Controls.Add(Me.ChkInvNo)
		Me.Frame3.Controls.Add(Me.ChkQty)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(53, 18)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(438, 349)
		Me.Frame3.TabIndex = 6
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Report Options"
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptWeek)
		Me.Frame5.Controls.Add(Me.OptMonth)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(229, 259)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(175, 40)
		Me.Frame5.TabIndex = 47
		Me.Frame5.TabStop = False
		'
		'OptWeek
		'
		Me.OptWeek.BackColor = System.Drawing.SystemColors.Control
		Me.OptWeek.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptWeek.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptWeek.Location = New System.Drawing.Point(18, 14)
		Me.OptWeek.Name = "OptWeek"
		Me.OptWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptWeek.Size = New System.Drawing.Size(63, 19)
		Me.OptWeek.TabIndex = 33
		Me.OptWeek.TabStop = True
		Me.OptWeek.Text = "Week"
		Me.OptWeek.UseVisualStyleBackColor = False
		'
		'OptMonth
		'
		Me.OptMonth.BackColor = System.Drawing.SystemColors.Control
		Me.OptMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptMonth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptMonth.Location = New System.Drawing.Point(97, 14)
		Me.OptMonth.Name = "OptMonth"
		Me.OptMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptMonth.Size = New System.Drawing.Size(72, 19)
		Me.OptMonth.TabIndex = 32
		Me.OptMonth.TabStop = True
		Me.OptMonth.Text = "Month"
		Me.OptMonth.UseVisualStyleBackColor = False
		'
		'ChkShipAddr
		'
		Me.ChkShipAddr.BackColor = System.Drawing.SystemColors.Control
		Me.ChkShipAddr.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkShipAddr.Location = New System.Drawing.Point(68, 305)
		Me.ChkShipAddr.Name = "ChkShipAddr"
		Me.ChkShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkShipAddr.Size = New System.Drawing.Size(275, 28)
		Me.ChkShipAddr.TabIndex = 43
		Me.ChkShipAddr.Text = "Get  Customer from Shipping Address"
		Me.ChkShipAddr.UseVisualStyleBackColor = False
		'
		'ChkOrders
		'
		Me.ChkOrders.BackColor = System.Drawing.SystemColors.Control
		Me.ChkOrders.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkOrders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkOrders.Location = New System.Drawing.Point(256, 28)
		Me.ChkOrders.Name = "ChkOrders"
		Me.ChkOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkOrders.Size = New System.Drawing.Size(148, 28)
		Me.ChkOrders.TabIndex = 42
		Me.ChkOrders.Text = "Include Sale Orders"
		Me.ChkOrders.UseVisualStyleBackColor = False
		'
		'ChkInvoices
		'
		Me.ChkInvoices.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInvoices.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInvoices.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInvoices.Location = New System.Drawing.Point(68, 28)
		Me.ChkInvoices.Name = "ChkInvoices"
		Me.ChkInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInvoices.Size = New System.Drawing.Size(148, 28)
		Me.ChkInvoices.TabIndex = 41
		Me.ChkInvoices.Text = "Include Sale Invoices"
		Me.ChkInvoices.UseVisualStyleBackColor = False
		'
		'ChkGST
		'
		Me.ChkGST.BackColor = System.Drawing.SystemColors.Control
		Me.ChkGST.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkGST.Enabled = False
		Me.ChkGST.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkGST.Location = New System.Drawing.Point(68, 168)
		Me.ChkGST.Name = "ChkGST"
		Me.ChkGST.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkGST.Size = New System.Drawing.Size(182, 28)
		Me.ChkGST.TabIndex = 34
		Me.ChkGST.Text = "Include a GST Incl column"
		Me.ChkGST.UseVisualStyleBackColor = False
		'
		'ChkClosed
		'
		Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
		Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkClosed.Location = New System.Drawing.Point(68, 203)
		Me.ChkClosed.Name = "ChkClosed"
		Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkClosed.Size = New System.Drawing.Size(258, 28)
		Me.ChkClosed.TabIndex = 33
		Me.ChkClosed.Text = "Sales closed within the period only"
		Me.ChkClosed.UseVisualStyleBackColor = False
		'
		'ChkSales
		'
		Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSales.Enabled = False
		Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSales.Location = New System.Drawing.Point(257, 133)
		Me.ChkSales.Name = "ChkSales"
		Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSales.Size = New System.Drawing.Size(147, 28)
		Me.ChkSales.TabIndex = 30
		Me.ChkSales.Text = "Include Sales Amount"
		Me.ChkSales.UseVisualStyleBackColor = False
		'
		'ChkPrice
		'
		Me.ChkPrice.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPrice.Enabled = False
		Me.ChkPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPrice.Location = New System.Drawing.Point(257, 62)
		Me.ChkPrice.Name = "ChkPrice"
		Me.ChkPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPrice.Size = New System.Drawing.Size(148, 28)
		Me.ChkPrice.TabIndex = 29
		Me.ChkPrice.Text = "Include Price"
		Me.ChkPrice.UseVisualStyleBackColor = False
		'
		'ChkPeriod
		'
		Me.ChkPeriod.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPeriod.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPeriod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPeriod.Location = New System.Drawing.Point(68, 271)
		Me.ChkPeriod.Name = "ChkPeriod"
		Me.ChkPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPeriod.Size = New System.Drawing.Size(155, 28)
		Me.ChkPeriod.TabIndex = 22
		Me.ChkPeriod.Text = "Include Unit sales by"
		Me.ChkPeriod.UseVisualStyleBackColor = False
		'
		'ChkLastCost
		'
		Me.ChkLastCost.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLastCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLastCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLastCost.Location = New System.Drawing.Point(68, 237)
		Me.ChkLastCost.Name = "ChkLastCost"
		Me.ChkLastCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLastCost.Size = New System.Drawing.Size(148, 28)
		Me.ChkLastCost.TabIndex = 21
		Me.ChkLastCost.Text = "Use Last Cost for COS"
		Me.ChkLastCost.UseVisualStyleBackColor = False
		'
		'ChkTotalsOnly
		'
		Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
		Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkTotalsOnly.Location = New System.Drawing.Point(68, 133)
		Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
		Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkTotalsOnly.Size = New System.Drawing.Size(182, 28)
		Me.ChkTotalsOnly.TabIndex = 11
		Me.ChkTotalsOnly.Text = "Print One Line per Item only"
		Me.ChkTotalsOnly.UseVisualStyleBackColor = False
		'
		'ChkStdCost
		'
		Me.ChkStdCost.BackColor = System.Drawing.SystemColors.Control
		Me.ChkStdCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkStdCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkStdCost.Location = New System.Drawing.Point(243, 237)
		Me.ChkStdCost.Name = "ChkStdCost"
		Me.ChkStdCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkStdCost.Size = New System.Drawing.Size(192, 28)
		Me.ChkStdCost.TabIndex = 10
		Me.ChkStdCost.Text = "Use Standard Cost for COS"
		Me.ChkStdCost.UseVisualStyleBackColor = False
		'
		'ChkNoCost
		'
		Me.ChkNoCost.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNoCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNoCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNoCost.Location = New System.Drawing.Point(68, 62)
		Me.ChkNoCost.Name = "ChkNoCost"
		Me.ChkNoCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNoCost.Size = New System.Drawing.Size(169, 28)
		Me.ChkNoCost.TabIndex = 9
		Me.ChkNoCost.Text = "Exclude Margin columns"
		Me.ChkNoCost.UseVisualStyleBackColor = False
		'
		'ChkInvNo
		'
		Me.ChkInvNo.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInvNo.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInvNo.Enabled = False
		Me.ChkInvNo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInvNo.Location = New System.Drawing.Point(68, 99)
		Me.ChkInvNo.Name = "ChkInvNo"
		Me.ChkInvNo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInvNo.Size = New System.Drawing.Size(182, 28)
		Me.ChkInvNo.TabIndex = 8
		Me.ChkInvNo.Text = "Include Date and  Invoice No"
		Me.ChkInvNo.UseVisualStyleBackColor = False
		'
		'ChkQty
		'
		Me.ChkQty.BackColor = System.Drawing.SystemColors.Control
		Me.ChkQty.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkQty.Enabled = False
		Me.ChkQty.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkQty.Location = New System.Drawing.Point(256, 98)
		Me.ChkQty.Name = "ChkQty"
		Me.ChkQty.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkQty.Size = New System.Drawing.Size(134, 28)
		Me.ChkQty.TabIndex = 7
		Me.ChkQty.Text = "Include Quantity"
		Me.ChkQty.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.OptSortItem)
		Me.Frame1.Controls.Add(Me.OptSortName)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(519, 271)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(408, 96)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Sort Options"
		'
		'OptSortItem
		'
		Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortItem.Location = New System.Drawing.Point(133, 20)
		Me.OptSortItem.Name = "OptSortItem"
		Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortItem.Size = New System.Drawing.Size(187, 28)
		Me.OptSortItem.TabIndex = 5
		Me.OptSortItem.TabStop = True
		Me.OptSortItem.Text = "Sort by Item Number"
		Me.OptSortItem.UseVisualStyleBackColor = False
		'
		'OptSortName
		'
		Me.OptSortName.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortName.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortName.Location = New System.Drawing.Point(133, 52)
		Me.OptSortName.Name = "OptSortName"
		Me.OptSortName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortName.Size = New System.Drawing.Size(152, 28)
		Me.OptSortName.TabIndex = 4
		Me.OptSortName.TabStop = True
		Me.OptSortName.Text = "Sort by Item Name"
		Me.OptSortName.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 381)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(874, 72)
		Me.Frame2.TabIndex = 0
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
		Me.Command1.TabIndex = 2
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(663, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 1
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'FilterITSM
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(956, 472)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 24)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterITSM"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sales by Item Report Options"
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents ChkGST As System.Windows.Forms.CheckBox
	Public WithEvents ChkInvNo As System.Windows.Forms.CheckBox
	Public WithEvents ChkOrders As System.Windows.Forms.CheckBox
	Public WithEvents ChkInvoices As System.Windows.Forms.CheckBox
	Public WithEvents ChkShipAddr As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptWeek As System.Windows.Forms.RadioButton
	Public WithEvents OptMonth As System.Windows.Forms.RadioButton
	Public WithEvents ChkNewPageGroup As System.Windows.Forms.CheckBox
	Public WithEvents ChkGroupTotals As System.Windows.Forms.CheckBox
	Public WithEvents ChkItemGroup As System.Windows.Forms.CheckBox
	Public WithEvents ChkCustGroup As System.Windows.Forms.CheckBox
	Public WithEvents ChkFilterGrp As System.Windows.Forms.CheckBox
#End Region
End Class
