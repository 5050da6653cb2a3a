<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterITSC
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
	Public WithEvents ChkNewPageGroup As System.Windows.Forms.CheckBox
	Public WithEvents ChkCustGroup As System.Windows.Forms.CheckBox
	Public WithEvents CmdCustGroup As System.Windows.Forms.Button
	Public WithEvents ChkDeduction As System.Windows.Forms.CheckBox
	Public WithEvents CmdDeduction As System.Windows.Forms.Button
	Public WithEvents CmdFilterGrp As System.Windows.Forms.Button
	Public WithEvents ChkFilterGrp As System.Windows.Forms.CheckBox
	Public WithEvents CmdItemGroup As System.Windows.Forms.Button
	Public WithEvents ChkItemGroup As System.Windows.Forms.CheckBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents SrtCustItem As System.Windows.Forms.RadioButton
	Public WithEvents SrtCustID As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents SrtSales As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkInvoiceOnly As System.Windows.Forms.CheckBox
	Public WithEvents OptAddr2 As System.Windows.Forms.RadioButton
	Public WithEvents OptAddr1 As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents OptWeek As System.Windows.Forms.RadioButton
	Public WithEvents OptMonth As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkDebtor As System.Windows.Forms.CheckBox
	Public WithEvents ChkSales As System.Windows.Forms.CheckBox
	Public WithEvents ChkPrice As System.Windows.Forms.CheckBox
	Public WithEvents ChkPeriod As System.Windows.Forms.CheckBox
	Public WithEvents ChkStdCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkLastCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkCardDetails As System.Windows.Forms.CheckBox
	Public WithEvents ChkQty As System.Windows.Forms.CheckBox
	Public WithEvents ChkInvNo As System.Windows.Forms.CheckBox
	Public WithEvents ChkNoCost As System.Windows.Forms.CheckBox
	Public WithEvents ChkShipAddr As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkIdentifier = New System.Windows.Forms.CheckBox()
        Me.ChkGroupTotals = New System.Windows.Forms.CheckBox()
        Me.ChkNewPageGroup = New System.Windows.Forms.CheckBox()
        Me.ChkCustGroup = New System.Windows.Forms.CheckBox()
        Me.CmdCustGroup = New System.Windows.Forms.Button()
        Me.ChkDeduction = New System.Windows.Forms.CheckBox()
        Me.CmdDeduction = New System.Windows.Forms.Button()
        Me.CmdFilterGrp = New System.Windows.Forms.Button()
        Me.ChkFilterGrp = New System.Windows.Forms.CheckBox()
        Me.CmdItemGroup = New System.Windows.Forms.Button()
        Me.ChkItemGroup = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.SrtCustItem = New System.Windows.Forms.RadioButton()
        Me.SrtCustID = New System.Windows.Forms.RadioButton()
        Me.SrtName = New System.Windows.Forms.RadioButton()
        Me.SrtSales = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkOther = New System.Windows.Forms.CheckBox()
        Me.ChkSetCOS = New System.Windows.Forms.CheckBox()
        Me.ChkRetain = New System.Windows.Forms.CheckBox()
        Me.ChkOrders = New System.Windows.Forms.CheckBox()
        Me.ChkInvoices = New System.Windows.Forms.CheckBox()
        Me.ChkMergeCust = New System.Windows.Forms.CheckBox()
        Me.ChkInvoiceOnly = New System.Windows.Forms.CheckBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptAddr2 = New System.Windows.Forms.RadioButton()
        Me.OptAddr1 = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptWeek = New System.Windows.Forms.RadioButton()
        Me.OptMonth = New System.Windows.Forms.RadioButton()
        Me.ChkDebtor = New System.Windows.Forms.CheckBox()
        Me.ChkSales = New System.Windows.Forms.CheckBox()
        Me.ChkPrice = New System.Windows.Forms.CheckBox()
        Me.ChkPeriod = New System.Windows.Forms.CheckBox()
        Me.ChkStdCost = New System.Windows.Forms.CheckBox()
        Me.ChkLastCost = New System.Windows.Forms.CheckBox()
        Me.ChkCardDetails = New System.Windows.Forms.CheckBox()
        Me.ChkQty = New System.Windows.Forms.CheckBox()
        Me.ChkInvNo = New System.Windows.Forms.CheckBox()
        Me.ChkNoCost = New System.Windows.Forms.CheckBox()
        Me.ChkShipAddr = New System.Windows.Forms.CheckBox()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkIdentifier)
        Me.Frame4.Controls.Add(Me.ChkGroupTotals)
        Me.Frame4.Controls.Add(Me.ChkNewPageGroup)
        Me.Frame4.Controls.Add(Me.ChkCustGroup)
        Me.Frame4.Controls.Add(Me.CmdCustGroup)
        Me.Frame4.Controls.Add(Me.ChkDeduction)
        Me.Frame4.Controls.Add(Me.CmdDeduction)
        Me.Frame4.Controls.Add(Me.CmdFilterGrp)
        Me.Frame4.Controls.Add(Me.ChkFilterGrp)
        Me.Frame4.Controls.Add(Me.CmdItemGroup)
        Me.Frame4.Controls.Add(Me.ChkItemGroup)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(575, 18)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(408, 286)
        Me.Frame4.TabIndex = 13
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Group Options"
        '
        'ChkIdentifier
        '
        Me.ChkIdentifier.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIdentifier.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIdentifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIdentifier.Location = New System.Drawing.Point(67, 219)
        Me.ChkIdentifier.Name = "ChkIdentifier"
        Me.ChkIdentifier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIdentifier.Size = New System.Drawing.Size(171, 28)
        Me.ChkIdentifier.TabIndex = 45
        Me.ChkIdentifier.Text = "Group Customers by Identifier"
        Me.ChkIdentifier.UseVisualStyleBackColor = False
        '
        'ChkGroupTotals
        '
        Me.ChkGroupTotals.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGroupTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGroupTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGroupTotals.Location = New System.Drawing.Point(67, 185)
        Me.ChkGroupTotals.Name = "ChkGroupTotals"
        Me.ChkGroupTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGroupTotals.Size = New System.Drawing.Size(171, 28)
        Me.ChkGroupTotals.TabIndex = 44
        Me.ChkGroupTotals.Text = "Show Item  Group Totals only"
        Me.ChkGroupTotals.UseVisualStyleBackColor = False
        '
        'ChkNewPageGroup
        '
        Me.ChkNewPageGroup.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPageGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPageGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPageGroup.Location = New System.Drawing.Point(243, 185)
        Me.ChkNewPageGroup.Name = "ChkNewPageGroup"
        Me.ChkNewPageGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPageGroup.Size = New System.Drawing.Size(154, 28)
        Me.ChkNewPageGroup.TabIndex = 36
        Me.ChkNewPageGroup.Text = "New page for each Group"
        Me.ChkNewPageGroup.UseVisualStyleBackColor = False
        '
        'ChkCustGroup
        '
        Me.ChkCustGroup.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCustGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCustGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCustGroup.Location = New System.Drawing.Point(67, 67)
        Me.ChkCustGroup.Name = "ChkCustGroup"
        Me.ChkCustGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCustGroup.Size = New System.Drawing.Size(152, 28)
        Me.ChkCustGroup.TabIndex = 21
        Me.ChkCustGroup.Text = "Summarise sales by"
        Me.ChkCustGroup.UseVisualStyleBackColor = False
        '
        'CmdCustGroup
        '
        Me.CmdCustGroup.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCustGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCustGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCustGroup.Location = New System.Drawing.Point(239, 67)
        Me.CmdCustGroup.Name = "CmdCustGroup"
        Me.CmdCustGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCustGroup.Size = New System.Drawing.Size(144, 28)
        Me.CmdCustGroup.TabIndex = 20
        Me.CmdCustGroup.Text = "Customer Group"
        Me.CmdCustGroup.UseVisualStyleBackColor = False
        '
        'ChkDeduction
        '
        Me.ChkDeduction.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDeduction.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDeduction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDeduction.Location = New System.Drawing.Point(67, 147)
        Me.ChkDeduction.Name = "ChkDeduction"
        Me.ChkDeduction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDeduction.Size = New System.Drawing.Size(187, 28)
        Me.ChkDeduction.TabIndex = 19
        Me.ChkDeduction.Text = "Use format for standard "
        Me.ChkDeduction.UseVisualStyleBackColor = False
        '
        'CmdDeduction
        '
        Me.CmdDeduction.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDeduction.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdDeduction.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CmdDeduction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDeduction.Location = New System.Drawing.Point(274, 146)
        Me.CmdDeduction.Name = "CmdDeduction"
        Me.CmdDeduction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDeduction.Size = New System.Drawing.Size(89, 28)
        Me.CmdDeduction.TabIndex = 18
        Me.CmdDeduction.Text = "Deduction"
        Me.CmdDeduction.UseVisualStyleBackColor = False
        '
        'CmdFilterGrp
        '
        Me.CmdFilterGrp.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFilterGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFilterGrp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFilterGrp.Location = New System.Drawing.Point(239, 27)
        Me.CmdFilterGrp.Name = "CmdFilterGrp"
        Me.CmdFilterGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFilterGrp.Size = New System.Drawing.Size(144, 28)
        Me.CmdFilterGrp.TabIndex = 17
        Me.CmdFilterGrp.Text = "Customer Group"
        Me.CmdFilterGrp.UseVisualStyleBackColor = False
        '
        'ChkFilterGrp
        '
        Me.ChkFilterGrp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFilterGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkFilterGrp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFilterGrp.Location = New System.Drawing.Point(67, 27)
        Me.ChkFilterGrp.Name = "ChkFilterGrp"
        Me.ChkFilterGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkFilterGrp.Size = New System.Drawing.Size(143, 28)
        Me.ChkFilterGrp.TabIndex = 16
        Me.ChkFilterGrp.Text = "Group Customers by"
        Me.ChkFilterGrp.UseVisualStyleBackColor = False
        '
        'CmdItemGroup
        '
        Me.CmdItemGroup.BackColor = System.Drawing.SystemColors.Control
        Me.CmdItemGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdItemGroup.Location = New System.Drawing.Point(239, 106)
        Me.CmdItemGroup.Name = "CmdItemGroup"
        Me.CmdItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdItemGroup.Size = New System.Drawing.Size(144, 28)
        Me.CmdItemGroup.TabIndex = 15
        Me.CmdItemGroup.Text = "Item Group"
        Me.CmdItemGroup.UseVisualStyleBackColor = False
        '
        'ChkItemGroup
        '
        Me.ChkItemGroup.BackColor = System.Drawing.SystemColors.Control
        Me.ChkItemGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkItemGroup.Location = New System.Drawing.Point(67, 106)
        Me.ChkItemGroup.Name = "ChkItemGroup"
        Me.ChkItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkItemGroup.Size = New System.Drawing.Size(152, 28)
        Me.ChkItemGroup.TabIndex = 14
        Me.ChkItemGroup.Text = "Summarise sales by"
        Me.ChkItemGroup.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.SrtCustItem)
        Me.Frame3.Controls.Add(Me.SrtCustID)
        Me.Frame3.Controls.Add(Me.SrtName)
        Me.Frame3.Controls.Add(Me.SrtSales)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(575, 320)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(408, 121)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Sort Options"
        '
        'SrtCustItem
        '
        Me.SrtCustItem.BackColor = System.Drawing.SystemColors.Control
        Me.SrtCustItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtCustItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtCustItem.Location = New System.Drawing.Point(243, 61)
        Me.SrtCustItem.Name = "SrtCustItem"
        Me.SrtCustItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtCustItem.Size = New System.Drawing.Size(156, 28)
        Me.SrtCustItem.TabIndex = 25
        Me.SrtCustItem.TabStop = True
        Me.SrtCustItem.Text = "Sort by Customer and Item"
        Me.SrtCustItem.UseVisualStyleBackColor = False
        '
        'SrtCustID
        '
        Me.SrtCustID.BackColor = System.Drawing.SystemColors.Control
        Me.SrtCustID.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtCustID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtCustID.Location = New System.Drawing.Point(67, 62)
        Me.SrtCustID.Name = "SrtCustID"
        Me.SrtCustID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtCustID.Size = New System.Drawing.Size(143, 28)
        Me.SrtCustID.TabIndex = 12
        Me.SrtCustID.TabStop = True
        Me.SrtCustID.Text = "Sort by Customer ID"
        Me.SrtCustID.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(67, 26)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(143, 28)
        Me.SrtName.TabIndex = 8
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Customer Name"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'SrtSales
        '
        Me.SrtSales.BackColor = System.Drawing.SystemColors.Control
        Me.SrtSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtSales.Location = New System.Drawing.Point(243, 27)
        Me.SrtSales.Name = "SrtSales"
        Me.SrtSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtSales.Size = New System.Drawing.Size(140, 28)
        Me.SrtSales.TabIndex = 7
        Me.SrtSales.TabStop = True
        Me.SrtSales.Text = "Sort by Sales"
        Me.SrtSales.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 458)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(930, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(761, 27)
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
        Me.Frame1.Controls.Add(Me.ChkOther)
        Me.Frame1.Controls.Add(Me.ChkSetCOS)
        Me.Frame1.Controls.Add(Me.ChkRetain)
        Me.Frame1.Controls.Add(Me.ChkOrders)
        Me.Frame1.Controls.Add(Me.ChkInvoices)
        Me.Frame1.Controls.Add(Me.ChkMergeCust)
        Me.Frame1.Controls.Add(Me.ChkInvoiceOnly)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.ChkDebtor)
        Me.Frame1.Controls.Add(Me.ChkSales)
        Me.Frame1.Controls.Add(Me.ChkPrice)
        Me.Frame1.Controls.Add(Me.ChkPeriod)
        Me.Frame1.Controls.Add(Me.ChkStdCost)
        Me.Frame1.Controls.Add(Me.ChkLastCost)
        Me.Frame1.Controls.Add(Me.ChkCardDetails)
        Me.Frame1.Controls.Add(Me.ChkQty)
        Me.Frame1.Controls.Add(Me.ChkInvNo)
        Me.Frame1.Controls.Add(Me.ChkNoCost)
        Me.Frame1.Controls.Add(Me.ChkShipAddr)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(475, 423)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkOther
        '
        Me.ChkOther.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOther.Location = New System.Drawing.Point(257, 275)
        Me.ChkOther.Name = "ChkOther"
        Me.ChkOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOther.Size = New System.Drawing.Size(199, 28)
        Me.ChkOther.TabIndex = 43
        Me.ChkOther.Text = "Include Other Invoice Types"
        Me.ChkOther.UseVisualStyleBackColor = False
        '
        'ChkSetCOS
        '
        Me.ChkSetCOS.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSetCOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSetCOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSetCOS.Location = New System.Drawing.Point(257, 65)
        Me.ChkSetCOS.Name = "ChkSetCOS"
        Me.ChkSetCOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSetCOS.Size = New System.Drawing.Size(134, 28)
        Me.ChkSetCOS.TabIndex = 42
        Me.ChkSetCOS.Text = "Set COS for Orders"
        Me.ChkSetCOS.UseVisualStyleBackColor = False
        '
        'ChkRetain
        '
        Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRetain.Location = New System.Drawing.Point(258, 240)
        Me.ChkRetain.Name = "ChkRetain"
        Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRetain.Size = New System.Drawing.Size(189, 28)
        Me.ChkRetain.TabIndex = 41
        Me.ChkRetain.Text = "Retain Currency Values"
        Me.ChkRetain.UseVisualStyleBackColor = False
        '
        'ChkOrders
        '
        Me.ChkOrders.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOrders.Location = New System.Drawing.Point(257, 30)
        Me.ChkOrders.Name = "ChkOrders"
        Me.ChkOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOrders.Size = New System.Drawing.Size(148, 28)
        Me.ChkOrders.TabIndex = 40
        Me.ChkOrders.Text = "Include Sale Orders"
        Me.ChkOrders.UseVisualStyleBackColor = False
        '
        'ChkInvoices
        '
        Me.ChkInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvoices.Location = New System.Drawing.Point(54, 30)
        Me.ChkInvoices.Name = "ChkInvoices"
        Me.ChkInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvoices.Size = New System.Drawing.Size(148, 28)
        Me.ChkInvoices.TabIndex = 39
        Me.ChkInvoices.Text = "Include Sale Invoices"
        Me.ChkInvoices.UseVisualStyleBackColor = False
        '
        'ChkMergeCust
        '
        Me.ChkMergeCust.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMergeCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMergeCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMergeCust.Location = New System.Drawing.Point(258, 205)
        Me.ChkMergeCust.Name = "ChkMergeCust"
        Me.ChkMergeCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMergeCust.Size = New System.Drawing.Size(169, 28)
        Me.ChkMergeCust.TabIndex = 38
        Me.ChkMergeCust.Text = "Merge Customers"
        Me.ChkMergeCust.UseVisualStyleBackColor = False
        '
        'ChkInvoiceOnly
        '
        Me.ChkInvoiceOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvoiceOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvoiceOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvoiceOnly.Location = New System.Drawing.Point(258, 170)
        Me.ChkInvoiceOnly.Name = "ChkInvoiceOnly"
        Me.ChkInvoiceOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvoiceOnly.Size = New System.Drawing.Size(169, 28)
        Me.ChkInvoiceOnly.TabIndex = 37
        Me.ChkInvoiceOnly.Text = "Invoice totals only"
        Me.ChkInvoiceOnly.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptAddr2)
        Me.Frame6.Controls.Add(Me.OptAddr1)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(240, 341)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(216, 40)
        Me.Frame6.TabIndex = 31
        Me.Frame6.TabStop = False
        '
        'OptAddr2
        '
        Me.OptAddr2.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddr2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddr2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddr2.Location = New System.Drawing.Point(122, 13)
        Me.OptAddr2.Name = "OptAddr2"
        Me.OptAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddr2.Size = New System.Drawing.Size(88, 19)
        Me.OptAddr2.TabIndex = 35
        Me.OptAddr2.TabStop = True
        Me.OptAddr2.Text = "Address2"
        Me.OptAddr2.UseVisualStyleBackColor = False
        '
        'OptAddr1
        '
        Me.OptAddr1.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddr1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddr1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddr1.Location = New System.Drawing.Point(18, 13)
        Me.OptAddr1.Name = "OptAddr1"
        Me.OptAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddr1.Size = New System.Drawing.Size(98, 19)
        Me.OptAddr1.TabIndex = 34
        Me.OptAddr1.TabStop = True
        Me.OptAddr1.Text = "Address1"
        Me.OptAddr1.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptWeek)
        Me.Frame5.Controls.Add(Me.OptMonth)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(240, 302)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(216, 40)
        Me.Frame5.TabIndex = 30
        Me.Frame5.TabStop = False
        '
        'OptWeek
        '
        Me.OptWeek.BackColor = System.Drawing.SystemColors.Control
        Me.OptWeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptWeek.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptWeek.Location = New System.Drawing.Point(18, 13)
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
        Me.OptMonth.Location = New System.Drawing.Point(122, 13)
        Me.OptMonth.Name = "OptMonth"
        Me.OptMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMonth.Size = New System.Drawing.Size(72, 19)
        Me.OptMonth.TabIndex = 32
        Me.OptMonth.TabStop = True
        Me.OptMonth.Text = "Month"
        Me.OptMonth.UseVisualStyleBackColor = False
        '
        'ChkDebtor
        '
        Me.ChkDebtor.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDebtor.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDebtor.Enabled = False
        Me.ChkDebtor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDebtor.Location = New System.Drawing.Point(54, 275)
        Me.ChkDebtor.Name = "ChkDebtor"
        Me.ChkDebtor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDebtor.Size = New System.Drawing.Size(207, 28)
        Me.ChkDebtor.TabIndex = 29
        Me.ChkDebtor.Text = "Include MYOB Invoice Customer"
        Me.ChkDebtor.UseVisualStyleBackColor = False
        '
        'ChkSales
        '
        Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSales.Enabled = False
        Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSales.Location = New System.Drawing.Point(54, 135)
        Me.ChkSales.Name = "ChkSales"
        Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSales.Size = New System.Drawing.Size(148, 28)
        Me.ChkSales.TabIndex = 28
        Me.ChkSales.Text = "Include Sales Amount"
        Me.ChkSales.UseVisualStyleBackColor = False
        '
        'ChkPrice
        '
        Me.ChkPrice.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPrice.Enabled = False
        Me.ChkPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPrice.Location = New System.Drawing.Point(258, 135)
        Me.ChkPrice.Name = "ChkPrice"
        Me.ChkPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPrice.Size = New System.Drawing.Size(134, 28)
        Me.ChkPrice.TabIndex = 27
        Me.ChkPrice.Text = "Include Price"
        Me.ChkPrice.UseVisualStyleBackColor = False
        '
        'ChkPeriod
        '
        Me.ChkPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPeriod.Location = New System.Drawing.Point(54, 310)
        Me.ChkPeriod.Name = "ChkPeriod"
        Me.ChkPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPeriod.Size = New System.Drawing.Size(169, 28)
        Me.ChkPeriod.TabIndex = 24
        Me.ChkPeriod.Text = "Include Unit sales by"
        Me.ChkPeriod.UseVisualStyleBackColor = False
        '
        'ChkStdCost
        '
        Me.ChkStdCost.BackColor = System.Drawing.SystemColors.Control
        Me.ChkStdCost.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkStdCost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkStdCost.Location = New System.Drawing.Point(54, 205)
        Me.ChkStdCost.Name = "ChkStdCost"
        Me.ChkStdCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkStdCost.Size = New System.Drawing.Size(222, 28)
        Me.ChkStdCost.TabIndex = 23
        Me.ChkStdCost.Text = "Use Standard Cost for COS"
        Me.ChkStdCost.UseVisualStyleBackColor = False
        '
        'ChkLastCost
        '
        Me.ChkLastCost.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLastCost.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLastCost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLastCost.Location = New System.Drawing.Point(54, 170)
        Me.ChkLastCost.Name = "ChkLastCost"
        Me.ChkLastCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLastCost.Size = New System.Drawing.Size(196, 28)
        Me.ChkLastCost.TabIndex = 22
        Me.ChkLastCost.Text = "Use Last Cost for COS"
        Me.ChkLastCost.UseVisualStyleBackColor = False
        '
        'ChkCardDetails
        '
        Me.ChkCardDetails.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCardDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCardDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCardDetails.Location = New System.Drawing.Point(55, 345)
        Me.ChkCardDetails.Name = "ChkCardDetails"
        Me.ChkCardDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCardDetails.Size = New System.Drawing.Size(178, 28)
        Me.ChkCardDetails.TabIndex = 11
        Me.ChkCardDetails.Text = "Include Card Details"
        Me.ChkCardDetails.UseVisualStyleBackColor = False
        '
        'ChkQty
        '
        Me.ChkQty.BackColor = System.Drawing.SystemColors.Control
        Me.ChkQty.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkQty.Enabled = False
        Me.ChkQty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkQty.Location = New System.Drawing.Point(54, 100)
        Me.ChkQty.Name = "ChkQty"
        Me.ChkQty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkQty.Size = New System.Drawing.Size(134, 28)
        Me.ChkQty.TabIndex = 10
        Me.ChkQty.Text = "Include Quantity"
        Me.ChkQty.UseVisualStyleBackColor = False
        '
        'ChkInvNo
        '
        Me.ChkInvNo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvNo.Location = New System.Drawing.Point(258, 100)
        Me.ChkInvNo.Name = "ChkInvNo"
        Me.ChkInvNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvNo.Size = New System.Drawing.Size(169, 28)
        Me.ChkInvNo.TabIndex = 9
        Me.ChkInvNo.Text = "Include Date and Invoice No"
        Me.ChkInvNo.UseVisualStyleBackColor = False
        '
        'ChkNoCost
        '
        Me.ChkNoCost.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoCost.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoCost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoCost.Location = New System.Drawing.Point(54, 65)
        Me.ChkNoCost.Name = "ChkNoCost"
        Me.ChkNoCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoCost.Size = New System.Drawing.Size(169, 28)
        Me.ChkNoCost.TabIndex = 5
        Me.ChkNoCost.Text = "Exclude Margin columns"
        Me.ChkNoCost.UseVisualStyleBackColor = False
        '
        'ChkShipAddr
        '
        Me.ChkShipAddr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShipAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShipAddr.Enabled = False
        Me.ChkShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkShipAddr.Location = New System.Drawing.Point(54, 240)
        Me.ChkShipAddr.Name = "ChkShipAddr"
        Me.ChkShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShipAddr.Size = New System.Drawing.Size(196, 28)
        Me.ChkShipAddr.TabIndex = 4
        Me.ChkShipAddr.Text = "Use Shipping Address as Customer "
        Me.ChkShipAddr.UseVisualStyleBackColor = False
        '
        'FilterITSC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(1028, 551)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterITSC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkMergeCust As System.Windows.Forms.CheckBox
    Public WithEvents ChkOrders As System.Windows.Forms.CheckBox
    Public WithEvents ChkInvoices As System.Windows.Forms.CheckBox
    Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
    Public WithEvents ChkSetCOS As System.Windows.Forms.CheckBox
    Public WithEvents ChkGroupTotals As System.Windows.Forms.CheckBox
    Public WithEvents ChkIdentifier As System.Windows.Forms.CheckBox
    Public WithEvents ChkOther As System.Windows.Forms.CheckBox
#End Region 
End Class
