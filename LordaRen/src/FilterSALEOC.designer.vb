<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEOC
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkInclClosed = New System.Windows.Forms.CheckBox()
        Me.OptItem = New System.Windows.Forms.RadioButton()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkDateCols = New System.Windows.Forms.CheckBox()
        Me.ChkUpdate = New System.Windows.Forms.CheckBox()
        Me.CmbItemList = New System.Windows.Forms.ComboBox()
        Me.ChkReady = New System.Windows.Forms.CheckBox()
        Me.ChkItem = New System.Windows.Forms.CheckBox()
        Me.ChkTotal = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CmbCustList1 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList2 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList3 = New System.Windows.Forms.ComboBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.OptCust3 = New System.Windows.Forms.RadioButton()
        Me.OptCust2 = New System.Windows.Forms.RadioButton()
        Me.OptCust1 = New System.Windows.Forms.RadioButton()
        Me.OptCustNone = New System.Windows.Forms.RadioButton()
        Me.LblCustList3 = New System.Windows.Forms.Label()
        Me.LblCustList2 = New System.Windows.Forms.Label()
        Me.LblCustList1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptSortPrmDate = New System.Windows.Forms.RadioButton()
        Me.OptSortDate = New System.Windows.Forms.RadioButton()
        Me.OptSortCust = New System.Windows.Forms.RadioButton()
        Me.ChkInclItem = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Frame8.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(38, 479)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(787, 72)
        Me.Frame2.TabIndex = 2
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(604, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkInclItem)
        Me.Frame5.Controls.Add(Me.ChkInclClosed)
        Me.Frame5.Controls.Add(Me.OptItem)
        Me.Frame5.Controls.Add(Me.OptCust)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(38, 26)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(273, 188)
        Me.Frame5.TabIndex = 20
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Format Options"
        '
        'ChkInclClosed
        '
        Me.ChkInclClosed.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclClosed.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclClosed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclClosed.Location = New System.Drawing.Point(50, 137)
        Me.ChkInclClosed.Name = "ChkInclClosed"
        Me.ChkInclClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclClosed.Size = New System.Drawing.Size(179, 28)
        Me.ChkInclClosed.TabIndex = 25
        Me.ChkInclClosed.Text = "Include Closed Orders"
        Me.ChkInclClosed.UseVisualStyleBackColor = False
        '
        'OptItem
        '
        Me.OptItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptItem.Location = New System.Drawing.Point(50, 68)
        Me.OptItem.Name = "OptItem"
        Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptItem.Size = New System.Drawing.Size(200, 28)
        Me.OptItem.TabIndex = 21
        Me.OptItem.TabStop = True
        Me.OptItem.Text = "Report by Item Custom List"
        Me.OptItem.UseVisualStyleBackColor = False
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(50, 34)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(162, 28)
        Me.OptCust.TabIndex = 20
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Report by Customer"
        Me.OptCust.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ChkDateCols)
        Me.GroupBox1.Controls.Add(Me.ChkUpdate)
        Me.GroupBox1.Controls.Add(Me.CmbItemList)
        Me.GroupBox1.Controls.Add(Me.ChkReady)
        Me.GroupBox1.Controls.Add(Me.ChkItem)
        Me.GroupBox1.Controls.Add(Me.ChkTotal)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(355, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(470, 188)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer Format Options"
        '
        'ChkDateCols
        '
        Me.ChkDateCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDateCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDateCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDateCols.Location = New System.Drawing.Point(46, 103)
        Me.ChkDateCols.Name = "ChkDateCols"
        Me.ChkDateCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDateCols.Size = New System.Drawing.Size(228, 28)
        Me.ChkDateCols.TabIndex = 29
        Me.ChkDateCols.Text = "Include Progress columns"
        Me.ChkDateCols.UseVisualStyleBackColor = False
        '
        'ChkUpdate
        '
        Me.ChkUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUpdate.Location = New System.Drawing.Point(282, 69)
        Me.ChkUpdate.Name = "ChkUpdate"
        Me.ChkUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUpdate.Size = New System.Drawing.Size(169, 28)
        Me.ChkUpdate.TabIndex = 28
        Me.ChkUpdate.Text = "Update from Excel file"
        Me.ChkUpdate.UseVisualStyleBackColor = False
        '
        'CmbItemList
        '
        Me.CmbItemList.BackColor = System.Drawing.SystemColors.Window
        Me.CmbItemList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbItemList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbItemList.Location = New System.Drawing.Point(282, 37)
        Me.CmbItemList.Name = "CmbItemList"
        Me.CmbItemList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbItemList.Size = New System.Drawing.Size(157, 23)
        Me.CmbItemList.TabIndex = 27
        '
        'ChkReady
        '
        Me.ChkReady.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReady.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReady.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReady.Location = New System.Drawing.Point(46, 69)
        Me.ChkReady.Name = "ChkReady"
        Me.ChkReady.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReady.Size = New System.Drawing.Size(207, 28)
        Me.ChkReady.TabIndex = 26
        Me.ChkReady.Text = "Include Item Ready column"
        Me.ChkReady.UseVisualStyleBackColor = False
        '
        'ChkItem
        '
        Me.ChkItem.BackColor = System.Drawing.SystemColors.Control
        Me.ChkItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkItem.Location = New System.Drawing.Point(46, 35)
        Me.ChkItem.Name = "ChkItem"
        Me.ChkItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkItem.Size = New System.Drawing.Size(182, 28)
        Me.ChkItem.TabIndex = 25
        Me.ChkItem.Text = "Include Item List Setting"
        Me.ChkItem.UseVisualStyleBackColor = False
        '
        'ChkTotal
        '
        Me.ChkTotal.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotal.Location = New System.Drawing.Point(46, 137)
        Me.ChkTotal.Name = "ChkTotal"
        Me.ChkTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotal.Size = New System.Drawing.Size(240, 28)
        Me.ChkTotal.TabIndex = 24
        Me.ChkTotal.Text = "Include Price and Total columns"
        Me.ChkTotal.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.CmbCustList1)
        Me.GroupBox3.Controls.Add(Me.CmbCustList2)
        Me.GroupBox3.Controls.Add(Me.CmbCustList3)
        Me.GroupBox3.Controls.Add(Me.Frame8)
        Me.GroupBox3.Controls.Add(Me.LblCustList3)
        Me.GroupBox3.Controls.Add(Me.LblCustList2)
        Me.GroupBox3.Controls.Add(Me.LblCustList1)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(355, 235)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(470, 223)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Customer List selection"
        '
        'CmbCustList1
        '
        Me.CmbCustList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList1.Location = New System.Drawing.Point(288, 62)
        Me.CmbCustList1.Name = "CmbCustList1"
        Me.CmbCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList1.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList1.Sorted = True
        Me.CmbCustList1.TabIndex = 25
        '
        'CmbCustList2
        '
        Me.CmbCustList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList2.Location = New System.Drawing.Point(288, 98)
        Me.CmbCustList2.Name = "CmbCustList2"
        Me.CmbCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList2.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList2.Sorted = True
        Me.CmbCustList2.TabIndex = 24
        '
        'CmbCustList3
        '
        Me.CmbCustList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList3.Location = New System.Drawing.Point(288, 133)
        Me.CmbCustList3.Name = "CmbCustList3"
        Me.CmbCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList3.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList3.Sorted = True
        Me.CmbCustList3.TabIndex = 23
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.OptCust3)
        Me.Frame8.Controls.Add(Me.OptCust2)
        Me.Frame8.Controls.Add(Me.OptCust1)
        Me.Frame8.Controls.Add(Me.OptCustNone)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(188, 34)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(65, 169)
        Me.Frame8.TabIndex = 18
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Select"
        '
        'OptCust3
        '
        Me.OptCust3.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust3.Location = New System.Drawing.Point(23, 98)
        Me.OptCust3.Name = "OptCust3"
        Me.OptCust3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust3.Size = New System.Drawing.Size(19, 28)
        Me.OptCust3.TabIndex = 22
        Me.OptCust3.TabStop = True
        Me.OptCust3.UseVisualStyleBackColor = False
        '
        'OptCust2
        '
        Me.OptCust2.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust2.Location = New System.Drawing.Point(23, 62)
        Me.OptCust2.Name = "OptCust2"
        Me.OptCust2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust2.Size = New System.Drawing.Size(19, 28)
        Me.OptCust2.TabIndex = 21
        Me.OptCust2.TabStop = True
        Me.OptCust2.UseVisualStyleBackColor = False
        '
        'OptCust1
        '
        Me.OptCust1.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust1.Location = New System.Drawing.Point(23, 24)
        Me.OptCust1.Name = "OptCust1"
        Me.OptCust1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust1.Size = New System.Drawing.Size(19, 28)
        Me.OptCust1.TabIndex = 20
        Me.OptCust1.TabStop = True
        Me.OptCust1.UseVisualStyleBackColor = False
        '
        'OptCustNone
        '
        Me.OptCustNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustNone.Location = New System.Drawing.Point(23, 133)
        Me.OptCustNone.Name = "OptCustNone"
        Me.OptCustNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustNone.Size = New System.Drawing.Size(19, 28)
        Me.OptCustNone.TabIndex = 19
        Me.OptCustNone.TabStop = True
        Me.OptCustNone.UseVisualStyleBackColor = False
        '
        'LblCustList3
        '
        Me.LblCustList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList3.Location = New System.Drawing.Point(32, 141)
        Me.LblCustList3.Name = "LblCustList3"
        Me.LblCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList3.Size = New System.Drawing.Size(133, 24)
        Me.LblCustList3.TabIndex = 28
        Me.LblCustList3.Text = "3"
        '
        'LblCustList2
        '
        Me.LblCustList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList2.Location = New System.Drawing.Point(32, 104)
        Me.LblCustList2.Name = "LblCustList2"
        Me.LblCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList2.Size = New System.Drawing.Size(133, 21)
        Me.LblCustList2.TabIndex = 27
        Me.LblCustList2.Text = "2"
        '
        'LblCustList1
        '
        Me.LblCustList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList1.Location = New System.Drawing.Point(32, 65)
        Me.LblCustList1.Name = "LblCustList1"
        Me.LblCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList1.Size = New System.Drawing.Size(133, 24)
        Me.LblCustList1.TabIndex = 26
        Me.LblCustList1.Text = "1"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptSortPrmDate)
        Me.GroupBox2.Controls.Add(Me.OptSortDate)
        Me.GroupBox2.Controls.Add(Me.OptSortCust)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(38, 235)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(273, 223)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sort Options"
        '
        'OptSortPrmDate
        '
        Me.OptSortPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortPrmDate.Location = New System.Drawing.Point(50, 102)
        Me.OptSortPrmDate.Name = "OptSortPrmDate"
        Me.OptSortPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortPrmDate.Size = New System.Drawing.Size(200, 28)
        Me.OptSortPrmDate.TabIndex = 22
        Me.OptSortPrmDate.TabStop = True
        Me.OptSortPrmDate.Text = "Sort by Promised Date"
        Me.OptSortPrmDate.UseVisualStyleBackColor = False
        '
        'OptSortDate
        '
        Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortDate.Location = New System.Drawing.Point(50, 68)
        Me.OptSortDate.Name = "OptSortDate"
        Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortDate.Size = New System.Drawing.Size(200, 28)
        Me.OptSortDate.TabIndex = 21
        Me.OptSortDate.TabStop = True
        Me.OptSortDate.Text = "Sort by Date"
        Me.OptSortDate.UseVisualStyleBackColor = False
        '
        'OptSortCust
        '
        Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCust.Location = New System.Drawing.Point(50, 34)
        Me.OptSortCust.Name = "OptSortCust"
        Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCust.Size = New System.Drawing.Size(162, 28)
        Me.OptSortCust.TabIndex = 20
        Me.OptSortCust.TabStop = True
        Me.OptSortCust.Text = "Sort by Customer"
        Me.OptSortCust.UseVisualStyleBackColor = False
        '
        'ChkInclItem
        '
        Me.ChkInclItem.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclItem.Location = New System.Drawing.Point(50, 102)
        Me.ChkInclItem.Name = "ChkInclItem"
        Me.ChkInclItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclItem.Size = New System.Drawing.Size(179, 28)
        Me.ChkInclItem.TabIndex = 26
        Me.ChkInclItem.Text = "Include Item Orders only"
        Me.ChkInclItem.UseVisualStyleBackColor = False
        '
        'FilterSALEOC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(865, 580)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALEOC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sale Order Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptItem As System.Windows.Forms.RadioButton
    Public WithEvents OptCust As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkTotal As System.Windows.Forms.CheckBox
    Public WithEvents ChkItem As System.Windows.Forms.CheckBox
    Public WithEvents ChkReady As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents CmbCustList1 As System.Windows.Forms.ComboBox
    Public WithEvents CmbCustList2 As System.Windows.Forms.ComboBox
    Public WithEvents CmbCustList3 As System.Windows.Forms.ComboBox
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents OptCust3 As System.Windows.Forms.RadioButton
    Public WithEvents OptCust2 As System.Windows.Forms.RadioButton
    Public WithEvents OptCust1 As System.Windows.Forms.RadioButton
    Public WithEvents OptCustNone As System.Windows.Forms.RadioButton
    Public WithEvents LblCustList3 As System.Windows.Forms.Label
    Public WithEvents LblCustList2 As System.Windows.Forms.Label
    Public WithEvents LblCustList1 As System.Windows.Forms.Label
    Public WithEvents CmbItemList As System.Windows.Forms.ComboBox
    Public WithEvents ChkUpdate As System.Windows.Forms.CheckBox
    Public WithEvents ChkDateCols As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortPrmDate As System.Windows.Forms.RadioButton
    Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
    Public WithEvents ChkInclClosed As System.Windows.Forms.CheckBox
    Public WithEvents ChkInclItem As System.Windows.Forms.CheckBox
End Class
