<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterITMWLY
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
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptOne As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptValue As System.Windows.Forms.RadioButton
	Public WithEvents OptQty As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents ChkSummGrp As System.Windows.Forms.CheckBox
	Public WithEvents ChkCustomer As System.Windows.Forms.CheckBox
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
	Public WithEvents OptSortGroup As System.Windows.Forms.RadioButton
	Public WithEvents Frame8 As System.Windows.Forms.GroupBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat1 As System.Windows.Forms.RadioButton
	Public WithEvents FrameSort As System.Windows.Forms.GroupBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents OptSelectNone As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.OptBoth = New System.Windows.Forms.RadioButton
		Me.OptOne = New System.Windows.Forms.RadioButton
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.OptValue = New System.Windows.Forms.RadioButton
		Me.OptQty = New System.Windows.Forms.RadioButton
		Me.Frame7 = New System.Windows.Forms.GroupBox
		Me.ChkVar = New System.Windows.Forms.CheckBox
		Me.ChkSummGrp = New System.Windows.Forms.CheckBox
		Me.ChkCustomer = New System.Windows.Forms.CheckBox
		Me.Frame8 = New System.Windows.Forms.GroupBox
		Me.OptSortItem = New System.Windows.Forms.RadioButton
		Me.OptSortGroup = New System.Windows.Forms.RadioButton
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
		Me.Frame3.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.FrameSort.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.Frame5)
		Me.Frame3.Controls.Add(Me.Frame4)
		Me.Frame3.Controls.Add(Me.Frame7)
		Me.Frame3.Controls.Add(Me.Frame8)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(45, 18)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(655, 312)
		Me.Frame3.TabIndex = 4
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Report Options"
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptBoth)
		Me.Frame5.Controls.Add(Me.OptOne)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(336, 26)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(284, 108)
		Me.Frame5.TabIndex = 29
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Format Options"
		Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
		Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBoth.Location = New System.Drawing.Point(45, 62)
		Me.OptBoth.Name = "OptBoth"
		Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBoth.Size = New System.Drawing.Size(236, 28)
		Me.OptBoth.TabIndex = 31
		Me.OptBoth.TabStop = True
		Me.OptBoth.Text = "Show Quantity, Value and Margin"
		Me.OptBoth.UseVisualStyleBackColor = False
		Me.OptOne.BackColor = System.Drawing.SystemColors.Control
		Me.OptOne.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptOne.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptOne.Location = New System.Drawing.Point(45, 27)
		Me.OptOne.Name = "OptOne"
		Me.OptOne.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptOne.Size = New System.Drawing.Size(195, 28)
		Me.OptOne.TabIndex = 30
		Me.OptOne.TabStop = True
		Me.OptOne.Text = "Show Quantity or Value"
		Me.OptOne.UseVisualStyleBackColor = False
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.OptValue)
		Me.Frame4.Controls.Add(Me.OptQty)
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(35, 151)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(275, 138)
		Me.Frame4.TabIndex = 25
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Data Values"
		Me.OptValue.BackColor = System.Drawing.SystemColors.Control
		Me.OptValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptValue.Location = New System.Drawing.Point(45, 27)
		Me.OptValue.Name = "OptValue"
		Me.OptValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptValue.Size = New System.Drawing.Size(143, 27)
		Me.OptValue.TabIndex = 27
		Me.OptValue.TabStop = True
		Me.OptValue.Text = "Show value sold"
		Me.OptValue.UseVisualStyleBackColor = False
		Me.OptQty.BackColor = System.Drawing.SystemColors.Control
		Me.OptQty.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptQty.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptQty.Location = New System.Drawing.Point(45, 62)
		Me.OptQty.Name = "OptQty"
		Me.OptQty.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptQty.Size = New System.Drawing.Size(187, 27)
		Me.OptQty.TabIndex = 26
		Me.OptQty.TabStop = True
		Me.OptQty.Text = "Show quantity sold"
		Me.OptQty.UseVisualStyleBackColor = False
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.ChkVar)
		Me.Frame7.Controls.Add(Me.ChkSummGrp)
		Me.Frame7.Controls.Add(Me.ChkCustomer)
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(336, 151)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(284, 138)
		Me.Frame7.TabIndex = 23
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Other Options"
		Me.ChkVar.BackColor = System.Drawing.SystemColors.Control
		Me.ChkVar.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkVar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkVar.Location = New System.Drawing.Point(49, 94)
		Me.ChkVar.Name = "ChkVar"
		Me.ChkVar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkVar.Size = New System.Drawing.Size(205, 28)
		Me.ChkVar.TabIndex = 34
		Me.ChkVar.Text = "Show Variance"
		Me.ChkVar.UseVisualStyleBackColor = False
		Me.ChkSummGrp.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSummGrp.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSummGrp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSummGrp.Location = New System.Drawing.Point(49, 60)
		Me.ChkSummGrp.Name = "ChkSummGrp"
		Me.ChkSummGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSummGrp.Size = New System.Drawing.Size(205, 28)
		Me.ChkSummGrp.TabIndex = 33
		Me.ChkSummGrp.Text = "Summarise Groups"
		Me.ChkSummGrp.UseVisualStyleBackColor = False
		Me.ChkCustomer.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCustomer.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCustomer.Location = New System.Drawing.Point(49, 26)
		Me.ChkCustomer.Name = "ChkCustomer"
		Me.ChkCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCustomer.Size = New System.Drawing.Size(222, 28)
		Me.ChkCustomer.TabIndex = 28
		Me.ChkCustomer.Text = "Report by Customer"
		Me.ChkCustomer.UseVisualStyleBackColor = False
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.OptSortItem)
		Me.Frame8.Controls.Add(Me.OptSortGroup)
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(36, 27)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame8.Size = New System.Drawing.Size(275, 108)
		Me.Frame8.TabIndex = 19
		Me.Frame8.TabStop = False
		Me.Frame8.Text = "Sorting"
		Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortItem.Location = New System.Drawing.Point(45, 26)
		Me.OptSortItem.Name = "OptSortItem"
		Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortItem.Size = New System.Drawing.Size(152, 28)
		Me.OptSortItem.TabIndex = 21
		Me.OptSortItem.TabStop = True
		Me.OptSortItem.Text = "Sort by Item"
		Me.OptSortItem.UseVisualStyleBackColor = False
		Me.OptSortGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortGroup.Location = New System.Drawing.Point(45, 62)
		Me.OptSortGroup.Name = "OptSortGroup"
		Me.OptSortGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortGroup.Size = New System.Drawing.Size(152, 28)
		Me.OptSortGroup.TabIndex = 20
		Me.OptSortGroup.TabStop = True
		Me.OptSortGroup.Text = "Sort by Item Group"
		Me.OptSortGroup.UseVisualStyleBackColor = False
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(45, 591)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(655, 72)
		Me.Frame2.TabIndex = 1
		Me.Frame2.TabStop = False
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
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(477, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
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
		Me.Frame1.Location = New System.Drawing.Point(45, 349)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(655, 231)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Item Group options"
		Me.FrameSort.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSort.Controls.Add(Me.OptSortNone)
		Me.FrameSort.Controls.Add(Me.OptSortCat3)
		Me.FrameSort.Controls.Add(Me.OptSortCat2)
		Me.FrameSort.Controls.Add(Me.OptSortCat1)
		Me.FrameSort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSort.Location = New System.Drawing.Point(497, 32)
		Me.FrameSort.Name = "FrameSort"
		Me.FrameSort.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSort.Size = New System.Drawing.Size(69, 178)
		Me.FrameSort.TabIndex = 15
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
		Me.CmbList3.Location = New System.Drawing.Point(258, 138)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(214, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 11
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(258, 102)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(214, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 10
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(258, 67)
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
		Me.Frame6.Location = New System.Drawing.Point(179, 32)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(64, 178)
		Me.Frame6.TabIndex = 5
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Select"
		Me.OptSelectNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSelectNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectNone.Location = New System.Drawing.Point(24, 142)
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
		Me.LblList1.Location = New System.Drawing.Point(18, 71)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(142, 22)
		Me.LblList1.TabIndex = 14
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(18, 110)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(142, 20)
		Me.LblList2.TabIndex = 13
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(18, 146)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(142, 18)
		Me.LblList3.TabIndex = 12
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(747, 691)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterITMWLY"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Report Options"
		Me.Frame3.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame8.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.FrameSort.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents OptSortNone As System.Windows.Forms.RadioButton
	Public WithEvents ChkVar As System.Windows.Forms.CheckBox
#End Region 
End Class
