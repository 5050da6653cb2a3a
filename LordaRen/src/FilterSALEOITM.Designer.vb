<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEOITM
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmbCustType = New System.Windows.Forms.ComboBox()
        Me.ChkSortType = New System.Windows.Forms.CheckBox()
        Me.ChkUpdate = New System.Windows.Forms.CheckBox()
        Me.ChkDateCols = New System.Windows.Forms.CheckBox()
        Me.ChkReady = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmbList1 = New System.Windows.Forms.ComboBox()
        Me.CmbList2 = New System.Windows.Forms.ComboBox()
        Me.CmbList3 = New System.Windows.Forms.ComboBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.Opt3 = New System.Windows.Forms.RadioButton()
        Me.Opt2 = New System.Windows.Forms.RadioButton()
        Me.Opt1 = New System.Windows.Forms.RadioButton()
        Me.OptNone = New System.Windows.Forms.RadioButton()
        Me.LblList3 = New System.Windows.Forms.Label()
        Me.LblList2 = New System.Windows.Forms.Label()
        Me.LblList1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptItem = New System.Windows.Forms.RadioButton()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.ChkInclClosed = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CmbCustType)
        Me.GroupBox2.Controls.Add(Me.ChkSortType)
        Me.GroupBox2.Controls.Add(Me.ChkUpdate)
        Me.GroupBox2.Controls.Add(Me.ChkDateCols)
        Me.GroupBox2.Controls.Add(Me.ChkReady)
        Me.GroupBox2.Controls.Add(Me.ChkNewPage)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(355, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(454, 189)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "List Format Options"
        '
        'CmbCustType
        '
        Me.CmbCustType.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustType.Location = New System.Drawing.Point(262, 107)
        Me.CmbCustType.Name = "CmbCustType"
        Me.CmbCustType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustType.Size = New System.Drawing.Size(155, 24)
        Me.CmbCustType.TabIndex = 31
        '
        'ChkSortType
        '
        Me.ChkSortType.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSortType.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSortType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSortType.Location = New System.Drawing.Point(42, 105)
        Me.ChkSortType.Name = "ChkSortType"
        Me.ChkSortType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSortType.Size = New System.Drawing.Size(197, 28)
        Me.ChkSortType.TabIndex = 30
        Me.ChkSortType.Text = "Sort by Customer Type"
        Me.ChkSortType.UseVisualStyleBackColor = False
        '
        'ChkUpdate
        '
        Me.ChkUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUpdate.Location = New System.Drawing.Point(262, 34)
        Me.ChkUpdate.Name = "ChkUpdate"
        Me.ChkUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUpdate.Size = New System.Drawing.Size(169, 28)
        Me.ChkUpdate.TabIndex = 29
        Me.ChkUpdate.Text = "Update from Excel file"
        Me.ChkUpdate.UseVisualStyleBackColor = False
        '
        'ChkDateCols
        '
        Me.ChkDateCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDateCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDateCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDateCols.Location = New System.Drawing.Point(42, 69)
        Me.ChkDateCols.Name = "ChkDateCols"
        Me.ChkDateCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDateCols.Size = New System.Drawing.Size(228, 28)
        Me.ChkDateCols.TabIndex = 28
        Me.ChkDateCols.Text = "Include Progress columns"
        Me.ChkDateCols.UseVisualStyleBackColor = False
        '
        'ChkReady
        '
        Me.ChkReady.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReady.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReady.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReady.Location = New System.Drawing.Point(42, 35)
        Me.ChkReady.Name = "ChkReady"
        Me.ChkReady.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReady.Size = New System.Drawing.Size(199, 28)
        Me.ChkReady.TabIndex = 27
        Me.ChkReady.Text = "Include Item Ready column"
        Me.ChkReady.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(42, 139)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(228, 28)
        Me.ChkNewPage.TabIndex = 26
        Me.ChkNewPage.Text = "New page for each List Setting"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.CmbList1)
        Me.GroupBox4.Controls.Add(Me.CmbList2)
        Me.GroupBox4.Controls.Add(Me.CmbList3)
        Me.GroupBox4.Controls.Add(Me.Frame7)
        Me.GroupBox4.Controls.Add(Me.LblList3)
        Me.GroupBox4.Controls.Add(Me.LblList2)
        Me.GroupBox4.Controls.Add(Me.LblList1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(32, 234)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(777, 223)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Item List selection"
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(409, 58)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(155, 24)
        Me.CmbList1.Sorted = True
        Me.CmbList1.TabIndex = 25
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(409, 94)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(155, 24)
        Me.CmbList2.Sorted = True
        Me.CmbList2.TabIndex = 24
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(409, 129)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(155, 24)
        Me.CmbList3.Sorted = True
        Me.CmbList3.TabIndex = 23
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.Opt3)
        Me.Frame7.Controls.Add(Me.Opt2)
        Me.Frame7.Controls.Add(Me.Opt1)
        Me.Frame7.Controls.Add(Me.OptNone)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(308, 32)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(65, 169)
        Me.Frame7.TabIndex = 18
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Select"
        '
        'Opt3
        '
        Me.Opt3.BackColor = System.Drawing.SystemColors.Control
        Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt3.Location = New System.Drawing.Point(23, 98)
        Me.Opt3.Name = "Opt3"
        Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt3.Size = New System.Drawing.Size(19, 28)
        Me.Opt3.TabIndex = 22
        Me.Opt3.TabStop = True
        Me.Opt3.UseVisualStyleBackColor = False
        '
        'Opt2
        '
        Me.Opt2.BackColor = System.Drawing.SystemColors.Control
        Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt2.Location = New System.Drawing.Point(23, 62)
        Me.Opt2.Name = "Opt2"
        Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt2.Size = New System.Drawing.Size(19, 28)
        Me.Opt2.TabIndex = 21
        Me.Opt2.TabStop = True
        Me.Opt2.UseVisualStyleBackColor = False
        '
        'Opt1
        '
        Me.Opt1.BackColor = System.Drawing.SystemColors.Control
        Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt1.Location = New System.Drawing.Point(23, 24)
        Me.Opt1.Name = "Opt1"
        Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt1.Size = New System.Drawing.Size(19, 28)
        Me.Opt1.TabIndex = 20
        Me.Opt1.TabStop = True
        Me.Opt1.UseVisualStyleBackColor = False
        '
        'OptNone
        '
        Me.OptNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNone.Location = New System.Drawing.Point(23, 133)
        Me.OptNone.Name = "OptNone"
        Me.OptNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNone.Size = New System.Drawing.Size(19, 28)
        Me.OptNone.TabIndex = 19
        Me.OptNone.TabStop = True
        Me.OptNone.UseVisualStyleBackColor = False
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(117, 138)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(175, 24)
        Me.LblList3.TabIndex = 28
        Me.LblList3.Text = "3"
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(117, 101)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(175, 21)
        Me.LblList2.TabIndex = 27
        Me.LblList2.Text = "2"
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(117, 62)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(175, 24)
        Me.LblList1.TabIndex = 26
        Me.LblList1.Text = "1"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(32, 477)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(777, 72)
        Me.Frame2.TabIndex = 25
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(605, 27)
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
        Me.Frame5.Controls.Add(Me.ChkInclClosed)
        Me.Frame5.Controls.Add(Me.OptItem)
        Me.Frame5.Controls.Add(Me.OptCust)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(32, 22)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(273, 189)
        Me.Frame5.TabIndex = 26
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Format Options"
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
        'ChkInclClosed
        '
        Me.ChkInclClosed.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclClosed.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclClosed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclClosed.Location = New System.Drawing.Point(50, 139)
        Me.ChkInclClosed.Name = "ChkInclClosed"
        Me.ChkInclClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclClosed.Size = New System.Drawing.Size(179, 28)
        Me.ChkInclClosed.TabIndex = 26
        Me.ChkInclClosed.Text = "Include Closed Orders"
        Me.ChkInclClosed.UseVisualStyleBackColor = False
        '
        'FilterSALEOITM
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(852, 579)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALEOITM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Format Options"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents ChkDateCols As CheckBox
    Public WithEvents ChkReady As CheckBox
    Public WithEvents ChkNewPage As CheckBox
    Public WithEvents GroupBox4 As GroupBox
    Public WithEvents CmbList1 As ComboBox
    Public WithEvents CmbList2 As ComboBox
    Public WithEvents CmbList3 As ComboBox
    Public WithEvents Frame7 As GroupBox
    Public WithEvents Opt3 As RadioButton
    Public WithEvents Opt2 As RadioButton
    Public WithEvents Opt1 As RadioButton
    Public WithEvents OptNone As RadioButton
    Public WithEvents LblList3 As Label
    Public WithEvents LblList2 As Label
    Public WithEvents LblList1 As Label
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Frame5 As GroupBox
    Public WithEvents OptItem As RadioButton
    Public WithEvents OptCust As RadioButton
    Public WithEvents ChkUpdate As CheckBox
    Public WithEvents ChkSortType As CheckBox
    Public WithEvents CmbCustType As ComboBox
    Public WithEvents ChkInclClosed As CheckBox
End Class
