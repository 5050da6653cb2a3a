<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVP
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
	Public WithEvents ChkSelectJob As System.Windows.Forms.CheckBox
	Public WithEvents Frame8 As System.Windows.Forms.GroupBox
	Public WithEvents OptInclNone As System.Windows.Forms.RadioButton
	Public WithEvents OptInclPrmDate As System.Windows.Forms.RadioButton
	Public WithEvents OptInclDueDate As System.Windows.Forms.RadioButton
	Public WithEvents OptInclInvDate As System.Windows.Forms.RadioButton
	Public WithEvents OptInclDatePaid As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents ChkInclDescr As System.Windows.Forms.CheckBox
	Public WithEvents ChkGST As System.Windows.Forms.CheckBox
	Public WithEvents ChkIncJob As System.Windows.Forms.CheckBox
	Public WithEvents ChkIncSupplInv As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptUnpaid As System.Windows.Forms.RadioButton
	Public WithEvents OptPaid As System.Windows.Forms.RadioButton
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents SrtItem As System.Windows.Forms.RadioButton
	Public WithEvents SrtPrmDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtDueDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtJob As System.Windows.Forms.RadioButton
	Public WithEvents SrtDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtSupplier As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents ChkItemOnly As System.Windows.Forms.CheckBox
	Public WithEvents OptAllTypes As System.Windows.Forms.RadioButton
	Public WithEvents OptQuote As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptOrd As System.Windows.Forms.RadioButton
	Public WithEvents OptInv As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents ChkWithTotals As System.Windows.Forms.CheckBox
	Public WithEvents ChkZeroValues As System.Windows.Forms.CheckBox
	Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.ChkDontCombineJobs = New System.Windows.Forms.CheckBox()
        Me.ChkSelectIdents = New System.Windows.Forms.CheckBox()
        Me.ChkSelectJob = New System.Windows.Forms.CheckBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptInclNone = New System.Windows.Forms.RadioButton()
        Me.OptInclPrmDate = New System.Windows.Forms.RadioButton()
        Me.OptInclDueDate = New System.Windows.Forms.RadioButton()
        Me.OptInclInvDate = New System.Windows.Forms.RadioButton()
        Me.OptInclDatePaid = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkInclDescr = New System.Windows.Forms.CheckBox()
        Me.ChkGST = New System.Windows.Forms.CheckBox()
        Me.ChkIncJob = New System.Windows.Forms.CheckBox()
        Me.ChkIncSupplInv = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptUnpaid = New System.Windows.Forms.RadioButton()
        Me.OptPaid = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.SrtItem = New System.Windows.Forms.RadioButton()
        Me.SrtPrmDate = New System.Windows.Forms.RadioButton()
        Me.SrtDueDate = New System.Windows.Forms.RadioButton()
        Me.SrtJob = New System.Windows.Forms.RadioButton()
        Me.SrtDate = New System.Windows.Forms.RadioButton()
        Me.SrtSupplier = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.ChkItemOnly = New System.Windows.Forms.CheckBox()
        Me.OptAllTypes = New System.Windows.Forms.RadioButton()
        Me.OptQuote = New System.Windows.Forms.RadioButton()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.OptOrd = New System.Windows.Forms.RadioButton()
        Me.OptInv = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkRetain = New System.Windows.Forms.CheckBox()
        Me.ChkSeparate = New System.Windows.Forms.CheckBox()
        Me.OptSortValue = New System.Windows.Forms.RadioButton()
        Me.OptSortName = New System.Windows.Forms.RadioButton()
        Me.ChkWithTotals = New System.Windows.Forms.CheckBox()
        Me.ChkZeroValues = New System.Windows.Forms.CheckBox()
        Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ThenSupplInv = New System.Windows.Forms.RadioButton()
        Me.ThenDate = New System.Windows.Forms.RadioButton()
        Me.Frame8.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.ChkDontCombineJobs)
        Me.Frame8.Controls.Add(Me.ChkSelectIdents)
        Me.Frame8.Controls.Add(Me.ChkSelectJob)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(45, 438)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(249, 135)
        Me.Frame8.TabIndex = 36
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Other Selections"
        '
        'ChkDontCombineJobs
        '
        Me.ChkDontCombineJobs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDontCombineJobs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDontCombineJobs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDontCombineJobs.Location = New System.Drawing.Point(53, 90)
        Me.ChkDontCombineJobs.Name = "ChkDontCombineJobs"
        Me.ChkDontCombineJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDontCombineJobs.Size = New System.Drawing.Size(187, 28)
        Me.ChkDontCombineJobs.TabIndex = 39
        Me.ChkDontCombineJobs.Text = "Don't Combine Job lines"
        Me.ChkDontCombineJobs.UseVisualStyleBackColor = False
        '
        'ChkSelectIdents
        '
        Me.ChkSelectIdents.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSelectIdents.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSelectIdents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSelectIdents.Location = New System.Drawing.Point(53, 26)
        Me.ChkSelectIdents.Name = "ChkSelectIdents"
        Me.ChkSelectIdents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSelectIdents.Size = New System.Drawing.Size(166, 28)
        Me.ChkSelectIdents.TabIndex = 38
        Me.ChkSelectIdents.Text = "Select Identifiers"
        Me.ChkSelectIdents.UseVisualStyleBackColor = False
        '
        'ChkSelectJob
        '
        Me.ChkSelectJob.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSelectJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSelectJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSelectJob.Location = New System.Drawing.Point(53, 59)
        Me.ChkSelectJob.Name = "ChkSelectJob"
        Me.ChkSelectJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSelectJob.Size = New System.Drawing.Size(166, 28)
        Me.ChkSelectJob.TabIndex = 37
        Me.ChkSelectJob.Text = "Select Jobs"
        Me.ChkSelectJob.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptInclNone)
        Me.Frame6.Controls.Add(Me.OptInclPrmDate)
        Me.Frame6.Controls.Add(Me.OptInclDueDate)
        Me.Frame6.Controls.Add(Me.OptInclInvDate)
        Me.Frame6.Controls.Add(Me.OptInclDatePaid)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(689, 18)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(249, 249)
        Me.Frame6.TabIndex = 25
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Date Column Options"
        '
        'OptInclNone
        '
        Me.OptInclNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclNone.Location = New System.Drawing.Point(53, 168)
        Me.OptInclNone.Name = "OptInclNone"
        Me.OptInclNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclNone.Size = New System.Drawing.Size(169, 28)
        Me.OptInclNone.TabIndex = 32
        Me.OptInclNone.TabStop = True
        Me.OptInclNone.Text = "No Date Column"
        Me.OptInclNone.UseVisualStyleBackColor = False
        '
        'OptInclPrmDate
        '
        Me.OptInclPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclPrmDate.Location = New System.Drawing.Point(53, 98)
        Me.OptInclPrmDate.Name = "OptInclPrmDate"
        Me.OptInclPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclPrmDate.Size = New System.Drawing.Size(178, 28)
        Me.OptInclPrmDate.TabIndex = 29
        Me.OptInclPrmDate.TabStop = True
        Me.OptInclPrmDate.Text = "Include Promised Date"
        Me.OptInclPrmDate.UseVisualStyleBackColor = False
        '
        'OptInclDueDate
        '
        Me.OptInclDueDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclDueDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclDueDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclDueDate.Location = New System.Drawing.Point(53, 62)
        Me.OptInclDueDate.Name = "OptInclDueDate"
        Me.OptInclDueDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclDueDate.Size = New System.Drawing.Size(161, 28)
        Me.OptInclDueDate.TabIndex = 28
        Me.OptInclDueDate.TabStop = True
        Me.OptInclDueDate.Text = "Include Due Date"
        Me.OptInclDueDate.UseVisualStyleBackColor = False
        '
        'OptInclInvDate
        '
        Me.OptInclInvDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclInvDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclInvDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclInvDate.Location = New System.Drawing.Point(53, 27)
        Me.OptInclInvDate.Name = "OptInclInvDate"
        Me.OptInclInvDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclInvDate.Size = New System.Drawing.Size(169, 28)
        Me.OptInclInvDate.TabIndex = 27
        Me.OptInclInvDate.TabStop = True
        Me.OptInclInvDate.Text = "Include Invoice Date"
        Me.OptInclInvDate.UseVisualStyleBackColor = False
        '
        'OptInclDatePaid
        '
        Me.OptInclDatePaid.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclDatePaid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclDatePaid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclDatePaid.Location = New System.Drawing.Point(53, 133)
        Me.OptInclDatePaid.Name = "OptInclDatePaid"
        Me.OptInclDatePaid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclDatePaid.Size = New System.Drawing.Size(169, 28)
        Me.OptInclDatePaid.TabIndex = 26
        Me.OptInclDatePaid.TabStop = True
        Me.OptInclDatePaid.Text = "Include Date Paid"
        Me.OptInclDatePaid.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkInclDescr)
        Me.Frame5.Controls.Add(Me.ChkGST)
        Me.Frame5.Controls.Add(Me.ChkIncJob)
        Me.Frame5.Controls.Add(Me.ChkIncSupplInv)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(318, 364)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(346, 209)
        Me.Frame5.TabIndex = 18
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Column Options"
        '
        'ChkInclDescr
        '
        Me.ChkInclDescr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclDescr.Enabled = False
        Me.ChkInclDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclDescr.Location = New System.Drawing.Point(89, 133)
        Me.ChkInclDescr.Name = "ChkInclDescr"
        Me.ChkInclDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclDescr.Size = New System.Drawing.Size(201, 28)
        Me.ChkInclDescr.TabIndex = 35
        Me.ChkInclDescr.Text = "Include Description"
        Me.ChkInclDescr.UseVisualStyleBackColor = False
        '
        'ChkGST
        '
        Me.ChkGST.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGST.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGST.Location = New System.Drawing.Point(89, 27)
        Me.ChkGST.Name = "ChkGST"
        Me.ChkGST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGST.Size = New System.Drawing.Size(201, 28)
        Me.ChkGST.TabIndex = 23
        Me.ChkGST.Text = "Include GST Amount"
        Me.ChkGST.UseVisualStyleBackColor = False
        '
        'ChkIncJob
        '
        Me.ChkIncJob.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncJob.Location = New System.Drawing.Point(89, 98)
        Me.ChkIncJob.Name = "ChkIncJob"
        Me.ChkIncJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncJob.Size = New System.Drawing.Size(201, 28)
        Me.ChkIncJob.TabIndex = 20
        Me.ChkIncJob.Text = "Include Job Number"
        Me.ChkIncJob.UseVisualStyleBackColor = False
        '
        'ChkIncSupplInv
        '
        Me.ChkIncSupplInv.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncSupplInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncSupplInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncSupplInv.Location = New System.Drawing.Point(89, 62)
        Me.ChkIncSupplInv.Name = "ChkIncSupplInv"
        Me.ChkIncSupplInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncSupplInv.Size = New System.Drawing.Size(201, 28)
        Me.ChkIncSupplInv.TabIndex = 19
        Me.ChkIncSupplInv.Text = "Include Supplier Invoice"
        Me.ChkIncSupplInv.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptUnpaid)
        Me.Frame1.Controls.Add(Me.OptPaid)
        Me.Frame1.Controls.Add(Me.OptAll)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(45, 280)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(249, 143)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Purchase Paid Options"
        '
        'OptUnpaid
        '
        Me.OptUnpaid.BackColor = System.Drawing.SystemColors.Control
        Me.OptUnpaid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUnpaid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUnpaid.Location = New System.Drawing.Point(53, 98)
        Me.OptUnpaid.Name = "OptUnpaid"
        Me.OptUnpaid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUnpaid.Size = New System.Drawing.Size(169, 28)
        Me.OptUnpaid.TabIndex = 17
        Me.OptUnpaid.TabStop = True
        Me.OptUnpaid.Text = "Unpaid purchases"
        Me.OptUnpaid.UseVisualStyleBackColor = False
        '
        'OptPaid
        '
        Me.OptPaid.BackColor = System.Drawing.SystemColors.Control
        Me.OptPaid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPaid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPaid.Location = New System.Drawing.Point(53, 62)
        Me.OptPaid.Name = "OptPaid"
        Me.OptPaid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPaid.Size = New System.Drawing.Size(143, 28)
        Me.OptPaid.TabIndex = 16
        Me.OptPaid.TabStop = True
        Me.OptPaid.Text = "Paid purchases"
        Me.OptPaid.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(53, 27)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(143, 28)
        Me.OptAll.TabIndex = 15
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All purchases"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.SrtItem)
        Me.Frame4.Controls.Add(Me.SrtPrmDate)
        Me.Frame4.Controls.Add(Me.SrtDueDate)
        Me.Frame4.Controls.Add(Me.SrtJob)
        Me.Frame4.Controls.Add(Me.SrtDate)
        Me.Frame4.Controls.Add(Me.SrtSupplier)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(318, 18)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(346, 249)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Sort Options"
        '
        'SrtItem
        '
        Me.SrtItem.BackColor = System.Drawing.SystemColors.Control
        Me.SrtItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtItem.Location = New System.Drawing.Point(89, 27)
        Me.SrtItem.Name = "SrtItem"
        Me.SrtItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtItem.Size = New System.Drawing.Size(187, 28)
        Me.SrtItem.TabIndex = 34
        Me.SrtItem.TabStop = True
        Me.SrtItem.Text = "Sort by Item Number"
        Me.SrtItem.UseVisualStyleBackColor = False
        '
        'SrtPrmDate
        '
        Me.SrtPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtPrmDate.Location = New System.Drawing.Point(89, 133)
        Me.SrtPrmDate.Name = "SrtPrmDate"
        Me.SrtPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtPrmDate.Size = New System.Drawing.Size(187, 28)
        Me.SrtPrmDate.TabIndex = 22
        Me.SrtPrmDate.TabStop = True
        Me.SrtPrmDate.Text = "Sort by Promised Date"
        Me.SrtPrmDate.UseVisualStyleBackColor = False
        '
        'SrtDueDate
        '
        Me.SrtDueDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDueDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDueDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDueDate.Location = New System.Drawing.Point(89, 98)
        Me.SrtDueDate.Name = "SrtDueDate"
        Me.SrtDueDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDueDate.Size = New System.Drawing.Size(187, 28)
        Me.SrtDueDate.TabIndex = 21
        Me.SrtDueDate.TabStop = True
        Me.SrtDueDate.Text = "Sort by Due Date"
        Me.SrtDueDate.UseVisualStyleBackColor = False
        '
        'SrtJob
        '
        Me.SrtJob.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJob.Location = New System.Drawing.Point(89, 203)
        Me.SrtJob.Name = "SrtJob"
        Me.SrtJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJob.Size = New System.Drawing.Size(152, 28)
        Me.SrtJob.TabIndex = 12
        Me.SrtJob.TabStop = True
        Me.SrtJob.Text = "Sort by Job"
        Me.SrtJob.UseVisualStyleBackColor = False
        '
        'SrtDate
        '
        Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDate.Location = New System.Drawing.Point(89, 62)
        Me.SrtDate.Name = "SrtDate"
        Me.SrtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDate.Size = New System.Drawing.Size(187, 28)
        Me.SrtDate.TabIndex = 11
        Me.SrtDate.TabStop = True
        Me.SrtDate.Text = "Sort by Invoice Date"
        Me.SrtDate.UseVisualStyleBackColor = False
        '
        'SrtSupplier
        '
        Me.SrtSupplier.BackColor = System.Drawing.SystemColors.Control
        Me.SrtSupplier.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtSupplier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtSupplier.Location = New System.Drawing.Point(89, 168)
        Me.SrtSupplier.Name = "SrtSupplier"
        Me.SrtSupplier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtSupplier.Size = New System.Drawing.Size(162, 28)
        Me.SrtSupplier.TabIndex = 10
        Me.SrtSupplier.TabStop = True
        Me.SrtSupplier.Text = "Sort by Supplier"
        Me.SrtSupplier.UseVisualStyleBackColor = False
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.ChkItemOnly)
        Me.Frame7.Controls.Add(Me.OptAllTypes)
        Me.Frame7.Controls.Add(Me.OptQuote)
        Me.Frame7.Controls.Add(Me.OptBoth)
        Me.Frame7.Controls.Add(Me.OptOrd)
        Me.Frame7.Controls.Add(Me.OptInv)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(45, 18)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(249, 249)
        Me.Frame7.TabIndex = 4
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Invoice Status Options"
        '
        'ChkItemOnly
        '
        Me.ChkItemOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkItemOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkItemOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkItemOnly.Location = New System.Drawing.Point(53, 204)
        Me.ChkItemOnly.Name = "ChkItemOnly"
        Me.ChkItemOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkItemOnly.Size = New System.Drawing.Size(166, 28)
        Me.ChkItemOnly.TabIndex = 33
        Me.ChkItemOnly.Text = "Item entries only"
        Me.ChkItemOnly.UseVisualStyleBackColor = False
        '
        'OptAllTypes
        '
        Me.OptAllTypes.BackColor = System.Drawing.SystemColors.Control
        Me.OptAllTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAllTypes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAllTypes.Location = New System.Drawing.Point(53, 168)
        Me.OptAllTypes.Name = "OptAllTypes"
        Me.OptAllTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAllTypes.Size = New System.Drawing.Size(178, 28)
        Me.OptAllTypes.TabIndex = 24
        Me.OptAllTypes.TabStop = True
        Me.OptAllTypes.Text = "All Purchase Types"
        Me.OptAllTypes.UseVisualStyleBackColor = False
        '
        'OptQuote
        '
        Me.OptQuote.BackColor = System.Drawing.SystemColors.Control
        Me.OptQuote.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptQuote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptQuote.Location = New System.Drawing.Point(53, 133)
        Me.OptQuote.Name = "OptQuote"
        Me.OptQuote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptQuote.Size = New System.Drawing.Size(178, 28)
        Me.OptQuote.TabIndex = 8
        Me.OptQuote.TabStop = True
        Me.OptQuote.Text = "Quotes only"
        Me.OptQuote.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(53, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(187, 28)
        Me.OptBoth.TabIndex = 7
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Invoices and Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptOrd
        '
        Me.OptOrd.BackColor = System.Drawing.SystemColors.Control
        Me.OptOrd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOrd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOrd.Location = New System.Drawing.Point(53, 62)
        Me.OptOrd.Name = "OptOrd"
        Me.OptOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOrd.Size = New System.Drawing.Size(143, 28)
        Me.OptOrd.TabIndex = 6
        Me.OptOrd.TabStop = True
        Me.OptOrd.Text = "Orders only"
        Me.OptOrd.UseVisualStyleBackColor = False
        '
        'OptInv
        '
        Me.OptInv.BackColor = System.Drawing.SystemColors.Control
        Me.OptInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInv.Location = New System.Drawing.Point(53, 27)
        Me.OptInv.Name = "OptInv"
        Me.OptInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInv.Size = New System.Drawing.Size(143, 28)
        Me.OptInv.TabIndex = 5
        Me.OptInv.TabStop = True
        Me.OptInv.Text = "Invoices only"
        Me.OptInv.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkRetain)
        Me.Frame3.Controls.Add(Me.ChkSeparate)
        Me.Frame3.Controls.Add(Me.OptSortValue)
        Me.Frame3.Controls.Add(Me.OptSortName)
        Me.Frame3.Controls.Add(Me.ChkWithTotals)
        Me.Frame3.Controls.Add(Me.ChkZeroValues)
        Me.Frame3.Controls.Add(Me.ChkTotalsOnly)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(689, 283)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(249, 290)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Print Options"
        '
        'ChkRetain
        '
        Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRetain.Location = New System.Drawing.Point(53, 216)
        Me.ChkRetain.Name = "ChkRetain"
        Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRetain.Size = New System.Drawing.Size(178, 28)
        Me.ChkRetain.TabIndex = 42
        Me.ChkRetain.Text = "Retain Currency Values"
        Me.ChkRetain.UseVisualStyleBackColor = False
        '
        'ChkSeparate
        '
        Me.ChkSeparate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSeparate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSeparate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSeparate.Location = New System.Drawing.Point(53, 182)
        Me.ChkSeparate.Name = "ChkSeparate"
        Me.ChkSeparate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSeparate.Size = New System.Drawing.Size(157, 28)
        Me.ChkSeparate.TabIndex = 34
        Me.ChkSeparate.Text = "Separate Output files"
        Me.ChkSeparate.UseVisualStyleBackColor = False
        '
        'OptSortValue
        '
        Me.OptSortValue.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortValue.Location = New System.Drawing.Point(86, 148)
        Me.OptSortValue.Name = "OptSortValue"
        Me.OptSortValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortValue.Size = New System.Drawing.Size(145, 28)
        Me.OptSortValue.TabIndex = 33
        Me.OptSortValue.TabStop = True
        Me.OptSortValue.Text = "Sort by Value"
        Me.OptSortValue.UseVisualStyleBackColor = False
        '
        'OptSortName
        '
        Me.OptSortName.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortName.Location = New System.Drawing.Point(86, 123)
        Me.OptSortName.Name = "OptSortName"
        Me.OptSortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortName.Size = New System.Drawing.Size(145, 28)
        Me.OptSortName.TabIndex = 32
        Me.OptSortName.TabStop = True
        Me.OptSortName.Text = "Sort by Supplier"
        Me.OptSortName.UseVisualStyleBackColor = False
        '
        'ChkWithTotals
        '
        Me.ChkWithTotals.BackColor = System.Drawing.SystemColors.Control
        Me.ChkWithTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkWithTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkWithTotals.Location = New System.Drawing.Point(53, 27)
        Me.ChkWithTotals.Name = "ChkWithTotals"
        Me.ChkWithTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkWithTotals.Size = New System.Drawing.Size(157, 28)
        Me.ChkWithTotals.TabIndex = 31
        Me.ChkWithTotals.Text = "Include Totals"
        Me.ChkWithTotals.UseVisualStyleBackColor = False
        '
        'ChkZeroValues
        '
        Me.ChkZeroValues.BackColor = System.Drawing.SystemColors.Control
        Me.ChkZeroValues.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkZeroValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkZeroValues.Location = New System.Drawing.Point(53, 62)
        Me.ChkZeroValues.Name = "ChkZeroValues"
        Me.ChkZeroValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkZeroValues.Size = New System.Drawing.Size(157, 28)
        Me.ChkZeroValues.TabIndex = 30
        Me.ChkZeroValues.Text = "Include Zero Values"
        Me.ChkZeroValues.UseVisualStyleBackColor = False
        '
        'ChkTotalsOnly
        '
        Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotalsOnly.Enabled = False
        Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotalsOnly.Location = New System.Drawing.Point(53, 98)
        Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
        Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotalsOnly.Size = New System.Drawing.Size(193, 28)
        Me.ChkTotalsOnly.TabIndex = 13
        Me.ChkTotalsOnly.Text = "Print Supplier Totals only"
        Me.ChkTotalsOnly.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 579)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(894, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(707, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ThenSupplInv)
        Me.GroupBox1.Controls.Add(Me.ThenDate)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(318, 283)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(346, 75)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort by Supplier then"
        '
        'ThenSupplInv
        '
        Me.ThenSupplInv.BackColor = System.Drawing.SystemColors.Control
        Me.ThenSupplInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.ThenSupplInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThenSupplInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ThenSupplInv.Location = New System.Drawing.Point(207, 26)
        Me.ThenSupplInv.Name = "ThenSupplInv"
        Me.ThenSupplInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThenSupplInv.Size = New System.Drawing.Size(124, 28)
        Me.ThenSupplInv.TabIndex = 28
        Me.ThenSupplInv.TabStop = True
        Me.ThenSupplInv.Text = "Supplier Invoice"
        Me.ThenSupplInv.UseVisualStyleBackColor = False
        '
        'ThenDate
        '
        Me.ThenDate.BackColor = System.Drawing.SystemColors.Control
        Me.ThenDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ThenDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThenDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ThenDate.Location = New System.Drawing.Point(89, 27)
        Me.ThenDate.Name = "ThenDate"
        Me.ThenDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThenDate.Size = New System.Drawing.Size(104, 25)
        Me.ThenDate.TabIndex = 27
        Me.ThenDate.TabStop = True
        Me.ThenDate.Text = "Invoice Date"
        Me.ThenDate.UseVisualStyleBackColor = False
        '
        'FilterINVP
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(983, 686)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterINVP"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice/Order Report Options"
        Me.Frame8.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents OptSortName As System.Windows.Forms.RadioButton
	Public WithEvents OptSortValue As System.Windows.Forms.RadioButton
	Public WithEvents ChkSeparate As System.Windows.Forms.CheckBox
	Public WithEvents ChkSelectIdents As System.Windows.Forms.CheckBox
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents ThenSupplInv As System.Windows.Forms.RadioButton
	Public WithEvents ThenDate As System.Windows.Forms.RadioButton
	Public WithEvents ChkDontCombineJobs As System.Windows.Forms.CheckBox
	Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
#End Region 
End Class
