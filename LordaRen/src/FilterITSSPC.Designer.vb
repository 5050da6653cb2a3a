<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterITSSPC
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
    Public WithEvents OptSPInv As System.Windows.Forms.RadioButton
    Public WithEvents OptSPCard As System.Windows.Forms.RadioButton
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSortMargin As System.Windows.Forms.RadioButton
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents CmbSP As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents OptInvoice As System.Windows.Forms.RadioButton
    Public WithEvents OptOrder As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents OptAll As System.Windows.Forms.RadioButton
    Public WithEvents OptItem As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents ChkBgtCol As System.Windows.Forms.CheckBox
    Public WithEvents ChkMthCols As System.Windows.Forms.CheckBox
    Public WithEvents ChkMerge As System.Windows.Forms.CheckBox
    Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
    Public WithEvents ChkIncludeNoSP As System.Windows.Forms.CheckBox
    Public WithEvents ChkInvNo As System.Windows.Forms.CheckBox
    Public WithEvents ChkNoCost As System.Windows.Forms.CheckBox
    Public WithEvents ChkShipAddr As System.Windows.Forms.CheckBox
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.OptSPInv = New System.Windows.Forms.RadioButton
        Me.OptSPCard = New System.Windows.Forms.RadioButton
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.OptSortCust = New System.Windows.Forms.RadioButton
        Me.OptSortMargin = New System.Windows.Forms.RadioButton
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.CmbSP = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.OptBoth = New System.Windows.Forms.RadioButton
        Me.OptInvoice = New System.Windows.Forms.RadioButton
        Me.OptOrder = New System.Windows.Forms.RadioButton
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.OptAll = New System.Windows.Forms.RadioButton
        Me.OptItem = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ChkClosed = New System.Windows.Forms.CheckBox
        Me.ChkRetain = New System.Windows.Forms.CheckBox
        Me.ChkBgtCol = New System.Windows.Forms.CheckBox
        Me.ChkMthCols = New System.Windows.Forms.CheckBox
        Me.ChkMerge = New System.Windows.Forms.CheckBox
        Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox
        Me.ChkIncludeNoSP = New System.Windows.Forms.CheckBox
        Me.ChkInvNo = New System.Windows.Forms.CheckBox
        Me.ChkNoCost = New System.Windows.Forms.CheckBox
        Me.ChkShipAddr = New System.Windows.Forms.CheckBox
        Me.ChkNewPage = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptDetail = New System.Windows.Forms.RadioButton
        Me.OptSummary = New System.Windows.Forms.RadioButton
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.OptSPInv)
        Me.Frame7.Controls.Add(Me.OptSPCard)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(44, 310)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(258, 108)
        Me.Frame7.TabIndex = 27
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Salesperson"
        '
        'OptSPInv
        '
        Me.OptSPInv.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPInv.Location = New System.Drawing.Point(45, 26)
        Me.OptSPInv.Name = "OptSPInv"
        Me.OptSPInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPInv.Size = New System.Drawing.Size(187, 28)
        Me.OptSPInv.TabIndex = 29
        Me.OptSPInv.TabStop = True
        Me.OptSPInv.Text = "Use Invoice Salesperson"
        Me.OptSPInv.UseVisualStyleBackColor = False
        '
        'OptSPCard
        '
        Me.OptSPCard.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPCard.Location = New System.Drawing.Point(45, 62)
        Me.OptSPCard.Name = "OptSPCard"
        Me.OptSPCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPCard.Size = New System.Drawing.Size(202, 19)
        Me.OptSPCard.TabIndex = 28
        Me.OptSPCard.TabStop = True
        Me.OptSPCard.Text = "Use Customer Salesperson"
        Me.OptSPCard.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSortCust)
        Me.Frame6.Controls.Add(Me.OptSortMargin)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(333, 310)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(258, 108)
        Me.Frame6.TabIndex = 21
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Sort Options"
        '
        'OptSortCust
        '
        Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCust.Location = New System.Drawing.Point(45, 27)
        Me.OptSortCust.Name = "OptSortCust"
        Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCust.Size = New System.Drawing.Size(152, 28)
        Me.OptSortCust.TabIndex = 23
        Me.OptSortCust.TabStop = True
        Me.OptSortCust.Text = "Sort by Customer"
        Me.OptSortCust.UseVisualStyleBackColor = False
        '
        'OptSortMargin
        '
        Me.OptSortMargin.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortMargin.Location = New System.Drawing.Point(45, 64)
        Me.OptSortMargin.Name = "OptSortMargin"
        Me.OptSortMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortMargin.Size = New System.Drawing.Size(143, 19)
        Me.OptSortMargin.TabIndex = 22
        Me.OptSortMargin.TabStop = True
        Me.OptSortMargin.Text = "Sort by Margin %"
        Me.OptSortMargin.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.CmbSP)
        Me.Frame5.Controls.Add(Me.Label2)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(333, 27)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(258, 143)
        Me.Frame5.TabIndex = 17
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Select Salesperson"
        '
        'CmbSP
        '
        Me.CmbSP.BackColor = System.Drawing.SystemColors.Window
        Me.CmbSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbSP.Location = New System.Drawing.Point(36, 64)
        Me.CmbSP.Name = "CmbSP"
        Me.CmbSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSP.Size = New System.Drawing.Size(199, 23)
        Me.CmbSP.Sorted = True
        Me.CmbSP.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(65, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Salesperson"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptBoth)
        Me.Frame4.Controls.Add(Me.OptInvoice)
        Me.Frame4.Controls.Add(Me.OptOrder)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(45, 27)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(258, 143)
        Me.Frame4.TabIndex = 12
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Invoices / Orders"
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(45, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(161, 19)
        Me.OptBoth.TabIndex = 15
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Invoices and Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptInvoice
        '
        Me.OptInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvoice.Location = New System.Drawing.Point(45, 27)
        Me.OptInvoice.Name = "OptInvoice"
        Me.OptInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvoice.Size = New System.Drawing.Size(152, 28)
        Me.OptInvoice.TabIndex = 14
        Me.OptInvoice.TabStop = True
        Me.OptInvoice.Text = "Invoices only"
        Me.OptInvoice.UseVisualStyleBackColor = False
        '
        'OptOrder
        '
        Me.OptOrder.BackColor = System.Drawing.SystemColors.Control
        Me.OptOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOrder.Location = New System.Drawing.Point(45, 64)
        Me.OptOrder.Name = "OptOrder"
        Me.OptOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOrder.Size = New System.Drawing.Size(116, 19)
        Me.OptOrder.TabIndex = 13
        Me.OptOrder.TabStop = True
        Me.OptOrder.Text = "Orders only"
        Me.OptOrder.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptAll)
        Me.Frame3.Controls.Add(Me.OptItem)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(44, 181)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(258, 108)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Invoice Types"
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(45, 64)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(143, 19)
        Me.OptAll.TabIndex = 10
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All invoice types"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptItem
        '
        Me.OptItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptItem.Location = New System.Drawing.Point(45, 27)
        Me.OptItem.Name = "OptItem"
        Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptItem.Size = New System.Drawing.Size(152, 28)
        Me.OptItem.TabIndex = 9
        Me.OptItem.TabStop = True
        Me.OptItem.Text = "Item invoices only"
        Me.OptItem.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(44, 438)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(905, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(62, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(699, 27)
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
        Me.Frame1.Controls.Add(Me.ChkClosed)
        Me.Frame1.Controls.Add(Me.ChkRetain)
        Me.Frame1.Controls.Add(Me.ChkBgtCol)
        Me.Frame1.Controls.Add(Me.ChkMthCols)
        Me.Frame1.Controls.Add(Me.ChkMerge)
        Me.Frame1.Controls.Add(Me.ChkTotalsOnly)
        Me.Frame1.Controls.Add(Me.ChkIncludeNoSP)
        Me.Frame1.Controls.Add(Me.ChkInvNo)
        Me.Frame1.Controls.Add(Me.ChkNoCost)
        Me.Frame1.Controls.Add(Me.ChkShipAddr)
        Me.Frame1.Controls.Add(Me.ChkNewPage)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(626, 27)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(323, 391)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkClosed
        '
        Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
        Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkClosed.Location = New System.Drawing.Point(51, 223)
        Me.ChkClosed.Name = "ChkClosed"
        Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkClosed.Size = New System.Drawing.Size(202, 28)
        Me.ChkClosed.TabIndex = 28
        Me.ChkClosed.Text = "Include Closed Invoices only"
        Me.ChkClosed.UseVisualStyleBackColor = False
        '
        'ChkRetain
        '
        Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRetain.Location = New System.Drawing.Point(51, 314)
        Me.ChkRetain.Name = "ChkRetain"
        Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRetain.Size = New System.Drawing.Size(267, 28)
        Me.ChkRetain.TabIndex = 27
        Me.ChkRetain.Text = "Retain Currency Values"
        Me.ChkRetain.UseVisualStyleBackColor = False
        '
        'ChkBgtCol
        '
        Me.ChkBgtCol.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBgtCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBgtCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBgtCol.Location = New System.Drawing.Point(51, 190)
        Me.ChkBgtCol.Name = "ChkBgtCol"
        Me.ChkBgtCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBgtCol.Size = New System.Drawing.Size(258, 28)
        Me.ChkBgtCol.TabIndex = 26
        Me.ChkBgtCol.Text = "Include Budget Columns "
        Me.ChkBgtCol.UseVisualStyleBackColor = False
        '
        'ChkMthCols
        '
        Me.ChkMthCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMthCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMthCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMthCols.Location = New System.Drawing.Point(51, 90)
        Me.ChkMthCols.Name = "ChkMthCols"
        Me.ChkMthCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMthCols.Size = New System.Drawing.Size(214, 28)
        Me.ChkMthCols.TabIndex = 25
        Me.ChkMthCols.Text = "Include Current Month Columns"
        Me.ChkMthCols.UseVisualStyleBackColor = False
        '
        'ChkMerge
        '
        Me.ChkMerge.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMerge.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMerge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMerge.Location = New System.Drawing.Point(51, 344)
        Me.ChkMerge.Name = "ChkMerge"
        Me.ChkMerge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMerge.Size = New System.Drawing.Size(267, 28)
        Me.ChkMerge.TabIndex = 24
        Me.ChkMerge.Text = "Merge all results together"
        Me.ChkMerge.UseVisualStyleBackColor = False
        '
        'ChkTotalsOnly
        '
        Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotalsOnly.Location = New System.Drawing.Point(51, 123)
        Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
        Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotalsOnly.Size = New System.Drawing.Size(240, 28)
        Me.ChkTotalsOnly.TabIndex = 16
        Me.ChkTotalsOnly.Text = "Include Customer totals only"
        Me.ChkTotalsOnly.UseVisualStyleBackColor = False
        '
        'ChkIncludeNoSP
        '
        Me.ChkIncludeNoSP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncludeNoSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncludeNoSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncludeNoSP.Location = New System.Drawing.Point(51, 59)
        Me.ChkIncludeNoSP.Name = "ChkIncludeNoSP"
        Me.ChkIncludeNoSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncludeNoSP.Size = New System.Drawing.Size(240, 28)
        Me.ChkIncludeNoSP.TabIndex = 11
        Me.ChkIncludeNoSP.Text = "Include Sales with no Saleperson"
        Me.ChkIncludeNoSP.UseVisualStyleBackColor = False
        '
        'ChkInvNo
        '
        Me.ChkInvNo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInvNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInvNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInvNo.Location = New System.Drawing.Point(51, 158)
        Me.ChkInvNo.Name = "ChkInvNo"
        Me.ChkInvNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInvNo.Size = New System.Drawing.Size(258, 28)
        Me.ChkInvNo.TabIndex = 7
        Me.ChkInvNo.Text = "Include Date and Invoice Number"
        Me.ChkInvNo.UseVisualStyleBackColor = False
        '
        'ChkNoCost
        '
        Me.ChkNoCost.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoCost.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoCost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoCost.Location = New System.Drawing.Point(51, 252)
        Me.ChkNoCost.Name = "ChkNoCost"
        Me.ChkNoCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoCost.Size = New System.Drawing.Size(202, 28)
        Me.ChkNoCost.TabIndex = 6
        Me.ChkNoCost.Text = "Include Sales column only"
        Me.ChkNoCost.UseVisualStyleBackColor = False
        '
        'ChkShipAddr
        '
        Me.ChkShipAddr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShipAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShipAddr.Enabled = False
        Me.ChkShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkShipAddr.Location = New System.Drawing.Point(51, 283)
        Me.ChkShipAddr.Name = "ChkShipAddr"
        Me.ChkShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShipAddr.Size = New System.Drawing.Size(240, 28)
        Me.ChkShipAddr.TabIndex = 5
        Me.ChkShipAddr.Text = "Get  Customer from Shipping Address"
        Me.ChkShipAddr.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(51, 28)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(240, 28)
        Me.ChkNewPage.TabIndex = 4
        Me.ChkNewPage.Text = "New page for each Salesperson"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(333, 181)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(258, 108)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Options"
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(45, 27)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(152, 28)
        Me.OptDetail.TabIndex = 23
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail Format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(45, 64)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(143, 19)
        Me.OptSummary.TabIndex = 22
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary Format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'FilterITSSPC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(985, 534)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterITSSPC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame7.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
    Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
#End Region
End Class
