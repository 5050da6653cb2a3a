<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVVAL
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.FrameSort = New System.Windows.Forms.GroupBox
		Me.OptSortNone = New System.Windows.Forms.RadioButton
		Me.OptSortCat3 = New System.Windows.Forms.RadioButton
		Me.OptSortCat2 = New System.Windows.Forms.RadioButton
		Me.OptSortCat1 = New System.Windows.Forms.RadioButton
		Me.CmbList3 = New System.Windows.Forms.ComboBox
		Me.CmbList2 = New System.Windows.Forms.ComboBox
		Me.CmbList1 = New System.Windows.Forms.ComboBox
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.OptSelectNone = New System.Windows.Forms.RadioButton
		Me.Opt1 = New System.Windows.Forms.RadioButton
		Me.Opt2 = New System.Windows.Forms.RadioButton
		Me.Opt3 = New System.Windows.Forms.RadioButton
		Me.LblList1 = New System.Windows.Forms.Label
		Me.LblList2 = New System.Windows.Forms.Label
		Me.LblList3 = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.OptSortSupplier = New System.Windows.Forms.RadioButton
		Me.OptSortMargin = New System.Windows.Forms.RadioButton
		Me.OptSortGroup = New System.Windows.Forms.RadioButton
		Me.OptSortItem = New System.Windows.Forms.RadioButton
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.OptStdCost = New System.Windows.Forms.RadioButton
		Me.OptLastCost = New System.Windows.Forms.RadioButton
		Me.OptAvCost = New System.Windows.Forms.RadioButton
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.ChkSupplier = New System.Windows.Forms.CheckBox
		Me.ChkZero = New System.Windows.Forms.CheckBox
		Me.ChkPrice = New System.Windows.Forms.CheckBox
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.FrameSort.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(45, 449)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(777, 72)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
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
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(602, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 1
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.FrameSort)
		Me.Frame1.Controls.Add(Me.CmbList3)
		Me.Frame1.Controls.Add(Me.CmbList2)
		Me.Frame1.Controls.Add(Me.CmbList1)
		Me.Frame1.Controls.Add(Me.Frame6)
		Me.Frame1.Controls.Add(Me.LblList1)
		Me.Frame1.Controls.Add(Me.LblList2)
		Me.Frame1.Controls.Add(Me.LblList3)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(45, 200)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(777, 231)
		Me.Frame1.TabIndex = 35
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Group options"
		Me.FrameSort.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSort.Controls.Add(Me.OptSortNone)
		Me.FrameSort.Controls.Add(Me.OptSortCat3)
		Me.FrameSort.Controls.Add(Me.OptSortCat2)
		Me.FrameSort.Controls.Add(Me.OptSortCat1)
		Me.FrameSort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSort.Location = New System.Drawing.Point(514, 30)
		Me.FrameSort.Name = "FrameSort"
		Me.FrameSort.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSort.Size = New System.Drawing.Size(69, 178)
		Me.FrameSort.TabIndex = 16
		Me.FrameSort.TabStop = False
		Me.FrameSort.Text = "Sort by"
		Me.OptSortNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortNone.Location = New System.Drawing.Point(26, 142)
		Me.OptSortNone.Name = "OptSortNone"
		Me.OptSortNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortNone.Size = New System.Drawing.Size(19, 28)
		Me.OptSortNone.TabIndex = 19
		Me.OptSortNone.TabStop = True
		Me.OptSortNone.UseVisualStyleBackColor = False
		Me.OptSortCat3.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat3.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat3.Location = New System.Drawing.Point(26, 104)
		Me.OptSortCat3.Name = "OptSortCat3"
		Me.OptSortCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat3.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat3.TabIndex = 18
		Me.OptSortCat3.TabStop = True
		Me.OptSortCat3.UseVisualStyleBackColor = False
		Me.OptSortCat2.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat2.Location = New System.Drawing.Point(26, 70)
		Me.OptSortCat2.Name = "OptSortCat2"
		Me.OptSortCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat2.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat2.TabIndex = 17
		Me.OptSortCat2.TabStop = True
		Me.OptSortCat2.UseVisualStyleBackColor = False
		Me.OptSortCat1.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat1.Location = New System.Drawing.Point(26, 33)
		Me.OptSortCat1.Name = "OptSortCat1"
		Me.OptSortCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat1.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat1.TabIndex = 16
		Me.OptSortCat1.TabStop = True
		Me.OptSortCat1.UseVisualStyleBackColor = False
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(279, 136)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(214, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 11
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(279, 100)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(214, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 10
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(279, 65)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(214, 23)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 9
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.OptSelectNone)
		Me.Frame6.Controls.Add(Me.Opt1)
		Me.Frame6.Controls.Add(Me.Opt2)
		Me.Frame6.Controls.Add(Me.Opt3)
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(200, 30)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(61, 178)
		Me.Frame6.TabIndex = 5
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Select"
		Me.OptSelectNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSelectNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectNone.Location = New System.Drawing.Point(24, 139)
		Me.OptSelectNone.Name = "OptSelectNone"
		Me.OptSelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectNone.Size = New System.Drawing.Size(19, 28)
		Me.OptSelectNone.TabIndex = 22
		Me.OptSelectNone.TabStop = True
		Me.OptSelectNone.UseVisualStyleBackColor = False
		Me.Opt1.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1.Location = New System.Drawing.Point(24, 33)
		Me.Opt1.Name = "Opt1"
		Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1.Size = New System.Drawing.Size(19, 28)
		Me.Opt1.TabIndex = 8
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(24, 70)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(19, 28)
		Me.Opt2.TabIndex = 7
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
		Me.Opt3.BackColor = System.Drawing.SystemColors.Control
		Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt3.Location = New System.Drawing.Point(24, 104)
		Me.Opt3.Name = "Opt3"
		Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt3.Size = New System.Drawing.Size(19, 28)
		Me.Opt3.TabIndex = 6
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(32, 63)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(151, 21)
		Me.LblList1.TabIndex = 14
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(35, 100)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(148, 23)
		Me.LblList2.TabIndex = 13
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(35, 134)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(148, 25)
		Me.LblList3.TabIndex = 12
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(Me.OptSortSupplier)
		Me.GroupBox1.Controls.Add(Me.OptSortMargin)
		Me.GroupBox1.Controls.Add(Me.OptSortGroup)
		Me.GroupBox1.Controls.Add(Me.OptSortItem)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(324, 18)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(225, 163)
		Me.GroupBox1.TabIndex = 36
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Sort Options"
		Me.OptSortSupplier.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortSupplier.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortSupplier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortSupplier.Location = New System.Drawing.Point(50, 119)
		Me.OptSortSupplier.Name = "OptSortSupplier"
		Me.OptSortSupplier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortSupplier.Size = New System.Drawing.Size(113, 28)
		Me.OptSortSupplier.TabIndex = 9
		Me.OptSortSupplier.TabStop = True
		Me.OptSortSupplier.Text = "Sort by Supplier"
		Me.OptSortSupplier.UseVisualStyleBackColor = False
		Me.OptSortMargin.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortMargin.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortMargin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortMargin.Location = New System.Drawing.Point(50, 57)
		Me.OptSortMargin.Name = "OptSortMargin"
		Me.OptSortMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortMargin.Size = New System.Drawing.Size(152, 28)
		Me.OptSortMargin.TabIndex = 8
		Me.OptSortMargin.TabStop = True
		Me.OptSortMargin.Text = "Sort by Margin"
		Me.OptSortMargin.UseVisualStyleBackColor = False
		Me.OptSortGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortGroup.Location = New System.Drawing.Point(50, 88)
		Me.OptSortGroup.Name = "OptSortGroup"
		Me.OptSortGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortGroup.Size = New System.Drawing.Size(152, 28)
		Me.OptSortGroup.TabIndex = 7
		Me.OptSortGroup.TabStop = True
		Me.OptSortGroup.Text = "Sort by Item Group"
		Me.OptSortGroup.UseVisualStyleBackColor = False
		Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortItem.Location = New System.Drawing.Point(50, 27)
		Me.OptSortItem.Name = "OptSortItem"
		Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortItem.Size = New System.Drawing.Size(152, 28)
		Me.OptSortItem.TabIndex = 6
		Me.OptSortItem.TabStop = True
		Me.OptSortItem.Text = "Sort by Item"
		Me.OptSortItem.UseVisualStyleBackColor = False
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptStdCost)
		Me.Frame5.Controls.Add(Me.OptLastCost)
		Me.Frame5.Controls.Add(Me.OptAvCost)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(45, 18)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(225, 163)
		Me.Frame5.TabIndex = 3
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Cost / Price Options"
		Me.OptStdCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptStdCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStdCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStdCost.Location = New System.Drawing.Point(50, 88)
		Me.OptStdCost.Name = "OptStdCost"
		Me.OptStdCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStdCost.Size = New System.Drawing.Size(152, 28)
		Me.OptStdCost.TabIndex = 8
		Me.OptStdCost.TabStop = True
		Me.OptStdCost.Text = "Use Standard Cost"
		Me.OptStdCost.UseVisualStyleBackColor = False
		Me.OptLastCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptLastCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLastCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLastCost.Location = New System.Drawing.Point(50, 57)
		Me.OptLastCost.Name = "OptLastCost"
		Me.OptLastCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLastCost.Size = New System.Drawing.Size(152, 28)
		Me.OptLastCost.TabIndex = 7
		Me.OptLastCost.TabStop = True
		Me.OptLastCost.Text = "Use Last Cost"
		Me.OptLastCost.UseVisualStyleBackColor = False
		Me.OptAvCost.BackColor = System.Drawing.SystemColors.Control
		Me.OptAvCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAvCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAvCost.Location = New System.Drawing.Point(50, 27)
		Me.OptAvCost.Name = "OptAvCost"
		Me.OptAvCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAvCost.Size = New System.Drawing.Size(152, 28)
		Me.OptAvCost.TabIndex = 6
		Me.OptAvCost.TabStop = True
		Me.OptAvCost.Text = "Use Average Cost"
		Me.OptAvCost.UseVisualStyleBackColor = False
		Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox2.Controls.Add(Me.ChkPrice)
		Me.GroupBox2.Controls.Add(Me.ChkZero)
		Me.GroupBox2.Controls.Add(Me.ChkSupplier)
		Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox2.Location = New System.Drawing.Point(597, 18)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox2.Size = New System.Drawing.Size(225, 163)
		Me.GroupBox2.TabIndex = 37
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Cost / Price Options"
		Me.ChkSupplier.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSupplier.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSupplier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSupplier.Location = New System.Drawing.Point(50, 63)
		Me.ChkSupplier.Name = "ChkSupplier"
		Me.ChkSupplier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSupplier.Size = New System.Drawing.Size(125, 19)
		Me.ChkSupplier.TabIndex = 27
		Me.ChkSupplier.Text = "Include Supplier"
		Me.ChkSupplier.UseVisualStyleBackColor = False
		Me.ChkZero.BackColor = System.Drawing.SystemColors.Control
		Me.ChkZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkZero.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkZero.Location = New System.Drawing.Point(50, 94)
		Me.ChkZero.Name = "ChkZero"
		Me.ChkZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkZero.Size = New System.Drawing.Size(164, 19)
		Me.ChkZero.TabIndex = 28
		Me.ChkZero.Text = "Include Zero Stock Items"
		Me.ChkZero.UseVisualStyleBackColor = False
		Me.ChkPrice.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPrice.Location = New System.Drawing.Point(50, 33)
		Me.ChkPrice.Name = "ChkPrice"
		Me.ChkPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPrice.Size = New System.Drawing.Size(164, 19)
		Me.ChkPrice.TabIndex = 29
		Me.ChkPrice.Text = "Include Current Price"
		Me.ChkPrice.UseVisualStyleBackColor = False
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(860, 543)
		Me.ControlBox = False
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterINVVAL"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = " Report Options"
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.FrameSort.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents OptSelectNone As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents FrameSort As System.Windows.Forms.GroupBox
	Public WithEvents OptSortNone As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat1 As System.Windows.Forms.RadioButton
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortGroup As System.Windows.Forms.RadioButton
	Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
	Public WithEvents OptSortMargin As System.Windows.Forms.RadioButton
	Public WithEvents OptSortSupplier As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptStdCost As System.Windows.Forms.RadioButton
	Public WithEvents OptLastCost As System.Windows.Forms.RadioButton
	Public WithEvents OptAvCost As System.Windows.Forms.RadioButton
	Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkPrice As System.Windows.Forms.CheckBox
	Public WithEvents ChkZero As System.Windows.Forms.CheckBox
	Public WithEvents ChkSupplier As System.Windows.Forms.CheckBox
#End Region 
End Class
