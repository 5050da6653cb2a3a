<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterITMSAL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.OptSortItem = New System.Windows.Forms.RadioButton
        Me.OptSortCurrency = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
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
        Me.OptSortMargin = New System.Windows.Forms.RadioButton
        Me.OptSortSales = New System.Windows.Forms.RadioButton
        Me.OptSortItemName = New System.Windows.Forms.RadioButton
        Me.OptSortRef = New System.Windows.Forms.RadioButton
        Me.OptSortItemNbr = New System.Windows.Forms.RadioButton
        Me.OptSortDate = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.OptInvoices = New System.Windows.Forms.RadioButton
        Me.OptOrders = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ChkRetain = New System.Windows.Forms.CheckBox
        Me.ChkNoTotals = New System.Windows.Forms.CheckBox
        Me.OptSummary = New System.Windows.Forms.RadioButton
        Me.OptDetail = New System.Windows.Forms.RadioButton
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(46, 586)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(925, 72)
        Me.Frame2.TabIndex = 29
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(750, 27)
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
        Me.Frame3.Controls.Add(Me.GroupBox4)
        Me.Frame3.Controls.Add(Me.Frame1)
        Me.Frame3.Controls.Add(Me.GroupBox1)
        Me.Frame3.Controls.Add(Me.GroupBox3)
        Me.Frame3.Controls.Add(Me.GroupBox2)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(46, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(925, 544)
        Me.Frame3.TabIndex = 31
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Report Options"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.OptSortItem)
        Me.GroupBox4.Controls.Add(Me.OptSortCurrency)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(283, 33)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(207, 143)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Primary Sort"
        '
        'OptSortItem
        '
        Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItem.Location = New System.Drawing.Point(43, 27)
        Me.OptSortItem.Name = "OptSortItem"
        Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItem.Size = New System.Drawing.Size(152, 28)
        Me.OptSortItem.TabIndex = 30
        Me.OptSortItem.TabStop = True
        Me.OptSortItem.Text = "Sort by Item"
        Me.OptSortItem.UseVisualStyleBackColor = False
        '
        'OptSortCurrency
        '
        Me.OptSortCurrency.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCurrency.Location = New System.Drawing.Point(43, 56)
        Me.OptSortCurrency.Name = "OptSortCurrency"
        Me.OptSortCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCurrency.Size = New System.Drawing.Size(152, 28)
        Me.OptSortCurrency.TabIndex = 27
        Me.OptSortCurrency.TabStop = True
        Me.OptSortCurrency.Text = "Sort by Currency"
        Me.OptSortCurrency.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmbList3)
        Me.Frame1.Controls.Add(Me.CmbList2)
        Me.Frame1.Controls.Add(Me.CmbList1)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.LblList1)
        Me.Frame1.Controls.Add(Me.LblList2)
        Me.Frame1.Controls.Add(Me.LblList3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(42, 288)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(845, 231)
        Me.Frame1.TabIndex = 34
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Group options"
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(338, 136)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(214, 23)
        Me.CmbList3.Sorted = True
        Me.CmbList3.TabIndex = 11
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(338, 100)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(214, 23)
        Me.CmbList2.Sorted = True
        Me.CmbList2.TabIndex = 10
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(338, 65)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(214, 23)
        Me.CmbList1.Sorted = True
        Me.CmbList1.TabIndex = 9
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSelectNone)
        Me.Frame6.Controls.Add(Me.Opt1)
        Me.Frame6.Controls.Add(Me.Opt2)
        Me.Frame6.Controls.Add(Me.Opt3)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(259, 30)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(61, 178)
        Me.Frame6.TabIndex = 5
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Select"
        '
        'OptSelectNone
        '
        Me.OptSelectNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelectNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelectNone.Location = New System.Drawing.Point(21, 139)
        Me.OptSelectNone.Name = "OptSelectNone"
        Me.OptSelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelectNone.Size = New System.Drawing.Size(19, 28)
        Me.OptSelectNone.TabIndex = 22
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
        Me.LblList1.Location = New System.Drawing.Point(43, 63)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(191, 21)
        Me.LblList1.TabIndex = 14
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(43, 100)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(191, 23)
        Me.LblList2.TabIndex = 13
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(43, 134)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(191, 25)
        Me.LblList3.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptSortMargin)
        Me.GroupBox1.Controls.Add(Me.OptSortSales)
        Me.GroupBox1.Controls.Add(Me.OptSortItemName)
        Me.GroupBox1.Controls.Add(Me.OptSortRef)
        Me.GroupBox1.Controls.Add(Me.OptSortItemNbr)
        Me.GroupBox1.Controls.Add(Me.OptSortDate)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(523, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(364, 143)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Secondary Sort"
        '
        'OptSortMargin
        '
        Me.OptSortMargin.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortMargin.Location = New System.Drawing.Point(209, 96)
        Me.OptSortMargin.Name = "OptSortMargin"
        Me.OptSortMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortMargin.Size = New System.Drawing.Size(134, 28)
        Me.OptSortMargin.TabIndex = 41
        Me.OptSortMargin.TabStop = True
        Me.OptSortMargin.Text = "Sort by Margin"
        Me.OptSortMargin.UseVisualStyleBackColor = False
        '
        'OptSortSales
        '
        Me.OptSortSales.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortSales.Location = New System.Drawing.Point(209, 62)
        Me.OptSortSales.Name = "OptSortSales"
        Me.OptSortSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortSales.Size = New System.Drawing.Size(134, 28)
        Me.OptSortSales.TabIndex = 40
        Me.OptSortSales.TabStop = True
        Me.OptSortSales.Text = "Sort by Sales"
        Me.OptSortSales.UseVisualStyleBackColor = False
        '
        'OptSortItemName
        '
        Me.OptSortItemName.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemName.Location = New System.Drawing.Point(43, 62)
        Me.OptSortItemName.Name = "OptSortItemName"
        Me.OptSortItemName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemName.Size = New System.Drawing.Size(152, 28)
        Me.OptSortItemName.TabIndex = 39
        Me.OptSortItemName.TabStop = True
        Me.OptSortItemName.Text = "Sort by Item Name"
        Me.OptSortItemName.UseVisualStyleBackColor = False
        '
        'OptSortRef
        '
        Me.OptSortRef.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortRef.Location = New System.Drawing.Point(209, 28)
        Me.OptSortRef.Name = "OptSortRef"
        Me.OptSortRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortRef.Size = New System.Drawing.Size(141, 28)
        Me.OptSortRef.TabIndex = 30
        Me.OptSortRef.TabStop = True
        Me.OptSortRef.Text = "Sort by Reference"
        Me.OptSortRef.UseVisualStyleBackColor = False
        '
        'OptSortItemNbr
        '
        Me.OptSortItemNbr.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemNbr.Location = New System.Drawing.Point(43, 28)
        Me.OptSortItemNbr.Name = "OptSortItemNbr"
        Me.OptSortItemNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemNbr.Size = New System.Drawing.Size(160, 28)
        Me.OptSortItemNbr.TabIndex = 29
        Me.OptSortItemNbr.TabStop = True
        Me.OptSortItemNbr.Text = "Sort by Item Number"
        Me.OptSortItemNbr.UseVisualStyleBackColor = False
        '
        'OptSortDate
        '
        Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortDate.Location = New System.Drawing.Point(43, 96)
        Me.OptSortDate.Name = "OptSortDate"
        Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortDate.Size = New System.Drawing.Size(152, 28)
        Me.OptSortDate.TabIndex = 27
        Me.OptSortDate.TabStop = True
        Me.OptSortDate.Text = "Sort by Date"
        Me.OptSortDate.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptInvoices)
        Me.GroupBox3.Controls.Add(Me.OptOrders)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(42, 33)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(207, 143)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Invoice Status"
        '
        'OptInvoices
        '
        Me.OptInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvoices.Location = New System.Drawing.Point(43, 27)
        Me.OptInvoices.Name = "OptInvoices"
        Me.OptInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvoices.Size = New System.Drawing.Size(152, 28)
        Me.OptInvoices.TabIndex = 30
        Me.OptInvoices.TabStop = True
        Me.OptInvoices.Text = "Use Sale Invoices"
        Me.OptInvoices.UseVisualStyleBackColor = False
        '
        'OptOrders
        '
        Me.OptOrders.BackColor = System.Drawing.SystemColors.Control
        Me.OptOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOrders.Location = New System.Drawing.Point(43, 56)
        Me.OptOrders.Name = "OptOrders"
        Me.OptOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOrders.Size = New System.Drawing.Size(152, 28)
        Me.OptOrders.TabIndex = 27
        Me.OptOrders.TabStop = True
        Me.OptOrders.Text = "Use Sale Orders"
        Me.OptOrders.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkRetain)
        Me.GroupBox2.Controls.Add(Me.ChkNoTotals)
        Me.GroupBox2.Controls.Add(Me.OptSummary)
        Me.GroupBox2.Controls.Add(Me.OptDetail)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(42, 194)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(845, 76)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Report Format"
        '
        'ChkRetain
        '
        Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRetain.Location = New System.Drawing.Point(591, 27)
        Me.ChkRetain.Name = "ChkRetain"
        Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRetain.Size = New System.Drawing.Size(178, 28)
        Me.ChkRetain.TabIndex = 49
        Me.ChkRetain.Text = "Retain Currency Values"
        Me.ChkRetain.UseVisualStyleBackColor = False
        '
        'ChkNoTotals
        '
        Me.ChkNoTotals.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoTotals.Location = New System.Drawing.Point(398, 28)
        Me.ChkNoTotals.Name = "ChkNoTotals"
        Me.ChkNoTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoTotals.Size = New System.Drawing.Size(155, 28)
        Me.ChkNoTotals.TabIndex = 48
        Me.ChkNoTotals.Text = "No Item totals"
        Me.ChkNoTotals.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(43, 27)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(152, 28)
        Me.OptSummary.TabIndex = 30
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(210, 28)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(152, 28)
        Me.OptDetail.TabIndex = 27
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'FilterITMSAL
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(1008, 686)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterITMSAL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Sales Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents OptInvoices As System.Windows.Forms.RadioButton
    Public WithEvents OptOrders As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortItemName As System.Windows.Forms.RadioButton
    Public WithEvents OptSortRef As System.Windows.Forms.RadioButton
    Public WithEvents OptSortItemNbr As System.Windows.Forms.RadioButton
    Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
    Public WithEvents ChkNoTotals As System.Windows.Forms.CheckBox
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
    Public WithEvents OptSortMargin As System.Windows.Forms.RadioButton
    Public WithEvents OptSortSales As System.Windows.Forms.RadioButton
    Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCurrency As System.Windows.Forms.RadioButton
End Class
