<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCSDMC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents ChkRankOverAll As System.Windows.Forms.CheckBox
    Public WithEvents ChkExclItem As System.Windows.Forms.CheckBox
    Public WithEvents ChkContact As System.Windows.Forms.CheckBox
    Public WithEvents ChkSummGrp As System.Windows.Forms.CheckBox
    Public WithEvents ChkShipping As System.Windows.Forms.CheckBox
    Public WithEvents ChkRankPerCust As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortCustGroupItem As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCustItemGroup As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCustItem As System.Windows.Forms.RadioButton
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents CmdGroup As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkLeft = New System.Windows.Forms.CheckBox()
        Me.ChkSummary = New System.Windows.Forms.CheckBox()
        Me.ChkRankOverAll = New System.Windows.Forms.CheckBox()
        Me.ChkExclItem = New System.Windows.Forms.CheckBox()
        Me.ChkContact = New System.Windows.Forms.CheckBox()
        Me.ChkSummGrp = New System.Windows.Forms.CheckBox()
        Me.ChkShipping = New System.Windows.Forms.CheckBox()
        Me.ChkRankPerCust = New System.Windows.Forms.CheckBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptSortCustGroupItem = New System.Windows.Forms.RadioButton()
        Me.OptSortCustItemGroup = New System.Windows.Forms.RadioButton()
        Me.OptSortCustItem = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CmdGroup = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SortName = New System.Windows.Forms.RadioButton()
        Me.SortNbr = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.OptQty = New System.Windows.Forms.RadioButton()
        Me.OptValue = New System.Windows.Forms.RadioButton()
        Me.ChkExclCust = New System.Windows.Forms.CheckBox()
        Me.Frame4.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkLeft)
        Me.Frame4.Controls.Add(Me.ChkSummary)
        Me.Frame4.Controls.Add(Me.ChkRankOverAll)
        Me.Frame4.Controls.Add(Me.ChkExclItem)
        Me.Frame4.Controls.Add(Me.ChkContact)
        Me.Frame4.Controls.Add(Me.ChkSummGrp)
        Me.Frame4.Controls.Add(Me.ChkShipping)
        Me.Frame4.Controls.Add(Me.ChkRankPerCust)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(53, 156)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(518, 163)
        Me.Frame4.TabIndex = 17
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Other Options"
        '
        'ChkLeft
        '
        Me.ChkLeft.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLeft.Location = New System.Drawing.Point(301, 122)
        Me.ChkLeft.Name = "ChkLeft"
        Me.ChkLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLeft.Size = New System.Drawing.Size(201, 28)
        Me.ChkLeft.TabIndex = 29
        Me.ChkLeft.Text = "Print Total on the left"
        Me.ChkLeft.UseVisualStyleBackColor = False
        '
        'ChkSummary
        '
        Me.ChkSummary.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSummary.Location = New System.Drawing.Point(70, 19)
        Me.ChkSummary.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkSummary.Name = "ChkSummary"
        Me.ChkSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSummary.Size = New System.Drawing.Size(194, 34)
        Me.ChkSummary.TabIndex = 28
        Me.ChkSummary.Text = "Summary format"
        Me.ChkSummary.UseVisualStyleBackColor = False
        '
        'ChkRankOverAll
        '
        Me.ChkRankOverAll.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRankOverAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRankOverAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRankOverAll.Location = New System.Drawing.Point(301, 88)
        Me.ChkRankOverAll.Name = "ChkRankOverAll"
        Me.ChkRankOverAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRankOverAll.Size = New System.Drawing.Size(201, 28)
        Me.ChkRankOverAll.TabIndex = 24
        Me.ChkRankOverAll.Text = "Sort by value all Customers"
        Me.ChkRankOverAll.UseVisualStyleBackColor = False
        '
        'ChkExclItem
        '
        Me.ChkExclItem.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclItem.Location = New System.Drawing.Point(70, 88)
        Me.ChkExclItem.Name = "ChkExclItem"
        Me.ChkExclItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclItem.Size = New System.Drawing.Size(166, 28)
        Me.ChkExclItem.TabIndex = 23
        Me.ChkExclItem.Text = "Exclude Item details"
        Me.ChkExclItem.UseVisualStyleBackColor = False
        '
        'ChkContact
        '
        Me.ChkContact.BackColor = System.Drawing.SystemColors.Control
        Me.ChkContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkContact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkContact.Location = New System.Drawing.Point(70, 122)
        Me.ChkContact.Name = "ChkContact"
        Me.ChkContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkContact.Size = New System.Drawing.Size(166, 28)
        Me.ChkContact.TabIndex = 21
        Me.ChkContact.Text = "Print Contact details"
        Me.ChkContact.UseVisualStyleBackColor = False
        '
        'ChkSummGrp
        '
        Me.ChkSummGrp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSummGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSummGrp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSummGrp.Location = New System.Drawing.Point(301, 25)
        Me.ChkSummGrp.Name = "ChkSummGrp"
        Me.ChkSummGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSummGrp.Size = New System.Drawing.Size(182, 28)
        Me.ChkSummGrp.TabIndex = 20
        Me.ChkSummGrp.Text = "Summarise Groups"
        Me.ChkSummGrp.UseVisualStyleBackColor = False
        '
        'ChkShipping
        '
        Me.ChkShipping.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShipping.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShipping.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkShipping.Location = New System.Drawing.Point(70, 56)
        Me.ChkShipping.Name = "ChkShipping"
        Me.ChkShipping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShipping.Size = New System.Drawing.Size(183, 28)
        Me.ChkShipping.TabIndex = 19
        Me.ChkShipping.Text = "Use Shipping Address"
        Me.ChkShipping.UseVisualStyleBackColor = False
        '
        'ChkRankPerCust
        '
        Me.ChkRankPerCust.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRankPerCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRankPerCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRankPerCust.Location = New System.Drawing.Point(301, 57)
        Me.ChkRankPerCust.Name = "ChkRankPerCust"
        Me.ChkRankPerCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRankPerCust.Size = New System.Drawing.Size(213, 28)
        Me.ChkRankPerCust.TabIndex = 18
        Me.ChkRankPerCust.Text = "Sort by value within Customer"
        Me.ChkRankPerCust.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSortCustGroupItem)
        Me.Frame6.Controls.Add(Me.OptSortCustItemGroup)
        Me.Frame6.Controls.Add(Me.OptSortCustItem)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(53, 18)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(518, 126)
        Me.Frame6.TabIndex = 11
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Sort options"
        '
        'OptSortCustGroupItem
        '
        Me.OptSortCustGroupItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCustGroupItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCustGroupItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCustGroupItem.Location = New System.Drawing.Point(166, 79)
        Me.OptSortCustGroupItem.Name = "OptSortCustGroupItem"
        Me.OptSortCustGroupItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCustGroupItem.Size = New System.Drawing.Size(259, 27)
        Me.OptSortCustGroupItem.TabIndex = 15
        Me.OptSortCustGroupItem.TabStop = True
        Me.OptSortCustGroupItem.Text = "Sort by Customer Groups then Customers"
        Me.OptSortCustGroupItem.UseVisualStyleBackColor = False
        '
        'OptSortCustItemGroup
        '
        Me.OptSortCustItemGroup.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCustItemGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCustItemGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCustItemGroup.Location = New System.Drawing.Point(166, 50)
        Me.OptSortCustItemGroup.Name = "OptSortCustItemGroup"
        Me.OptSortCustItemGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCustItemGroup.Size = New System.Drawing.Size(276, 27)
        Me.OptSortCustItemGroup.TabIndex = 14
        Me.OptSortCustItemGroup.TabStop = True
        Me.OptSortCustItemGroup.Text = "Sort by Customers then Item Groups"
        Me.OptSortCustItemGroup.UseVisualStyleBackColor = False
        '
        'OptSortCustItem
        '
        Me.OptSortCustItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCustItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCustItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCustItem.Location = New System.Drawing.Point(166, 17)
        Me.OptSortCustItem.Name = "OptSortCustItem"
        Me.OptSortCustItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCustItem.Size = New System.Drawing.Size(247, 27)
        Me.OptSortCustItem.TabIndex = 13
        Me.OptSortCustItem.TabStop = True
        Me.OptSortCustItem.Text = "Sort by Customers then Items"
        Me.OptSortCustItem.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CmdGroup)
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 495)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(518, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'CmdGroup
        '
        Me.CmdGroup.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdGroup.Location = New System.Drawing.Point(212, 27)
        Me.CmdGroup.Name = "CmdGroup"
        Me.CmdGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdGroup.Size = New System.Drawing.Size(89, 28)
        Me.CmdGroup.TabIndex = 12
        Me.CmdGroup.Text = "Group"
        Me.CmdGroup.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(36, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(380, 27)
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
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 325)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(518, 164)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkExclCust)
        Me.GroupBox2.Controls.Add(Me.SortName)
        Me.GroupBox2.Controls.Add(Me.SortNbr)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(271, 21)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(212, 122)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'SortName
        '
        Me.SortName.BackColor = System.Drawing.SystemColors.Control
        Me.SortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SortName.Location = New System.Drawing.Point(36, 49)
        Me.SortName.Margin = New System.Windows.Forms.Padding(4)
        Me.SortName.Name = "SortName"
        Me.SortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SortName.Size = New System.Drawing.Size(147, 33)
        Me.SortName.TabIndex = 7
        Me.SortName.TabStop = True
        Me.SortName.Text = "Sort by Item Name"
        Me.SortName.UseVisualStyleBackColor = False
        '
        'SortNbr
        '
        Me.SortNbr.BackColor = System.Drawing.SystemColors.Control
        Me.SortNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.SortNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SortNbr.Location = New System.Drawing.Point(36, 18)
        Me.SortNbr.Margin = New System.Windows.Forms.Padding(4)
        Me.SortNbr.Name = "SortNbr"
        Me.SortNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SortNbr.Size = New System.Drawing.Size(158, 33)
        Me.SortNbr.TabIndex = 6
        Me.SortNbr.TabStop = True
        Me.SortNbr.Text = "Sort by Item Number"
        Me.SortNbr.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptBoth)
        Me.GroupBox1.Controls.Add(Me.OptQty)
        Me.GroupBox1.Controls.Add(Me.OptValue)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(38, 21)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(198, 122)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(32, 80)
        Me.OptBoth.Margin = New System.Windows.Forms.Padding(4)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(162, 33)
        Me.OptBoth.TabIndex = 8
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Print Value and Units"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptQty
        '
        Me.OptQty.BackColor = System.Drawing.SystemColors.Control
        Me.OptQty.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptQty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptQty.Location = New System.Drawing.Point(32, 49)
        Me.OptQty.Margin = New System.Windows.Forms.Padding(4)
        Me.OptQty.Name = "OptQty"
        Me.OptQty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptQty.Size = New System.Drawing.Size(147, 33)
        Me.OptQty.TabIndex = 7
        Me.OptQty.TabStop = True
        Me.OptQty.Text = "Print Units sold"
        Me.OptQty.UseVisualStyleBackColor = False
        '
        'OptValue
        '
        Me.OptValue.BackColor = System.Drawing.SystemColors.Control
        Me.OptValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptValue.Location = New System.Drawing.Point(32, 18)
        Me.OptValue.Margin = New System.Windows.Forms.Padding(4)
        Me.OptValue.Name = "OptValue"
        Me.OptValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptValue.Size = New System.Drawing.Size(132, 33)
        Me.OptValue.TabIndex = 6
        Me.OptValue.TabStop = True
        Me.OptValue.Text = "Print Value sold"
        Me.OptValue.UseVisualStyleBackColor = False
        '
        'ChkExclCust
        '
        Me.ChkExclCust.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclCust.Location = New System.Drawing.Point(36, 83)
        Me.ChkExclCust.Name = "ChkExclCust"
        Me.ChkExclCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclCust.Size = New System.Drawing.Size(135, 28)
        Me.ChkExclCust.TabIndex = 25
        Me.ChkExclCust.Text = "Exclude Customers"
        Me.ChkExclCust.UseVisualStyleBackColor = False
        '
        'FilterCSDMC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(621, 593)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCSDMC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkSummary As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptQty As System.Windows.Forms.RadioButton
    Public WithEvents OptValue As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents SortName As System.Windows.Forms.RadioButton
    Public WithEvents SortNbr As System.Windows.Forms.RadioButton
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents ChkLeft As System.Windows.Forms.CheckBox
    Public WithEvents ChkExclCust As System.Windows.Forms.CheckBox
End Class
