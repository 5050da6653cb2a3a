<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPLItem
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
        Me.FrmGroups = New System.Windows.Forms.GroupBox()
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
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkSummary = New System.Windows.Forms.CheckBox()
        Me.OptInventory = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkNumber = New System.Windows.Forms.CheckBox()
        Me.OptName = New System.Windows.Forms.RadioButton()
        Me.OptDescr = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout
        Me.FrmGroups.SuspendLayout
        Me.Frame7.SuspendLayout
        Me.Frame3.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.SuspendLayout
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(55, 462)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(607, 72)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = false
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
        Me.Command1.UseVisualStyleBackColor = false
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(431, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = false
        '
        'FrmGroups
        '
        Me.FrmGroups.BackColor = System.Drawing.SystemColors.Control
        Me.FrmGroups.Controls.Add(Me.CmbList1)
        Me.FrmGroups.Controls.Add(Me.CmbList2)
        Me.FrmGroups.Controls.Add(Me.CmbList3)
        Me.FrmGroups.Controls.Add(Me.Frame7)
        Me.FrmGroups.Controls.Add(Me.LblList3)
        Me.FrmGroups.Controls.Add(Me.LblList2)
        Me.FrmGroups.Controls.Add(Me.LblList1)
        Me.FrmGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmGroups.Location = New System.Drawing.Point(55, 212)
        Me.FrmGroups.Name = "FrmGroups"
        Me.FrmGroups.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmGroups.Size = New System.Drawing.Size(607, 223)
        Me.FrmGroups.TabIndex = 19
        Me.FrmGroups.TabStop = false
        Me.FrmGroups.Text = "Item Group selection"
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(312, 53)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(199, 24)
        Me.CmbList1.Sorted = true
        Me.CmbList1.TabIndex = 25
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(312, 89)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(199, 24)
        Me.CmbList2.Sorted = true
        Me.CmbList2.TabIndex = 24
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(312, 124)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(199, 24)
        Me.CmbList3.Sorted = true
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
        Me.Frame7.Location = New System.Drawing.Point(226, 27)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(65, 169)
        Me.Frame7.TabIndex = 18
        Me.Frame7.TabStop = false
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
        Me.Opt3.TabStop = true
        Me.Opt3.UseVisualStyleBackColor = false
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
        Me.Opt2.TabStop = true
        Me.Opt2.UseVisualStyleBackColor = false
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
        Me.Opt1.TabStop = true
        Me.Opt1.UseVisualStyleBackColor = false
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
        Me.OptNone.TabStop = true
        Me.OptNone.UseVisualStyleBackColor = false
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(18, 129)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(174, 24)
        Me.LblList3.TabIndex = 28
        Me.LblList3.Text = "3"
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(18, 92)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(174, 21)
        Me.LblList2.TabIndex = 27
        Me.LblList2.Text = "2"
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(18, 53)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(174, 24)
        Me.LblList1.TabIndex = 26
        Me.LblList1.Text = "1"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkSummary)
        Me.Frame3.Controls.Add(Me.OptInventory)
        Me.Frame3.Controls.Add(Me.OptAll)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(55, 31)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(295, 153)
        Me.Frame3.TabIndex = 20
        Me.Frame3.TabStop = false
        Me.Frame3.Text = "Transaction Options"
        '
        'ChkSummary
        '
        Me.ChkSummary.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSummary.Location = New System.Drawing.Point(49, 29)
        Me.ChkSummary.Name = "ChkSummary"
        Me.ChkSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSummary.Size = New System.Drawing.Size(203, 28)
        Me.ChkSummary.TabIndex = 18
        Me.ChkSummary.Text = "Summarise Item Groups"
        Me.ChkSummary.UseVisualStyleBackColor = false
        '
        'OptInventory
        '
        Me.OptInventory.BackColor = System.Drawing.SystemColors.Control
        Me.OptInventory.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInventory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInventory.Location = New System.Drawing.Point(49, 65)
        Me.OptInventory.Name = "OptInventory"
        Me.OptInventory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInventory.Size = New System.Drawing.Size(220, 28)
        Me.OptInventory.TabIndex = 13
        Me.OptInventory.TabStop = true
        Me.OptInventory.Text = "Sales of Inventory Items only"
        Me.OptInventory.UseVisualStyleBackColor = false
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(49, 99)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(242, 28)
        Me.OptAll.TabIndex = 11
        Me.OptAll.TabStop = true
        Me.OptAll.Text = "Sales and Purchases for all Items"
        Me.OptAll.UseVisualStyleBackColor = false
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkNumber)
        Me.GroupBox2.Controls.Add(Me.OptName)
        Me.GroupBox2.Controls.Add(Me.OptDescr)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(408, 31)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(254, 153)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Item Details"
        '
        'ChkNumber
        '
        Me.ChkNumber.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNumber.Location = New System.Drawing.Point(41, 29)
        Me.ChkNumber.Name = "ChkNumber"
        Me.ChkNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNumber.Size = New System.Drawing.Size(175, 28)
        Me.ChkNumber.TabIndex = 17
        Me.ChkNumber.Text = "Show Item Number"
        Me.ChkNumber.UseVisualStyleBackColor = false
        '
        'OptName
        '
        Me.OptName.BackColor = System.Drawing.SystemColors.Control
        Me.OptName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptName.Location = New System.Drawing.Point(41, 63)
        Me.OptName.Name = "OptName"
        Me.OptName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptName.Size = New System.Drawing.Size(189, 28)
        Me.OptName.TabIndex = 15
        Me.OptName.TabStop = true
        Me.OptName.Text = "Show Item Name"
        Me.OptName.UseVisualStyleBackColor = false
        '
        'OptDescr
        '
        Me.OptDescr.BackColor = System.Drawing.SystemColors.Control
        Me.OptDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDescr.Location = New System.Drawing.Point(41, 99)
        Me.OptDescr.Name = "OptDescr"
        Me.OptDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDescr.Size = New System.Drawing.Size(189, 28)
        Me.OptDescr.TabIndex = 14
        Me.OptDescr.TabStop = true
        Me.OptDescr.Text = "Show Item Description"
        Me.OptDescr.UseVisualStyleBackColor = false
        '
        'FilterPLItem
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(715, 567)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.FrmGroups)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FilterPLItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(false)
        Me.FrmGroups.ResumeLayout(false)
        Me.Frame7.ResumeLayout(false)
        Me.Frame3.ResumeLayout(false)
        Me.GroupBox2.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents FrmGroups As GroupBox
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
    Public WithEvents Frame3 As GroupBox
    Public WithEvents OptInventory As RadioButton
    Public WithEvents OptAll As RadioButton
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents OptName As RadioButton
    Public WithEvents OptDescr As RadioButton
    Public WithEvents ChkNumber As CheckBox
    Public WithEvents ChkSummary As CheckBox
End Class
