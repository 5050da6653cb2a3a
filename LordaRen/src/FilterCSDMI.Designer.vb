<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FilterCSDMI
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptSortItemGroupCust = New System.Windows.Forms.RadioButton()
        Me.OptSortItemCustGroup = New System.Windows.Forms.RadioButton()
        Me.OptSortItemCust = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkLeft = New System.Windows.Forms.CheckBox()
        Me.ChkSummary = New System.Windows.Forms.CheckBox()
        Me.ChkRankOverAll = New System.Windows.Forms.CheckBox()
        Me.ChkExclCust = New System.Windows.Forms.CheckBox()
        Me.ChkSummGrp = New System.Windows.Forms.CheckBox()
        Me.ChkRankPerItem = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SortName = New System.Windows.Forms.RadioButton()
        Me.SortNbr = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.OptQty = New System.Windows.Forms.RadioButton()
        Me.OptValue = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmdGroup = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.ChkInclOrders = New System.Windows.Forms.CheckBox()
        Me.Frame6.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSortItemGroupCust)
        Me.Frame6.Controls.Add(Me.OptSortItemCustGroup)
        Me.Frame6.Controls.Add(Me.OptSortItemCust)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(53, 18)
        Me.Frame6.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(525, 121)
        Me.Frame6.TabIndex = 12
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Sort options"
        '
        'OptSortItemGroupCust
        '
        Me.OptSortItemGroupCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemGroupCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemGroupCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemGroupCust.Location = New System.Drawing.Point(168, 76)
        Me.OptSortItemGroupCust.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSortItemGroupCust.Name = "OptSortItemGroupCust"
        Me.OptSortItemGroupCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemGroupCust.Size = New System.Drawing.Size(329, 33)
        Me.OptSortItemGroupCust.TabIndex = 15
        Me.OptSortItemGroupCust.TabStop = True
        Me.OptSortItemGroupCust.Text = "Sort by Item Groups then Items"
        Me.OptSortItemGroupCust.UseVisualStyleBackColor = False
        '
        'OptSortItemCustGroup
        '
        Me.OptSortItemCustGroup.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemCustGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemCustGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemCustGroup.Location = New System.Drawing.Point(168, 47)
        Me.OptSortItemCustGroup.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSortItemCustGroup.Name = "OptSortItemCustGroup"
        Me.OptSortItemCustGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemCustGroup.Size = New System.Drawing.Size(329, 33)
        Me.OptSortItemCustGroup.TabIndex = 14
        Me.OptSortItemCustGroup.TabStop = True
        Me.OptSortItemCustGroup.Text = "Sort by Items then Customer Groups"
        Me.OptSortItemCustGroup.UseVisualStyleBackColor = False
        '
        'OptSortItemCust
        '
        Me.OptSortItemCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemCust.Location = New System.Drawing.Point(168, 19)
        Me.OptSortItemCust.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSortItemCust.Name = "OptSortItemCust"
        Me.OptSortItemCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemCust.Size = New System.Drawing.Size(329, 33)
        Me.OptSortItemCust.TabIndex = 13
        Me.OptSortItemCust.TabStop = True
        Me.OptSortItemCust.Text = "Sort by Items then Customers"
        Me.OptSortItemCust.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkInclOrders)
        Me.Frame4.Controls.Add(Me.ChkLeft)
        Me.Frame4.Controls.Add(Me.ChkSummary)
        Me.Frame4.Controls.Add(Me.ChkRankOverAll)
        Me.Frame4.Controls.Add(Me.ChkExclCust)
        Me.Frame4.Controls.Add(Me.ChkSummGrp)
        Me.Frame4.Controls.Add(Me.ChkRankPerItem)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(53, 154)
        Me.Frame4.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(525, 174)
        Me.Frame4.TabIndex = 18
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Other Options"
        '
        'ChkLeft
        '
        Me.ChkLeft.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLeft.Location = New System.Drawing.Point(70, 98)
        Me.ChkLeft.Name = "ChkLeft"
        Me.ChkLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLeft.Size = New System.Drawing.Size(201, 28)
        Me.ChkLeft.TabIndex = 30
        Me.ChkLeft.Text = "Print Total on the left"
        Me.ChkLeft.UseVisualStyleBackColor = False
        '
        'ChkSummary
        '
        Me.ChkSummary.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSummary.Location = New System.Drawing.Point(70, 26)
        Me.ChkSummary.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkSummary.Name = "ChkSummary"
        Me.ChkSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSummary.Size = New System.Drawing.Size(194, 34)
        Me.ChkSummary.TabIndex = 25
        Me.ChkSummary.Text = "Summary format"
        Me.ChkSummary.UseVisualStyleBackColor = False
        '
        'ChkRankOverAll
        '
        Me.ChkRankOverAll.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRankOverAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRankOverAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRankOverAll.Location = New System.Drawing.Point(304, 95)
        Me.ChkRankOverAll.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkRankOverAll.Name = "ChkRankOverAll"
        Me.ChkRankOverAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRankOverAll.Size = New System.Drawing.Size(194, 34)
        Me.ChkRankOverAll.TabIndex = 24
        Me.ChkRankOverAll.Text = "Sort by value all Items"
        Me.ChkRankOverAll.UseVisualStyleBackColor = False
        '
        'ChkExclCust
        '
        Me.ChkExclCust.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclCust.Location = New System.Drawing.Point(69, 60)
        Me.ChkExclCust.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkExclCust.Name = "ChkExclCust"
        Me.ChkExclCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclCust.Size = New System.Drawing.Size(221, 34)
        Me.ChkExclCust.TabIndex = 23
        Me.ChkExclCust.Text = "Exclude Customer details"
        Me.ChkExclCust.UseVisualStyleBackColor = False
        '
        'ChkSummGrp
        '
        Me.ChkSummGrp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSummGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSummGrp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSummGrp.Location = New System.Drawing.Point(304, 26)
        Me.ChkSummGrp.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkSummGrp.Name = "ChkSummGrp"
        Me.ChkSummGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSummGrp.Size = New System.Drawing.Size(194, 34)
        Me.ChkSummGrp.TabIndex = 20
        Me.ChkSummGrp.Text = "Summarise Groups"
        Me.ChkSummGrp.UseVisualStyleBackColor = False
        '
        'ChkRankPerItem
        '
        Me.ChkRankPerItem.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRankPerItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRankPerItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRankPerItem.Location = New System.Drawing.Point(304, 60)
        Me.ChkRankPerItem.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkRankPerItem.Name = "ChkRankPerItem"
        Me.ChkRankPerItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRankPerItem.Size = New System.Drawing.Size(193, 34)
        Me.ChkRankPerItem.TabIndex = 18
        Me.ChkRankPerItem.Text = "Sort by value within Item"
        Me.ChkRankPerItem.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 341)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(525, 162)
        Me.Frame1.TabIndex = 19
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.SortName)
        Me.GroupBox2.Controls.Add(Me.SortNbr)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(274, 22)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(212, 122)
        Me.GroupBox2.TabIndex = 7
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
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptBoth)
        Me.Frame3.Controls.Add(Me.OptQty)
        Me.Frame3.Controls.Add(Me.OptValue)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(33, 22)
        Me.Frame3.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(213, 122)
        Me.Frame3.TabIndex = 4
        Me.Frame3.TabStop = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(36, 81)
        Me.OptBoth.Margin = New System.Windows.Forms.Padding(4)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(161, 33)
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
        Me.OptQty.Location = New System.Drawing.Point(36, 49)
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
        Me.OptValue.Location = New System.Drawing.Point(36, 18)
        Me.OptValue.Margin = New System.Windows.Forms.Padding(4)
        Me.OptValue.Name = "OptValue"
        Me.OptValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptValue.Size = New System.Drawing.Size(132, 33)
        Me.OptValue.TabIndex = 6
        Me.OptValue.TabStop = True
        Me.OptValue.Text = "Print Value sold"
        Me.OptValue.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.CmdGroup)
        Me.GroupBox1.Controls.Add(Me.Command1)
        Me.GroupBox1.Controls.Add(Me.Exit_Renamed)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(53, 510)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(525, 72)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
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
        Me.Exit_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(380, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'ChkInclOrders
        '
        Me.ChkInclOrders.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclOrders.Location = New System.Drawing.Point(70, 130)
        Me.ChkInclOrders.Name = "ChkInclOrders"
        Me.ChkInclOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclOrders.Size = New System.Drawing.Size(201, 28)
        Me.ChkInclOrders.TabIndex = 31
        Me.ChkInclOrders.Text = "Include Sales Orders"
        Me.ChkInclOrders.UseVisualStyleBackColor = False
        '
        'FilterCSDMI
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(621, 606)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame6)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FilterCSDMI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame6.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortItemGroupCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSortItemCustGroup As System.Windows.Forms.RadioButton
    Public WithEvents OptSortItemCust As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents ChkRankOverAll As System.Windows.Forms.CheckBox
    Public WithEvents ChkExclCust As System.Windows.Forms.CheckBox
    Public WithEvents ChkSummGrp As System.Windows.Forms.CheckBox
    Public WithEvents ChkRankPerItem As System.Windows.Forms.CheckBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents OptQty As System.Windows.Forms.RadioButton
    Public WithEvents OptValue As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents CmdGroup As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents ChkSummary As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents SortName As System.Windows.Forms.RadioButton
    Public WithEvents SortNbr As System.Windows.Forms.RadioButton
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents ChkLeft As System.Windows.Forms.CheckBox
    Public WithEvents ChkInclOrders As System.Windows.Forms.CheckBox
#End Region
End Class
