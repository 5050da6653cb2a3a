<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterINVAVL
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptShowNone As System.Windows.Forms.RadioButton
	Public WithEvents OptShowCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptShowCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptShowCat1 As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents OptSelectNone As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents ChkBothOrders As System.Windows.Forms.CheckBox
	Public WithEvents Frame8 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortUnits As System.Windows.Forms.RadioButton
	Public WithEvents OptSortAvailable As System.Windows.Forms.RadioButton
	Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
	Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
	Public WithEvents OptSortGroup As System.Windows.Forms.RadioButton
	Public WithEvents ChkSupplItem As System.Windows.Forms.CheckBox
	Public WithEvents ChkUnitCost As System.Windows.Forms.CheckBox
	Public WithEvents FrameSort As System.Windows.Forms.GroupBox
	Public WithEvents OptSortNone As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat1 As System.Windows.Forms.RadioButton
	Public WithEvents OptNegative As System.Windows.Forms.RadioButton
	Public WithEvents OptOrders As System.Windows.Forms.RadioButton
	Public WithEvents OptSales As System.Windows.Forms.RadioButton
	Public WithEvents ChkBuilt As System.Windows.Forms.CheckBox
	Public WithEvents OptBelow As System.Windows.Forms.RadioButton
	Public WithEvents LblNote As System.Windows.Forms.Label
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptOrder As System.Windows.Forms.RadioButton
	Public WithEvents OptForm As System.Windows.Forms.RadioButton
	Public WithEvents OptStandard As System.Windows.Forms.RadioButton
	Public WithEvents ChkZero As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewPageGroup As System.Windows.Forms.CheckBox
	Public WithEvents CmbMths As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterINVAVL))
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.FrameSort = New System.Windows.Forms.GroupBox()
		Me.OptSortNone = New System.Windows.Forms.RadioButton()
		Me.OptSortCat3 = New System.Windows.Forms.RadioButton()
		Me.OptSortCat2 = New System.Windows.Forms.RadioButton()
		Me.OptSortCat1 = New System.Windows.Forms.RadioButton()
		Me.CmbList3 = New System.Windows.Forms.ComboBox()
		Me.CmbList2 = New System.Windows.Forms.ComboBox()
		Me.CmbList1 = New System.Windows.Forms.ComboBox()
		Me.Frame5 = New System.Windows.Forms.GroupBox()
		Me.OptShowNone = New System.Windows.Forms.RadioButton()
		Me.OptShowCat3 = New System.Windows.Forms.RadioButton()
		Me.OptShowCat2 = New System.Windows.Forms.RadioButton()
		Me.OptShowCat1 = New System.Windows.Forms.RadioButton()
		Me.Frame6 = New System.Windows.Forms.GroupBox()
		Me.OptSelectNone = New System.Windows.Forms.RadioButton()
		Me.Opt1 = New System.Windows.Forms.RadioButton()
		Me.Opt2 = New System.Windows.Forms.RadioButton()
		Me.Opt3 = New System.Windows.Forms.RadioButton()
		Me.LblList1 = New System.Windows.Forms.Label()
		Me.LblList2 = New System.Windows.Forms.Label()
		Me.LblList3 = New System.Windows.Forms.Label()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.LblNote = New System.Windows.Forms.Label()
		Me.Frame7 = New System.Windows.Forms.GroupBox()
		Me.OptBelow = New System.Windows.Forms.RadioButton()
		Me.ChkBuilt = New System.Windows.Forms.CheckBox()
		Me.OptNegative = New System.Windows.Forms.RadioButton()
		Me.OptOrders = New System.Windows.Forms.RadioButton()
		Me.OptSales = New System.Windows.Forms.RadioButton()
		Me.ChkSupplItem = New System.Windows.Forms.CheckBox()
		Me.ChkUnitCost = New System.Windows.Forms.CheckBox()
		Me.ChkBothOrders = New System.Windows.Forms.CheckBox()
		Me.Frame8 = New System.Windows.Forms.GroupBox()
		Me.OptSortUnits = New System.Windows.Forms.RadioButton()
		Me.OptSortAvailable = New System.Windows.Forms.RadioButton()
		Me.OptSortItem = New System.Windows.Forms.RadioButton()
		Me.OptSortSuppl = New System.Windows.Forms.RadioButton()
		Me.OptSortGroup = New System.Windows.Forms.RadioButton()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.OptOrder = New System.Windows.Forms.RadioButton()
		Me.OptForm = New System.Windows.Forms.RadioButton()
		Me.OptStandard = New System.Windows.Forms.RadioButton()
		Me.ChkZero = New System.Windows.Forms.CheckBox()
		Me.ChkNewPageGroup = New System.Windows.Forms.CheckBox()
		Me.CmbMths = New System.Windows.Forms.ComboBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Frame1.SuspendLayout()
		Me.FrameSort.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.ChkNewPageGroup)
		Me.Frame1.Controls.Add(Me.FrameSort)
		Me.Frame1.Controls.Add(Me.CmbList3)
		Me.Frame1.Controls.Add(Me.CmbList2)
		Me.Frame1.Controls.Add(Me.CmbList1)
		Me.Frame1.Controls.Add(Me.Frame5)
		Me.Frame1.Controls.Add(Me.Frame6)
		Me.Frame1.Controls.Add(Me.LblList1)
		Me.Frame1.Controls.Add(Me.LblList2)
		Me.Frame1.Controls.Add(Me.LblList3)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(54, 304)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(652, 231)
		Me.Frame1.TabIndex = 27
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Item Group Options"
		'
		'FrameSort
		'
		Me.FrameSort.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSort.Controls.Add(Me.OptSortNone)
		Me.FrameSort.Controls.Add(Me.OptSortCat3)
		Me.FrameSort.Controls.Add(Me.OptSortCat2)
		Me.FrameSort.Controls.Add(Me.OptSortCat1)
		Me.FrameSort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSort.Location = New System.Drawing.Point(477, 31)
		Me.FrameSort.Name = "FrameSort"
		Me.FrameSort.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSort.Size = New System.Drawing.Size(67, 178)
		Me.FrameSort.TabIndex = 19
		Me.FrameSort.TabStop = False
		Me.FrameSort.Text = "Sort by"
		'
		'OptSortNone
		'
		Me.OptSortNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortNone.Enabled = False
		Me.OptSortNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortNone.Location = New System.Drawing.Point(21, 141)
		Me.OptSortNone.Name = "OptSortNone"
		Me.OptSortNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortNone.Size = New System.Drawing.Size(19, 28)
		Me.OptSortNone.TabIndex = 19
		Me.OptSortNone.TabStop = True
		Me.OptSortNone.UseVisualStyleBackColor = False
		'
		'OptSortCat3
		'
		Me.OptSortCat3.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat3.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat3.Enabled = False
		Me.OptSortCat3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat3.Location = New System.Drawing.Point(21, 107)
		Me.OptSortCat3.Name = "OptSortCat3"
		Me.OptSortCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat3.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat3.TabIndex = 18
		Me.OptSortCat3.TabStop = True
		Me.OptSortCat3.UseVisualStyleBackColor = False
		'
		'OptSortCat2
		'
		Me.OptSortCat2.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat2.Enabled = False
		Me.OptSortCat2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat2.Location = New System.Drawing.Point(21, 73)
		Me.OptSortCat2.Name = "OptSortCat2"
		Me.OptSortCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat2.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat2.TabIndex = 17
		Me.OptSortCat2.TabStop = True
		Me.OptSortCat2.UseVisualStyleBackColor = False
		'
		'OptSortCat1
		'
		Me.OptSortCat1.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCat1.Enabled = False
		Me.OptSortCat1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCat1.Location = New System.Drawing.Point(21, 38)
		Me.OptSortCat1.Name = "OptSortCat1"
		Me.OptSortCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCat1.Size = New System.Drawing.Size(19, 28)
		Me.OptSortCat1.TabIndex = 16
		Me.OptSortCat1.TabStop = True
		Me.OptSortCat1.UseVisualStyleBackColor = False
		'
		'CmbList3
		'
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(270, 137)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(178, 23)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 15
		'
		'CmbList2
		'
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(270, 101)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(178, 23)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 14
		'
		'CmbList1
		'
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(270, 66)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(178, 23)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 13
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptShowNone)
		Me.Frame5.Controls.Add(Me.OptShowCat3)
		Me.Frame5.Controls.Add(Me.OptShowCat2)
		Me.Frame5.Controls.Add(Me.OptShowCat1)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(566, 31)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(56, 178)
		Me.Frame5.TabIndex = 9
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Show"
		'
		'OptShowNone
		'
		Me.OptShowNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptShowNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptShowNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptShowNone.Location = New System.Drawing.Point(21, 141)
		Me.OptShowNone.Name = "OptShowNone"
		Me.OptShowNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptShowNone.Size = New System.Drawing.Size(19, 28)
		Me.OptShowNone.TabIndex = 32
		Me.OptShowNone.TabStop = True
		Me.OptShowNone.UseVisualStyleBackColor = False
		'
		'OptShowCat3
		'
		Me.OptShowCat3.BackColor = System.Drawing.SystemColors.Control
		Me.OptShowCat3.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptShowCat3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptShowCat3.Location = New System.Drawing.Point(21, 107)
		Me.OptShowCat3.Name = "OptShowCat3"
		Me.OptShowCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptShowCat3.Size = New System.Drawing.Size(19, 28)
		Me.OptShowCat3.TabIndex = 12
		Me.OptShowCat3.TabStop = True
		Me.OptShowCat3.UseVisualStyleBackColor = False
		'
		'OptShowCat2
		'
		Me.OptShowCat2.BackColor = System.Drawing.SystemColors.Control
		Me.OptShowCat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptShowCat2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptShowCat2.Location = New System.Drawing.Point(21, 72)
		Me.OptShowCat2.Name = "OptShowCat2"
		Me.OptShowCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptShowCat2.Size = New System.Drawing.Size(19, 28)
		Me.OptShowCat2.TabIndex = 11
		Me.OptShowCat2.TabStop = True
		Me.OptShowCat2.UseVisualStyleBackColor = False
		'
		'OptShowCat1
		'
		Me.OptShowCat1.BackColor = System.Drawing.SystemColors.Control
		Me.OptShowCat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptShowCat1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptShowCat1.Location = New System.Drawing.Point(21, 38)
		Me.OptShowCat1.Name = "OptShowCat1"
		Me.OptShowCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptShowCat1.Size = New System.Drawing.Size(19, 28)
		Me.OptShowCat1.TabIndex = 10
		Me.OptShowCat1.TabStop = True
		Me.OptShowCat1.UseVisualStyleBackColor = False
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.OptSelectNone)
		Me.Frame6.Controls.Add(Me.Opt1)
		Me.Frame6.Controls.Add(Me.Opt2)
		Me.Frame6.Controls.Add(Me.Opt3)
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(182, 31)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(71, 178)
		Me.Frame6.TabIndex = 5
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Select"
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
		Me.OptSelectNone.TabIndex = 31
		Me.OptSelectNone.TabStop = True
		Me.OptSelectNone.UseVisualStyleBackColor = False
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
		Me.Opt1.TabIndex = 8
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		'
		'Opt2
		'
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(21, 70)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(19, 28)
		Me.Opt2.TabIndex = 7
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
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
		Me.Opt3.TabIndex = 6
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		'
		'LblList1
		'
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(18, 70)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(142, 19)
		Me.LblList1.TabIndex = 18
		'
		'LblList2
		'
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(18, 105)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(142, 19)
		Me.LblList2.TabIndex = 17
		'
		'LblList3
		'
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(18, 139)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(142, 19)
		Me.LblList3.TabIndex = 16
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(54, 552)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(876, 72)
		Me.Frame2.TabIndex = 28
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
		Me.Exit_Renamed.Location = New System.Drawing.Point(684, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.LblNote)
		Me.Frame3.Controls.Add(Me.Frame7)
		Me.Frame3.Controls.Add(Me.Frame8)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(54, 21)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(876, 271)
		Me.Frame3.TabIndex = 29
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Report Options"
		'
		'LblNote
		'
		Me.LblNote.BackColor = System.Drawing.SystemColors.Control
		Me.LblNote.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblNote.ForeColor = System.Drawing.Color.Blue
		Me.LblNote.Location = New System.Drawing.Point(110, 244)
		Me.LblNote.Name = "LblNote"
		Me.LblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblNote.Size = New System.Drawing.Size(633, 19)
		Me.LblNote.TabIndex = 43
		Me.LblNote.Text = "Note:  If you want to create a Purchse Order, or an Order Form,  please Sort by S" &
	"upplier, and select ONE Supplier"
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.Label1)
		Me.Frame7.Controls.Add(Me.CmbMths)
		Me.Frame7.Controls.Add(Me.OptBelow)
		Me.Frame7.Controls.Add(Me.ChkBuilt)
		Me.Frame7.Controls.Add(Me.OptNegative)
		Me.Frame7.Controls.Add(Me.OptOrders)
		Me.Frame7.Controls.Add(Me.OptSales)
		Me.Frame7.Controls.Add(Me.ChkSupplItem)
		Me.Frame7.Controls.Add(Me.ChkUnitCost)
		Me.Frame7.Controls.Add(Me.ChkBothOrders)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(280, 23)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(569, 214)
		Me.Frame7.TabIndex = 27
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Printing"
		'
		'OptBelow
		'
		Me.OptBelow.BackColor = System.Drawing.SystemColors.Control
		Me.OptBelow.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptBelow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptBelow.Location = New System.Drawing.Point(251, 96)
		Me.OptBelow.Name = "OptBelow"
		Me.OptBelow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptBelow.Size = New System.Drawing.Size(213, 28)
		Me.OptBelow.TabIndex = 47
		Me.OptBelow.TabStop = True
		Me.OptBelow.Text = "Show Items Below ReOrder Level"
		Me.OptBelow.UseVisualStyleBackColor = False
		'
		'ChkBuilt
		'
		Me.ChkBuilt.BackColor = System.Drawing.SystemColors.Control
		Me.ChkBuilt.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkBuilt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkBuilt.Location = New System.Drawing.Point(27, 133)
		Me.ChkBuilt.Name = "ChkBuilt"
		Me.ChkBuilt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkBuilt.Size = New System.Drawing.Size(187, 28)
		Me.ChkBuilt.TabIndex = 46
		Me.ChkBuilt.Text = "Include Built Items"
		Me.ChkBuilt.UseVisualStyleBackColor = False
		'
		'OptNegative
		'
		Me.OptNegative.BackColor = System.Drawing.SystemColors.Control
		Me.OptNegative.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptNegative.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptNegative.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptNegative.Location = New System.Drawing.Point(251, 132)
		Me.OptNegative.Name = "OptNegative"
		Me.OptNegative.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptNegative.Size = New System.Drawing.Size(197, 28)
		Me.OptNegative.TabIndex = 45
		Me.OptNegative.TabStop = True
		Me.OptNegative.Text = "Show Negative Stock only"
		Me.OptNegative.UseVisualStyleBackColor = False
		'
		'OptOrders
		'
		Me.OptOrders.BackColor = System.Drawing.SystemColors.Control
		Me.OptOrders.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptOrders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptOrders.Location = New System.Drawing.Point(251, 62)
		Me.OptOrders.Name = "OptOrders"
		Me.OptOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptOrders.Size = New System.Drawing.Size(197, 28)
		Me.OptOrders.TabIndex = 44
		Me.OptOrders.TabStop = True
		Me.OptOrders.Text = "Show Items with Orders only"
		Me.OptOrders.UseVisualStyleBackColor = False
		'
		'OptSales
		'
		Me.OptSales.BackColor = System.Drawing.SystemColors.Control
		Me.OptSales.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSales.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSales.Location = New System.Drawing.Point(251, 27)
		Me.OptSales.Name = "OptSales"
		Me.OptSales.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSales.Size = New System.Drawing.Size(197, 28)
		Me.OptSales.TabIndex = 43
		Me.OptSales.TabStop = True
		Me.OptSales.Text = "Show all Sales and Orders"
		Me.OptSales.UseVisualStyleBackColor = False
		'
		'ChkSupplItem
		'
		Me.ChkSupplItem.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSupplItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSupplItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSupplItem.Location = New System.Drawing.Point(27, 99)
		Me.ChkSupplItem.Name = "ChkSupplItem"
		Me.ChkSupplItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSupplItem.Size = New System.Drawing.Size(187, 28)
		Me.ChkSupplItem.TabIndex = 40
		Me.ChkSupplItem.Text = "Show Supplier Item Number"
		Me.ChkSupplItem.UseVisualStyleBackColor = False
		'
		'ChkUnitCost
		'
		Me.ChkUnitCost.BackColor = System.Drawing.SystemColors.Control
		Me.ChkUnitCost.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkUnitCost.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkUnitCost.Location = New System.Drawing.Point(27, 63)
		Me.ChkUnitCost.Name = "ChkUnitCost"
		Me.ChkUnitCost.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkUnitCost.Size = New System.Drawing.Size(187, 28)
		Me.ChkUnitCost.TabIndex = 39
		Me.ChkUnitCost.Text = "Show Last Unit Cost"
		Me.ChkUnitCost.UseVisualStyleBackColor = False
		'
		'ChkBothOrders
		'
		Me.ChkBothOrders.BackColor = System.Drawing.SystemColors.Control
		Me.ChkBothOrders.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkBothOrders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkBothOrders.Location = New System.Drawing.Point(27, 28)
		Me.ChkBothOrders.Name = "ChkBothOrders"
		Me.ChkBothOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkBothOrders.Size = New System.Drawing.Size(187, 28)
		Me.ChkBothOrders.TabIndex = 37
		Me.ChkBothOrders.Text = "Show Orders separately"
		Me.ChkBothOrders.UseVisualStyleBackColor = False
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.OptSortUnits)
		Me.Frame8.Controls.Add(Me.OptSortAvailable)
		Me.Frame8.Controls.Add(Me.OptSortItem)
		Me.Frame8.Controls.Add(Me.OptSortSuppl)
		Me.Frame8.Controls.Add(Me.OptSortGroup)
		Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(41, 23)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame8.Size = New System.Drawing.Size(212, 214)
		Me.Frame8.TabIndex = 26
		Me.Frame8.TabStop = False
		Me.Frame8.Text = "Sorting"
		'
		'OptSortUnits
		'
		Me.OptSortUnits.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortUnits.Location = New System.Drawing.Point(33, 168)
		Me.OptSortUnits.Name = "OptSortUnits"
		Me.OptSortUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortUnits.Size = New System.Drawing.Size(152, 28)
		Me.OptSortUnits.TabIndex = 39
		Me.OptSortUnits.TabStop = True
		Me.OptSortUnits.Text = "Sort by Units Sold"
		Me.OptSortUnits.UseVisualStyleBackColor = False
		'
		'OptSortAvailable
		'
		Me.OptSortAvailable.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortAvailable.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortAvailable.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortAvailable.Location = New System.Drawing.Point(33, 27)
		Me.OptSortAvailable.Name = "OptSortAvailable"
		Me.OptSortAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortAvailable.Size = New System.Drawing.Size(152, 28)
		Me.OptSortAvailable.TabIndex = 30
		Me.OptSortAvailable.TabStop = True
		Me.OptSortAvailable.Text = "Sort by Availability"
		Me.OptSortAvailable.UseVisualStyleBackColor = False
		'
		'OptSortItem
		'
		Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortItem.Location = New System.Drawing.Point(33, 62)
		Me.OptSortItem.Name = "OptSortItem"
		Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortItem.Size = New System.Drawing.Size(152, 28)
		Me.OptSortItem.TabIndex = 29
		Me.OptSortItem.TabStop = True
		Me.OptSortItem.Text = "Sort by Item"
		Me.OptSortItem.UseVisualStyleBackColor = False
		'
		'OptSortSuppl
		'
		Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortSuppl.Location = New System.Drawing.Point(33, 133)
		Me.OptSortSuppl.Name = "OptSortSuppl"
		Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortSuppl.Size = New System.Drawing.Size(152, 28)
		Me.OptSortSuppl.TabIndex = 28
		Me.OptSortSuppl.TabStop = True
		Me.OptSortSuppl.Text = "Sort by Supplier"
		Me.OptSortSuppl.UseVisualStyleBackColor = False
		'
		'OptSortGroup
		'
		Me.OptSortGroup.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortGroup.Location = New System.Drawing.Point(33, 98)
		Me.OptSortGroup.Name = "OptSortGroup"
		Me.OptSortGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortGroup.Size = New System.Drawing.Size(152, 28)
		Me.OptSortGroup.TabIndex = 27
		Me.OptSortGroup.TabStop = True
		Me.OptSortGroup.Text = "Sort by Item Group"
		Me.OptSortGroup.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(Me.OptOrder)
		Me.GroupBox1.Controls.Add(Me.OptForm)
		Me.GroupBox1.Controls.Add(Me.OptStandard)
		Me.GroupBox1.Controls.Add(Me.ChkZero)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(738, 304)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(192, 231)
		Me.GroupBox1.TabIndex = 30
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Output Options"
		'
		'OptOrder
		'
		Me.OptOrder.BackColor = System.Drawing.SystemColors.Control
		Me.OptOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptOrder.Location = New System.Drawing.Point(22, 95)
		Me.OptOrder.Name = "OptOrder"
		Me.OptOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptOrder.Size = New System.Drawing.Size(160, 28)
		Me.OptOrder.TabIndex = 55
		Me.OptOrder.TabStop = True
		Me.OptOrder.Text = "Create a Purchase Order"
		Me.OptOrder.UseVisualStyleBackColor = False
		'
		'OptForm
		'
		Me.OptForm.BackColor = System.Drawing.SystemColors.Control
		Me.OptForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptForm.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptForm.Location = New System.Drawing.Point(22, 63)
		Me.OptForm.Name = "OptForm"
		Me.OptForm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptForm.Size = New System.Drawing.Size(149, 28)
		Me.OptForm.TabIndex = 54
		Me.OptForm.TabStop = True
		Me.OptForm.Text = "Create an Order Form"
		Me.OptForm.UseVisualStyleBackColor = False
		'
		'OptStandard
		'
		Me.OptStandard.BackColor = System.Drawing.SystemColors.Control
		Me.OptStandard.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStandard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStandard.Location = New System.Drawing.Point(22, 31)
		Me.OptStandard.Name = "OptStandard"
		Me.OptStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStandard.Size = New System.Drawing.Size(149, 28)
		Me.OptStandard.TabIndex = 53
		Me.OptStandard.TabStop = True
		Me.OptStandard.Text = "Standard Report"
		Me.OptStandard.UseVisualStyleBackColor = False
		'
		'ChkZero
		'
		Me.ChkZero.BackColor = System.Drawing.SystemColors.Control
		Me.ChkZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkZero.Enabled = False
		Me.ChkZero.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkZero.Location = New System.Drawing.Point(22, 131)
		Me.ChkZero.Name = "ChkZero"
		Me.ChkZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkZero.Size = New System.Drawing.Size(164, 28)
		Me.ChkZero.TabIndex = 52
		Me.ChkZero.Text = "Include Zero Quantities"
		Me.ChkZero.UseVisualStyleBackColor = False
		'
		'ChkNewPageGroup
		'
		Me.ChkNewPageGroup.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPageGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPageGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPageGroup.Location = New System.Drawing.Point(270, 174)
		Me.ChkNewPageGroup.Name = "ChkNewPageGroup"
		Me.ChkNewPageGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPageGroup.Size = New System.Drawing.Size(187, 28)
		Me.ChkNewPageGroup.TabIndex = 26
		Me.ChkNewPageGroup.Text = "New page for each Heading"
		Me.ChkNewPageGroup.UseVisualStyleBackColor = False
		'
		'CmbMths
		'
		Me.CmbMths.BackColor = System.Drawing.SystemColors.Window
		Me.CmbMths.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbMths.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbMths.Location = New System.Drawing.Point(457, 172)
		Me.CmbMths.Name = "CmbMths"
		Me.CmbMths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbMths.Size = New System.Drawing.Size(85, 23)
		Me.CmbMths.TabIndex = 48
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(332, 175)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(116, 19)
		Me.Label1.TabIndex = 49
		Me.Label1.Text = "Stock is required for "
		'
		'FilterINVAVL
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(975, 656)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterINVAVL"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Inventory Availability Options"
		Me.Frame1.ResumeLayout(False)
		Me.FrameSort.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame8.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
