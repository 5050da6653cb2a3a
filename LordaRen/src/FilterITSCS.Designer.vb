<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterITSCS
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
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents OptNone As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents FrmGroups As System.Windows.Forms.GroupBox
	Public WithEvents OptGroup As System.Windows.Forms.RadioButton
	Public WithEvents OptAccount As System.Windows.Forms.RadioButton
	Public WithEvents OptCust As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents TxtPC As System.Windows.Forms.TextBox
	Public WithEvents OptCustNbr As System.Windows.Forms.RadioButton
	Public WithEvents OptCustPC As System.Windows.Forms.RadioButton
	Public WithEvents ChkPCent As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents OptFreight As System.Windows.Forms.CheckBox
	Public WithEvents OptItemOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkSalesOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkShipAddr As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtCustID As System.Windows.Forms.RadioButton
	Public WithEvents SrtSales As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.FrmGroups = New System.Windows.Forms.GroupBox()
		Me.CmbList1 = New System.Windows.Forms.ComboBox()
		Me.CmbList2 = New System.Windows.Forms.ComboBox()
		Me.CmbList3 = New System.Windows.Forms.ComboBox()
		Me.Frame7 = New System.Windows.Forms.GroupBox()
		Me.Opt3 = New System.Windows.Forms.RadioButton()
		Me.Opt2 = New System.Windows.Forms.RadioButton()
		Me.Opt1 = New System.Windows.Forms.RadioButton()
		Me.OptNone = New System.Windows.Forms.RadioButton()
		Me.LblList3 = New System.Windows.Forms.Label()
		Me.LblList2 = New System.Windows.Forms.Label()
		Me.LblList1 = New System.Windows.Forms.Label()
		Me.Frame4 = New System.Windows.Forms.GroupBox()
		Me.OptGroup = New System.Windows.Forms.RadioButton()
		Me.OptAccount = New System.Windows.Forms.RadioButton()
		Me.OptCust = New System.Windows.Forms.RadioButton()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.ChkClosed = New System.Windows.Forms.CheckBox()
		Me.ChkRetain = New System.Windows.Forms.CheckBox()
		Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox()
		Me.TxtPC = New System.Windows.Forms.TextBox()
		Me.OptCustNbr = New System.Windows.Forms.RadioButton()
		Me.OptCustPC = New System.Windows.Forms.RadioButton()
		Me.ChkPCent = New System.Windows.Forms.CheckBox()
		Me.ChkNewPage = New System.Windows.Forms.CheckBox()
		Me.OptFreight = New System.Windows.Forms.CheckBox()
		Me.OptItemOnly = New System.Windows.Forms.CheckBox()
		Me.ChkSalesOnly = New System.Windows.Forms.CheckBox()
		Me.ChkShipAddr = New System.Windows.Forms.CheckBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.SrtCustID = New System.Windows.Forms.RadioButton()
		Me.SrtSales = New System.Windows.Forms.RadioButton()
		Me.SrtName = New System.Windows.Forms.RadioButton()
		Me.CustOpts = New System.Windows.Forms.GroupBox()
		Me.OptAll = New System.Windows.Forms.RadioButton()
		Me.OptZero = New System.Windows.Forms.RadioButton()
		Me.OptSales = New System.Windows.Forms.RadioButton()
		Me.FrmGroups.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.CustOpts.SuspendLayout()
		Me.SuspendLayout()
		'
		'FrmGroups
		'
		Me.FrmGroups.BackColor = System.Drawing.SystemColors.Control
		Me.FrmGroups.Controls.Add(Me.CmbList1)
		Me.FrmGroups.Controls.Add(Me.CmbList2)
		Me.FrmGroups.Controls.Add(Me.CmbList3)
		Me.FrmGroups.Controls.Add(Me.Frame7)
		Me.FrmGroups.Controls.Add(Me.LblList3)
		Me.FrmGroups.Controls.Add(Me.LblList2)
		Me.FrmGroups.Controls.Add(Me.LblList1)
		Me.FrmGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrmGroups.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrmGroups.Location = New System.Drawing.Point(600, 198)
		Me.FrmGroups.Name = "FrmGroups"
		Me.FrmGroups.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrmGroups.Size = New System.Drawing.Size(470, 249)
		Me.FrmGroups.TabIndex = 17
		Me.FrmGroups.TabStop = False
		Me.FrmGroups.Text = "Customer Groups"
		'
		'CmbList1
		'
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(245, 52)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(199, 23)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 25
		'
		'CmbList2
		'
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(245, 89)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(199, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 24
		'
		'CmbList3
		'
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(245, 124)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(199, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 23
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.Opt3)
		Me.Frame7.Controls.Add(Me.Opt2)
		Me.Frame7.Controls.Add(Me.Opt1)
		Me.Frame7.Controls.Add(Me.OptNone)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(159, 27)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(65, 169)
		Me.Frame7.TabIndex = 18
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Select"
		'
		'Opt3
		'
		Me.Opt3.BackColor = System.Drawing.SystemColors.Control
		Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt3.Location = New System.Drawing.Point(23, 98)
		Me.Opt3.Name = "Opt3"
		Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt3.Size = New System.Drawing.Size(19, 28)
		Me.Opt3.TabIndex = 22
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		'
		'Opt2
		'
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(23, 62)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(19, 28)
		Me.Opt2.TabIndex = 21
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
		'
		'Opt1
		'
		Me.Opt1.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1.Location = New System.Drawing.Point(23, 24)
		Me.Opt1.Name = "Opt1"
		Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1.Size = New System.Drawing.Size(19, 28)
		Me.Opt1.TabIndex = 20
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		'
		'OptNone
		'
		Me.OptNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptNone.Location = New System.Drawing.Point(23, 133)
		Me.OptNone.Name = "OptNone"
		Me.OptNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptNone.Size = New System.Drawing.Size(19, 28)
		Me.OptNone.TabIndex = 19
		Me.OptNone.TabStop = True
		Me.OptNone.UseVisualStyleBackColor = False
		'
		'LblList3
		'
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(18, 129)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(134, 19)
		Me.LblList3.TabIndex = 28
		Me.LblList3.Text = "3"
		'
		'LblList2
		'
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(18, 92)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(134, 19)
		Me.LblList2.TabIndex = 27
		Me.LblList2.Text = "2"
		'
		'LblList1
		'
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(18, 53)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(134, 19)
		Me.LblList1.TabIndex = 26
		Me.LblList1.Text = "1"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.OptGroup)
		Me.Frame4.Controls.Add(Me.OptAccount)
		Me.Frame4.Controls.Add(Me.OptCust)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(45, 18)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(379, 142)
		Me.Frame4.TabIndex = 12
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Report Format"
		'
		'OptGroup
		'
		Me.OptGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OptGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptGroup.Location = New System.Drawing.Point(98, 62)
		Me.OptGroup.Name = "OptGroup"
		Me.OptGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptGroup.Size = New System.Drawing.Size(258, 28)
		Me.OptGroup.TabIndex = 16
		Me.OptGroup.TabStop = True
		Me.OptGroup.Text = "Sales by Customer Group"
		Me.OptGroup.UseVisualStyleBackColor = False
		'
		'OptAccount
		'
		Me.OptAccount.BackColor = System.Drawing.SystemColors.Control
		Me.OptAccount.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAccount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAccount.Location = New System.Drawing.Point(98, 93)
		Me.OptAccount.Name = "OptAccount"
		Me.OptAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAccount.Size = New System.Drawing.Size(258, 28)
		Me.OptAccount.TabIndex = 14
		Me.OptAccount.TabStop = True
		Me.OptAccount.Text = "Sales by Customer then Account"
		Me.OptAccount.UseVisualStyleBackColor = False
		'
		'OptCust
		'
		Me.OptCust.BackColor = System.Drawing.SystemColors.Control
		Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCust.Location = New System.Drawing.Point(98, 31)
		Me.OptCust.Name = "OptCust"
		Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCust.Size = New System.Drawing.Size(222, 28)
		Me.OptCust.TabIndex = 13
		Me.OptCust.TabStop = True
		Me.OptCust.Text = "Sales by Customer"
		Me.OptCust.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.ChkClosed)
		Me.Frame3.Controls.Add(Me.ChkRetain)
		Me.Frame3.Controls.Add(Me.ChkTotalsOnly)
		Me.Frame3.Controls.Add(Me.TxtPC)
		Me.Frame3.Controls.Add(Me.OptCustNbr)
		Me.Frame3.Controls.Add(Me.OptCustPC)
		Me.Frame3.Controls.Add(Me.ChkPCent)
		Me.Frame3.Controls.Add(Me.ChkNewPage)
		Me.Frame3.Controls.Add(Me.OptFreight)
		Me.Frame3.Controls.Add(Me.OptItemOnly)
		Me.Frame3.Controls.Add(Me.ChkSalesOnly)
		Me.Frame3.Controls.Add(Me.ChkShipAddr)
		Me.Frame3.Controls.Add(Me.Label1)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(45, 176)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(513, 249)
		Me.Frame3.TabIndex = 6
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Report Options"
		'
		'ChkClosed
		'
		Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
		Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkClosed.Location = New System.Drawing.Point(63, 100)
		Me.ChkClosed.Name = "ChkClosed"
		Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkClosed.Size = New System.Drawing.Size(209, 28)
		Me.ChkClosed.TabIndex = 38
		Me.ChkClosed.Text = "Use Closed Sales Only"
		Me.ChkClosed.UseVisualStyleBackColor = False
		'
		'ChkRetain
		'
		Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
		Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkRetain.Location = New System.Drawing.Point(63, 135)
		Me.ChkRetain.Name = "ChkRetain"
		Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkRetain.Size = New System.Drawing.Size(209, 28)
		Me.ChkRetain.TabIndex = 37
		Me.ChkRetain.Text = "Retain Currency Values"
		Me.ChkRetain.UseVisualStyleBackColor = False
		'
		'ChkTotalsOnly
		'
		Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
		Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkTotalsOnly.Enabled = False
		Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkTotalsOnly.Location = New System.Drawing.Point(293, 100)
		Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
		Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkTotalsOnly.Size = New System.Drawing.Size(198, 28)
		Me.ChkTotalsOnly.TabIndex = 36
		Me.ChkTotalsOnly.Text = "Print Group totals only"
		Me.ChkTotalsOnly.UseVisualStyleBackColor = False
		'
		'TxtPC
		'
		Me.TxtPC.AcceptsReturn = True
		Me.TxtPC.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPC.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPC.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPC.Location = New System.Drawing.Point(152, 205)
		Me.TxtPC.MaxLength = 0
		Me.TxtPC.Name = "TxtPC"
		Me.TxtPC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPC.Size = New System.Drawing.Size(37, 21)
		Me.TxtPC.TabIndex = 34
		'
		'OptCustNbr
		'
		Me.OptCustNbr.BackColor = System.Drawing.SystemColors.Control
		Me.OptCustNbr.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCustNbr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCustNbr.Location = New System.Drawing.Point(213, 199)
		Me.OptCustNbr.Name = "OptCustNbr"
		Me.OptCustNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCustNbr.Size = New System.Drawing.Size(93, 28)
		Me.OptCustNbr.TabIndex = 33
		Me.OptCustNbr.TabStop = True
		Me.OptCustNbr.Text = "Customers"
		Me.OptCustNbr.UseVisualStyleBackColor = False
		'
		'OptCustPC
		'
		Me.OptCustPC.BackColor = System.Drawing.SystemColors.Control
		Me.OptCustPC.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCustPC.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCustPC.Location = New System.Drawing.Point(312, 199)
		Me.OptCustPC.Name = "OptCustPC"
		Me.OptCustPC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCustPC.Size = New System.Drawing.Size(128, 28)
		Me.OptCustPC.TabIndex = 32
		Me.OptCustPC.TabStop = True
		Me.OptCustPC.Text = "% of Customers"
		Me.OptCustPC.UseVisualStyleBackColor = False
		'
		'ChkPCent
		'
		Me.ChkPCent.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPCent.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPCent.Enabled = False
		Me.ChkPCent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPCent.Location = New System.Drawing.Point(63, 170)
		Me.ChkPCent.Name = "ChkPCent"
		Me.ChkPCent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPCent.Size = New System.Drawing.Size(185, 28)
		Me.ChkPCent.TabIndex = 31
		Me.ChkPCent.Text = "Include Percent of total"
		Me.ChkPCent.UseVisualStyleBackColor = False
		'
		'ChkNewPage
		'
		Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPage.Enabled = False
		Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPage.Location = New System.Drawing.Point(293, 135)
		Me.ChkNewPage.Name = "ChkNewPage"
		Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPage.Size = New System.Drawing.Size(188, 28)
		Me.ChkNewPage.TabIndex = 29
		Me.ChkNewPage.Text = "New Page for each Group"
		Me.ChkNewPage.UseVisualStyleBackColor = False
		'
		'OptFreight
		'
		Me.OptFreight.BackColor = System.Drawing.SystemColors.Control
		Me.OptFreight.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptFreight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptFreight.Location = New System.Drawing.Point(63, 30)
		Me.OptFreight.Name = "OptFreight"
		Me.OptFreight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptFreight.Size = New System.Drawing.Size(130, 25)
		Me.OptFreight.TabIndex = 15
		Me.OptFreight.Text = "Include Freight"
		Me.OptFreight.UseVisualStyleBackColor = False
		'
		'OptItemOnly
		'
		Me.OptItemOnly.BackColor = System.Drawing.SystemColors.Control
		Me.OptItemOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItemOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItemOnly.Location = New System.Drawing.Point(293, 30)
		Me.OptItemOnly.Name = "OptItemOnly"
		Me.OptItemOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItemOnly.Size = New System.Drawing.Size(180, 28)
		Me.OptItemOnly.TabIndex = 11
		Me.OptItemOnly.Text = "Include Item sales only"
		Me.OptItemOnly.UseVisualStyleBackColor = False
		'
		'ChkSalesOnly
		'
		Me.ChkSalesOnly.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSalesOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSalesOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSalesOnly.Location = New System.Drawing.Point(63, 65)
		Me.ChkSalesOnly.Name = "ChkSalesOnly"
		Me.ChkSalesOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSalesOnly.Size = New System.Drawing.Size(198, 28)
		Me.ChkSalesOnly.TabIndex = 9
		Me.ChkSalesOnly.Text = "Include Sales and GST only"
		Me.ChkSalesOnly.UseVisualStyleBackColor = False
		'
		'ChkShipAddr
		'
		Me.ChkShipAddr.BackColor = System.Drawing.SystemColors.Control
		Me.ChkShipAddr.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkShipAddr.Enabled = False
		Me.ChkShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkShipAddr.Location = New System.Drawing.Point(293, 65)
		Me.ChkShipAddr.Name = "ChkShipAddr"
		Me.ChkShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkShipAddr.Size = New System.Drawing.Size(209, 28)
		Me.ChkShipAddr.TabIndex = 7
		Me.ChkShipAddr.Text = "Use Shipping Address"
		Me.ChkShipAddr.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(79, 205)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(67, 28)
		Me.Label1.TabIndex = 35
		Me.Label1.Text = "Include Top"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(45, 442)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(1025, 72)
		Me.Frame2.TabIndex = 1
		Me.Frame2.TabStop = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(98, 27)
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
		Me.Exit_Renamed.Location = New System.Drawing.Point(810, 26)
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
		Me.Frame1.Controls.Add(Me.SrtCustID)
		Me.Frame1.Controls.Add(Me.SrtSales)
		Me.Frame1.Controls.Add(Me.SrtName)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(465, 20)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(281, 140)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Sort Options"
		'
		'SrtCustID
		'
		Me.SrtCustID.BackColor = System.Drawing.SystemColors.Control
		Me.SrtCustID.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtCustID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtCustID.Location = New System.Drawing.Point(64, 60)
		Me.SrtCustID.Name = "SrtCustID"
		Me.SrtCustID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtCustID.Size = New System.Drawing.Size(178, 28)
		Me.SrtCustID.TabIndex = 8
		Me.SrtCustID.TabStop = True
		Me.SrtCustID.Text = "Sort by Customer ID"
		Me.SrtCustID.UseVisualStyleBackColor = False
		'
		'SrtSales
		'
		Me.SrtSales.BackColor = System.Drawing.SystemColors.Control
		Me.SrtSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtSales.Location = New System.Drawing.Point(64, 91)
		Me.SrtSales.Name = "SrtSales"
		Me.SrtSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtSales.Size = New System.Drawing.Size(116, 28)
		Me.SrtSales.TabIndex = 5
		Me.SrtSales.TabStop = True
		Me.SrtSales.Text = "Sort by Sales"
		Me.SrtSales.UseVisualStyleBackColor = False
		'
		'SrtName
		'
		Me.SrtName.BackColor = System.Drawing.SystemColors.Control
		Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
		Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SrtName.Location = New System.Drawing.Point(64, 29)
		Me.SrtName.Name = "SrtName"
		Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SrtName.Size = New System.Drawing.Size(179, 28)
		Me.SrtName.TabIndex = 4
		Me.SrtName.TabStop = True
		Me.SrtName.Text = "Sort by Customer Name"
		Me.SrtName.UseVisualStyleBackColor = False
		'
		'CustOpts
		'
		Me.CustOpts.BackColor = System.Drawing.SystemColors.Control
		Me.CustOpts.Controls.Add(Me.OptAll)
		Me.CustOpts.Controls.Add(Me.OptZero)
		Me.CustOpts.Controls.Add(Me.OptSales)
		Me.CustOpts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CustOpts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CustOpts.Location = New System.Drawing.Point(789, 20)
		Me.CustOpts.Name = "CustOpts"
		Me.CustOpts.Padding = New System.Windows.Forms.Padding(0)
		Me.CustOpts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CustOpts.Size = New System.Drawing.Size(281, 140)
		Me.CustOpts.TabIndex = 18
		Me.CustOpts.TabStop = False
		Me.CustOpts.Text = "Customer Options"
		'
		'OptAll
		'
		Me.OptAll.BackColor = System.Drawing.SystemColors.Control
		Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAll.Location = New System.Drawing.Point(63, 91)
		Me.OptAll.Name = "OptAll"
		Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAll.Size = New System.Drawing.Size(116, 28)
		Me.OptAll.TabIndex = 30
		Me.OptAll.TabStop = True
		Me.OptAll.Text = "All Customers"
		Me.OptAll.UseVisualStyleBackColor = False
		'
		'OptZero
		'
		Me.OptZero.BackColor = System.Drawing.SystemColors.Control
		Me.OptZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptZero.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptZero.Location = New System.Drawing.Point(63, 62)
		Me.OptZero.Name = "OptZero"
		Me.OptZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptZero.Size = New System.Drawing.Size(196, 28)
		Me.OptZero.TabIndex = 8
		Me.OptZero.TabStop = True
		Me.OptZero.Text = "Customers with No Sales"
		Me.OptZero.UseVisualStyleBackColor = False
		'
		'OptSales
		'
		Me.OptSales.BackColor = System.Drawing.SystemColors.Control
		Me.OptSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSales.Location = New System.Drawing.Point(63, 31)
		Me.OptSales.Name = "OptSales"
		Me.OptSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSales.Size = New System.Drawing.Size(179, 28)
		Me.OptSales.TabIndex = 4
		Me.OptSales.TabStop = True
		Me.OptSales.Text = "Customers with Sales"
		Me.OptSales.UseVisualStyleBackColor = False
		'
		'FilterITSCS
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(1104, 544)
		Me.ControlBox = False
		Me.Controls.Add(Me.CustOpts)
		Me.Controls.Add(Me.FrmGroups)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterITSCS"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sales Report Options"
		Me.FrmGroups.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.CustOpts.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents CustOpts As System.Windows.Forms.GroupBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptZero As System.Windows.Forms.RadioButton
	Public WithEvents OptSales As System.Windows.Forms.RadioButton
	Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
	Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
	Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
#End Region 
End Class
