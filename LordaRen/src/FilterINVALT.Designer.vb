<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVALT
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
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents OptSelectNone As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents OptSortCat1 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortNone As System.Windows.Forms.RadioButton
	Public WithEvents FrameSort As System.Windows.Forms.GroupBox
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
	Public WithEvents OptSortLocn As System.Windows.Forms.RadioButton
	Public WithEvents OptSortAvailable As System.Windows.Forms.RadioButton
	Public WithEvents OptSortSales As System.Windows.Forms.RadioButton
	Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
	Public WithEvents OptSortGroup As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.Opt3 = New System.Windows.Forms.RadioButton
		Me.Opt2 = New System.Windows.Forms.RadioButton
		Me.Opt1 = New System.Windows.Forms.RadioButton
		Me.OptSelectNone = New System.Windows.Forms.RadioButton
		Me.CmbList1 = New System.Windows.Forms.ComboBox
		Me.CmbList2 = New System.Windows.Forms.ComboBox
		Me.CmbList3 = New System.Windows.Forms.ComboBox
		Me.FrameSort = New System.Windows.Forms.GroupBox
		Me.OptSortCat1 = New System.Windows.Forms.RadioButton
		Me.OptSortCat2 = New System.Windows.Forms.RadioButton
		Me.OptSortCat3 = New System.Windows.Forms.RadioButton
		Me.OptSortNone = New System.Windows.Forms.RadioButton
		Me.LblList3 = New System.Windows.Forms.Label
		Me.LblList2 = New System.Windows.Forms.Label
		Me.LblList1 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Frame7 = New System.Windows.Forms.GroupBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.OptStdCost = New System.Windows.Forms.RadioButton
		Me.OptLastCost = New System.Windows.Forms.RadioButton
		Me.OptAvCost = New System.Windows.Forms.RadioButton
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.ChkSales = New System.Windows.Forms.CheckBox
		Me.OptStock = New System.Windows.Forms.RadioButton
		Me.OptAll = New System.Windows.Forms.RadioButton
		Me.OptReOrder = New System.Windows.Forms.RadioButton
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.OptSortSuppl = New System.Windows.Forms.RadioButton
		Me.OptSortLocn = New System.Windows.Forms.RadioButton
		Me.OptSortAvailable = New System.Windows.Forms.RadioButton
		Me.OptSortSales = New System.Windows.Forms.RadioButton
		Me.OptSortItem = New System.Windows.Forms.RadioButton
		Me.OptSortGroup = New System.Windows.Forms.RadioButton
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Frame4.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.FrameSort.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.Frame6)
		Me.Frame4.Controls.Add(Me.CmbList1)
		Me.Frame4.Controls.Add(Me.CmbList2)
		Me.Frame4.Controls.Add(Me.CmbList3)
		Me.Frame4.Controls.Add(Me.FrameSort)
		Me.Frame4.Controls.Add(Me.LblList3)
		Me.Frame4.Controls.Add(Me.LblList2)
		Me.Frame4.Controls.Add(Me.LblList1)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(33, 328)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(857, 231)
		Me.Frame4.TabIndex = 4
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Group options"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.Opt3)
		Me.Frame6.Controls.Add(Me.Opt2)
		Me.Frame6.Controls.Add(Me.Opt1)
		Me.Frame6.Controls.Add(Me.OptSelectNone)
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(282, 28)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(61, 178)
		Me.Frame6.TabIndex = 13
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Select"
		'
		'Opt3
		'
		Me.Opt3.BackColor = System.Drawing.SystemColors.Control
		Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt3.Location = New System.Drawing.Point(21, 104)
		Me.Opt3.Name = "Opt3"
		Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt3.Size = New System.Drawing.Size(19, 28)
		Me.Opt3.TabIndex = 17
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		'
		'Opt2
		'
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(21, 69)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(19, 28)
		Me.Opt2.TabIndex = 16
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
		'
		'Opt1
		'
		Me.Opt1.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1.Location = New System.Drawing.Point(21, 33)
		Me.Opt1.Name = "Opt1"
		Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1.Size = New System.Drawing.Size(19, 28)
		Me.Opt1.TabIndex = 15
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		'
		'OptSelectNone
		'
		Me.OptSelectNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSelectNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectNone.Location = New System.Drawing.Point(21, 142)
		Me.OptSelectNone.Name = "OptSelectNone"
		Me.OptSelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectNone.Size = New System.Drawing.Size(19, 28)
		Me.OptSelectNone.TabIndex = 14
		Me.OptSelectNone.TabStop = True
		Me.OptSelectNone.UseVisualStyleBackColor = False
		'
		'CmbList1
		'
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(361, 63)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(214, 23)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 12
		'
		'CmbList2
		'
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(361, 98)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(214, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 11
		'
		'CmbList3
		'
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(361, 134)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(214, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 10
		'
		'FrameSort
		'
		Me.FrameSort.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSort.Controls.Add(Me.OptSortCat1)
		Me.FrameSort.Controls.Add(Me.OptSortCat2)
		Me.FrameSort.Controls.Add(Me.OptSortCat3)
		Me.FrameSort.Controls.Add(Me.OptSortNone)
		Me.FrameSort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSort.Location = New System.Drawing.Point(600, 28)
		Me.FrameSort.Name = "FrameSort"
		Me.FrameSort.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSort.Size = New System.Drawing.Size(64, 178)
		Me.FrameSort.TabIndex = 5
		Me.FrameSort.TabStop = False
		Me.FrameSort.Text = "Sort"
		'
		'OptSortCat1
		'
		Me.OptSortCat1.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat1.Enabled = False
		Me.OptSortCat1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat1.Location = New System.Drawing.Point(21, 33)
		Me.OptSortCat1.Name = "OptSortCat1"
		Me.OptSortCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat1.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat1.TabIndex = 9
		Me.OptSortCat1.TabStop = True
		Me.OptSortCat1.UseVisualStyleBackColor = False
		'
		'OptSortCat2
		'
		Me.OptSortCat2.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat2.Enabled = False
		Me.OptSortCat2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat2.Location = New System.Drawing.Point(21, 69)
		Me.OptSortCat2.Name = "OptSortCat2"
		Me.OptSortCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat2.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat2.TabIndex = 8
		Me.OptSortCat2.TabStop = True
		Me.OptSortCat2.UseVisualStyleBackColor = False
		'
		'OptSortCat3
		'
		Me.OptSortCat3.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat3.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat3.Enabled = False
		Me.OptSortCat3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat3.Location = New System.Drawing.Point(21, 104)
		Me.OptSortCat3.Name = "OptSortCat3"
		Me.OptSortCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat3.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat3.TabIndex = 7
		Me.OptSortCat3.TabStop = True
		Me.OptSortCat3.UseVisualStyleBackColor = False
		'
		'OptSortNone
		'
		Me.OptSortNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortNone.Enabled = False
		Me.OptSortNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortNone.Location = New System.Drawing.Point(21, 142)
		Me.OptSortNone.Name = "OptSortNone"
		Me.OptSortNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortNone.Size = New System.Drawing.Size(19, 28)
		Me.OptSortNone.TabIndex = 6
		Me.OptSortNone.TabStop = True
		Me.OptSortNone.UseVisualStyleBackColor = False
		'
		'LblList3
		'
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(71, 138)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(205, 19)
		Me.LblList3.TabIndex = 20
		'
		'LblList2
		'
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(71, 102)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(205, 19)
		Me.LblList2.TabIndex = 19
		'
		'LblList1
		'
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(71, 63)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(205, 19)
		Me.LblList1.TabIndex = 18
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame7)
		Me.Frame1.Controls.Add(Me.Frame5)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(33, 10)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(857, 302)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Report Options"
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.GroupBox3)
		Me.Frame7.Controls.Add(Me.GroupBox1)
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(327, 27)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(501, 244)
		Me.Frame7.TabIndex = 24
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Other Options"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.OptStdCost)
		Me.GroupBox3.Controls.Add(Me.OptLastCost)
		Me.GroupBox3.Controls.Add(Me.OptAvCost)
		Me.GroupBox3.Location = New System.Drawing.Point(283, 20)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(190, 198)
		Me.GroupBox3.TabIndex = 43
		Me.GroupBox3.TabStop = False
		'
		'OptStdCost
		'
		Me.OptStdCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptStdCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStdCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStdCost.Location = New System.Drawing.Point(28, 81)
		Me.OptStdCost.Name = "OptStdCost"
		Me.OptStdCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStdCost.Size = New System.Drawing.Size(144, 28)
		Me.OptStdCost.TabIndex = 42
		Me.OptStdCost.TabStop = True
		Me.OptStdCost.Text = "Use Standard Cost"
		Me.OptStdCost.UseVisualStyleBackColor = False
		'
		'OptLastCost
		'
		Me.OptLastCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptLastCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLastCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLastCost.Location = New System.Drawing.Point(28, 17)
		Me.OptLastCost.Name = "OptLastCost"
		Me.OptLastCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLastCost.Size = New System.Drawing.Size(156, 27)
		Me.OptLastCost.TabIndex = 41
		Me.OptLastCost.TabStop = True
		Me.OptLastCost.Text = "Use Transaction values"
		Me.OptLastCost.UseVisualStyleBackColor = False
		'
		'OptAvCost
		'
		Me.OptAvCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptAvCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAvCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAvCost.Location = New System.Drawing.Point(28, 48)
		Me.OptAvCost.Name = "OptAvCost"
		Me.OptAvCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAvCost.Size = New System.Drawing.Size(125, 28)
		Me.OptAvCost.TabIndex = 40
		Me.OptAvCost.TabStop = True
		Me.OptAvCost.Text = "Use Average Cost"
		Me.OptAvCost.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.ChkSales)
		Me.GroupBox1.Controls.Add(Me.OptStock)
		Me.GroupBox1.Controls.Add(Me.OptAll)
		Me.GroupBox1.Controls.Add(Me.OptReOrder)
		Me.GroupBox1.Location = New System.Drawing.Point(34, 20)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(230, 198)
		Me.GroupBox1.TabIndex = 41
		Me.GroupBox1.TabStop = False
		'
		'ChkSales
		'
		Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSales.Location = New System.Drawing.Point(28, 148)
		Me.ChkSales.Name = "ChkSales"
		Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSales.Size = New System.Drawing.Size(149, 28)
		Me.ChkSales.TabIndex = 44
		Me.ChkSales.Text = "Show Sales Details"
		Me.ChkSales.UseVisualStyleBackColor = False
		'
		'OptStock
		'
		Me.OptStock.BackColor = System.Drawing.SystemColors.Control
		Me.OptStock.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStock.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStock.Location = New System.Drawing.Point(28, 81)
		Me.OptStock.Name = "OptStock"
		Me.OptStock.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStock.Size = New System.Drawing.Size(201, 28)
		Me.OptStock.TabIndex = 42
		Me.OptStock.TabStop = True
		Me.OptStock.Text = "Items with Stock Available Only"
		Me.OptStock.UseVisualStyleBackColor = False
		'
		'OptAll
		'
		Me.OptAll.BackColor = System.Drawing.SystemColors.Control
		Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAll.Location = New System.Drawing.Point(28, 17)
		Me.OptAll.Name = "OptAll"
		Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAll.Size = New System.Drawing.Size(125, 27)
		Me.OptAll.TabIndex = 41
		Me.OptAll.TabStop = True
		Me.OptAll.Text = "Show ALL Items"
		Me.OptAll.UseVisualStyleBackColor = False
		'
		'OptReOrder
		'
		Me.OptReOrder.BackColor = System.Drawing.SystemColors.Control
		Me.OptReOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptReOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptReOrder.Location = New System.Drawing.Point(28, 48)
		Me.OptReOrder.Name = "OptReOrder"
		Me.OptReOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptReOrder.Size = New System.Drawing.Size(186, 28)
		Me.OptReOrder.TabIndex = 40
		Me.OptReOrder.TabStop = True
		Me.OptReOrder.Text = "Show ReOrder Items only"
		Me.OptReOrder.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptSortSuppl)
		Me.Frame5.Controls.Add(Me.OptSortLocn)
		Me.Frame5.Controls.Add(Me.OptSortAvailable)
		Me.Frame5.Controls.Add(Me.OptSortSales)
		Me.Frame5.Controls.Add(Me.OptSortItem)
		Me.Frame5.Controls.Add(Me.OptSortGroup)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(39, 36)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(240, 235)
		Me.Frame5.TabIndex = 21
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Sort Options"
		'
		'OptSortSuppl
		'
		Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortSuppl.Location = New System.Drawing.Point(45, 195)
		Me.OptSortSuppl.Name = "OptSortSuppl"
		Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortSuppl.Size = New System.Drawing.Size(178, 28)
		Me.OptSortSuppl.TabIndex = 36
		Me.OptSortSuppl.TabStop = True
		Me.OptSortSuppl.Text = "Sort by Supplier"
		Me.OptSortSuppl.UseVisualStyleBackColor = False
		'
		'OptSortLocn
		'
		Me.OptSortLocn.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortLocn.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortLocn.Enabled = False
		Me.OptSortLocn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortLocn.Location = New System.Drawing.Point(45, 124)
		Me.OptSortLocn.Name = "OptSortLocn"
		Me.OptSortLocn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortLocn.Size = New System.Drawing.Size(152, 28)
		Me.OptSortLocn.TabIndex = 35
		Me.OptSortLocn.TabStop = True
		Me.OptSortLocn.Text = "Sort by Location"
		Me.OptSortLocn.UseVisualStyleBackColor = False
		'
		'OptSortAvailable
		'
		Me.OptSortAvailable.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortAvailable.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortAvailable.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortAvailable.Location = New System.Drawing.Point(45, 27)
		Me.OptSortAvailable.Name = "OptSortAvailable"
		Me.OptSortAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortAvailable.Size = New System.Drawing.Size(152, 28)
		Me.OptSortAvailable.TabIndex = 26
		Me.OptSortAvailable.TabStop = True
		Me.OptSortAvailable.Text = "Sort by Availability"
		Me.OptSortAvailable.UseVisualStyleBackColor = False
		'
		'OptSortSales
		'
		Me.OptSortSales.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortSales.Location = New System.Drawing.Point(45, 159)
		Me.OptSortSales.Name = "OptSortSales"
		Me.OptSortSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortSales.Size = New System.Drawing.Size(178, 28)
		Me.OptSortSales.TabIndex = 25
		Me.OptSortSales.TabStop = True
		Me.OptSortSales.Text = "Sort by Sales Value"
		Me.OptSortSales.UseVisualStyleBackColor = False
		'
		'OptSortItem
		'
		Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortItem.Location = New System.Drawing.Point(45, 59)
		Me.OptSortItem.Name = "OptSortItem"
		Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortItem.Size = New System.Drawing.Size(152, 28)
		Me.OptSortItem.TabIndex = 23
		Me.OptSortItem.TabStop = True
		Me.OptSortItem.Text = "Sort by Item"
		Me.OptSortItem.UseVisualStyleBackColor = False
		'
		'OptSortGroup
		'
		Me.OptSortGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortGroup.Location = New System.Drawing.Point(45, 92)
		Me.OptSortGroup.Name = "OptSortGroup"
		Me.OptSortGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortGroup.Size = New System.Drawing.Size(152, 28)
		Me.OptSortGroup.TabIndex = 22
		Me.OptSortGroup.TabStop = True
		Me.OptSortGroup.Text = "Sort by Group"
		Me.OptSortGroup.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(33, 574)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(857, 72)
		Me.Frame2.TabIndex = 0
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
		Me.Command1.TabIndex = 2
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(683, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 1
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'FilterINVALT
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(931, 672)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterINVALT"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = " Report Options"
		Me.Frame4.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.FrameSort.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptReOrder As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents OptLastCost As System.Windows.Forms.RadioButton
	Public WithEvents OptAvCost As System.Windows.Forms.RadioButton
	Public WithEvents OptStdCost As System.Windows.Forms.RadioButton
	Public WithEvents OptStock As System.Windows.Forms.RadioButton
	Public WithEvents ChkSales As System.Windows.Forms.CheckBox
#End Region 
End Class
