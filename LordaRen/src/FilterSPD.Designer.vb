<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSPD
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
	Public WithEvents OptInv As System.Windows.Forms.RadioButton
	Public WithEvents OptOrd As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents CmbSP As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents SrtMargin As System.Windows.Forms.RadioButton
	Public WithEvents SrtItem As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkJob As System.Windows.Forms.CheckBox
	Public WithEvents ChkInvNo As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.OptInv = New System.Windows.Forms.RadioButton
        Me.OptOrd = New System.Windows.Forms.RadioButton
        Me.OptBoth = New System.Windows.Forms.RadioButton
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.CmbSP = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.SrtMargin = New System.Windows.Forms.RadioButton
        Me.SrtItem = New System.Windows.Forms.RadioButton
        Me.SrtName = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ChkJob = New System.Windows.Forms.CheckBox
        Me.ChkInvNo = New System.Windows.Forms.CheckBox
        Me.ChkShipAddr = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptSummary = New System.Windows.Forms.RadioButton
        Me.OPtShowCust = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ChkUnits = New System.Windows.Forms.CheckBox
        Me.ChkNoCost = New System.Windows.Forms.CheckBox
        Me.ChkMthCols = New System.Windows.Forms.CheckBox
        Me.ChkIncludeNoSp = New System.Windows.Forms.CheckBox
        Me.ChkNewPage = New System.Windows.Forms.CheckBox
        Me.ChkGroupInv = New System.Windows.Forms.CheckBox
        Me.Frame7.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.OptInv)
        Me.Frame7.Controls.Add(Me.OptOrd)
        Me.Frame7.Controls.Add(Me.OptBoth)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(44, 183)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(399, 152)
        Me.Frame7.TabIndex = 18
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Invoice / Order Options"
        '
        'OptInv
        '
        Me.OptInv.BackColor = System.Drawing.SystemColors.Control
        Me.OptInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInv.Location = New System.Drawing.Point(124, 27)
        Me.OptInv.Name = "OptInv"
        Me.OptInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInv.Size = New System.Drawing.Size(143, 28)
        Me.OptInv.TabIndex = 21
        Me.OptInv.TabStop = True
        Me.OptInv.Text = "Invoices only"
        Me.OptInv.UseVisualStyleBackColor = False
        '
        'OptOrd
        '
        Me.OptOrd.BackColor = System.Drawing.SystemColors.Control
        Me.OptOrd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOrd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOrd.Location = New System.Drawing.Point(124, 62)
        Me.OptOrd.Name = "OptOrd"
        Me.OptOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOrd.Size = New System.Drawing.Size(143, 28)
        Me.OptOrd.TabIndex = 20
        Me.OptOrd.TabStop = True
        Me.OptOrd.Text = "Orders only"
        Me.OptOrd.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(124, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(187, 28)
        Me.OptBoth.TabIndex = 19
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Invoices and Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkNewPage)
        Me.Frame4.Controls.Add(Me.ChkIncludeNoSp)
        Me.Frame4.Controls.Add(Me.CmbSP)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(44, 23)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(399, 142)
        Me.Frame4.TabIndex = 14
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Select Salesperson"
        '
        'CmbSP
        '
        Me.CmbSP.BackColor = System.Drawing.SystemColors.Window
        Me.CmbSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbSP.Location = New System.Drawing.Point(133, 31)
        Me.CmbSP.Name = "CmbSP"
        Me.CmbSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSP.Size = New System.Drawing.Size(231, 23)
        Me.CmbSP.Sorted = True
        Me.CmbSP.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Salesperson"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.SrtMargin)
        Me.Frame3.Controls.Add(Me.SrtItem)
        Me.Frame3.Controls.Add(Me.SrtName)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(44, 352)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(399, 143)
        Me.Frame3.TabIndex = 5
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Sort Options"
        '
        'SrtMargin
        '
        Me.SrtMargin.BackColor = System.Drawing.SystemColors.Control
        Me.SrtMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtMargin.Location = New System.Drawing.Point(124, 92)
        Me.SrtMargin.Name = "SrtMargin"
        Me.SrtMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtMargin.Size = New System.Drawing.Size(143, 29)
        Me.SrtMargin.TabIndex = 22
        Me.SrtMargin.TabStop = True
        Me.SrtMargin.Text = "Sort by Margin %"
        Me.SrtMargin.UseVisualStyleBackColor = False
        '
        'SrtItem
        '
        Me.SrtItem.BackColor = System.Drawing.SystemColors.Control
        Me.SrtItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtItem.Location = New System.Drawing.Point(124, 25)
        Me.SrtItem.Name = "SrtItem"
        Me.SrtItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtItem.Size = New System.Drawing.Size(116, 27)
        Me.SrtItem.TabIndex = 7
        Me.SrtItem.TabStop = True
        Me.SrtItem.Text = "Sort by Item"
        Me.SrtItem.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(124, 58)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(143, 28)
        Me.SrtName.TabIndex = 6
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Customer"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(44, 521)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(740, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(551, 27)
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
        Me.Frame1.Controls.Add(Me.ChkJob)
        Me.Frame1.Controls.Add(Me.ChkInvNo)
        Me.Frame1.Controls.Add(Me.ChkShipAddr)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(469, 183)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(318, 152)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Detail  Options"
        '
        'ChkJob
        '
        Me.ChkJob.BackColor = System.Drawing.SystemColors.Control
        Me.ChkJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkJob.Location = New System.Drawing.Point(46, 63)
        Me.ChkJob.Name = "ChkJob"
        Me.ChkJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkJob.Size = New System.Drawing.Size(169, 28)
        Me.ChkJob.TabIndex = 12
        Me.ChkJob.Text = "Include Job Number"
        Me.ChkJob.UseVisualStyleBackColor = False
        '
        'ChkInvNo
        '
        Me.ChkInvNo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvNo.Location = New System.Drawing.Point(46, 27)
        Me.ChkInvNo.Name = "ChkInvNo"
        Me.ChkInvNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvNo.Size = New System.Drawing.Size(249, 28)
        Me.ChkInvNo.TabIndex = 8
        Me.ChkInvNo.Text = "Include Date and Invoice Number"
        Me.ChkInvNo.UseVisualStyleBackColor = False
        '
        'ChkShipAddr
        '
        Me.ChkShipAddr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShipAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkShipAddr.Location = New System.Drawing.Point(46, 99)
        Me.ChkShipAddr.Name = "ChkShipAddr"
        Me.ChkShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShipAddr.Size = New System.Drawing.Size(269, 28)
        Me.ChkShipAddr.TabIndex = 13
        Me.ChkShipAddr.Text = "Get  Customer from Shipping Address"
        Me.ChkShipAddr.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ChkGroupInv)
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Controls.Add(Me.OPtShowCust)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(469, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(318, 142)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Options"
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(46, 26)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(246, 28)
        Me.OptSummary.TabIndex = 21
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Show Items (Exclude Customers)"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'OPtShowCust
        '
        Me.OPtShowCust.BackColor = System.Drawing.SystemColors.Control
        Me.OPtShowCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPtShowCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPtShowCust.Location = New System.Drawing.Point(46, 61)
        Me.OPtShowCust.Name = "OPtShowCust"
        Me.OPtShowCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPtShowCust.Size = New System.Drawing.Size(246, 28)
        Me.OPtShowCust.TabIndex = 20
        Me.OPtShowCust.TabStop = True
        Me.OPtShowCust.Text = "Show Customers and other details"
        Me.OPtShowCust.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.ChkUnits)
        Me.GroupBox3.Controls.Add(Me.ChkNoCost)
        Me.GroupBox3.Controls.Add(Me.ChkMthCols)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(469, 352)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(315, 143)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Column Options"
        '
        'ChkUnits
        '
        Me.ChkUnits.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUnits.Location = New System.Drawing.Point(46, 93)
        Me.ChkUnits.Name = "ChkUnits"
        Me.ChkUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUnits.Size = New System.Drawing.Size(249, 28)
        Me.ChkUnits.TabIndex = 28
        Me.ChkUnits.Text = "Units Column only" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ChkUnits.UseVisualStyleBackColor = False
        '
        'ChkNoCost
        '
        Me.ChkNoCost.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoCost.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoCost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoCost.Location = New System.Drawing.Point(46, 59)
        Me.ChkNoCost.Name = "ChkNoCost"
        Me.ChkNoCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoCost.Size = New System.Drawing.Size(246, 28)
        Me.ChkNoCost.TabIndex = 27
        Me.ChkNoCost.Text = "Sales, Units, Average Price only"
        Me.ChkNoCost.UseVisualStyleBackColor = False
        '
        'ChkMthCols
        '
        Me.ChkMthCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMthCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMthCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMthCols.Location = New System.Drawing.Point(46, 25)
        Me.ChkMthCols.Name = "ChkMthCols"
        Me.ChkMthCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMthCols.Size = New System.Drawing.Size(233, 28)
        Me.ChkMthCols.TabIndex = 26
        Me.ChkMthCols.Text = "Include Current Month Columns"
        Me.ChkMthCols.UseVisualStyleBackColor = False
        '
        'ChkIncludeNoSp
        '
        Me.ChkIncludeNoSp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncludeNoSp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncludeNoSp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncludeNoSp.Location = New System.Drawing.Point(133, 65)
        Me.ChkIncludeNoSp.Name = "ChkIncludeNoSp"
        Me.ChkIncludeNoSp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncludeNoSp.Size = New System.Drawing.Size(240, 28)
        Me.ChkIncludeNoSp.TabIndex = 25
        Me.ChkIncludeNoSp.Text = "Include Sales with no Saleperson"
        Me.ChkIncludeNoSp.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(133, 99)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(249, 28)
        Me.ChkNewPage.TabIndex = 26
        Me.ChkNewPage.Text = "New page for each SalesPerson"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkGroupInv
        '
        Me.ChkGroupInv.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGroupInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGroupInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGroupInv.Location = New System.Drawing.Point(46, 99)
        Me.ChkGroupInv.Name = "ChkGroupInv"
        Me.ChkGroupInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGroupInv.Size = New System.Drawing.Size(161, 28)
        Me.ChkGroupInv.TabIndex = 22
        Me.ChkGroupInv.Text = "Group Invoices"
        Me.ChkGroupInv.UseVisualStyleBackColor = False
        '
        'FilterSPD
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(827, 635)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSPD"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame7.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents OPtShowCust As System.Windows.Forms.RadioButton
	Public WithEvents ChkShipAddr As System.Windows.Forms.CheckBox
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents ChkNoCost As System.Windows.Forms.CheckBox
    Public WithEvents ChkMthCols As System.Windows.Forms.CheckBox
    Public WithEvents ChkUnits As System.Windows.Forms.CheckBox
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents ChkIncludeNoSp As System.Windows.Forms.CheckBox
    Public WithEvents ChkGroupInv As System.Windows.Forms.CheckBox
#End Region 
End Class
