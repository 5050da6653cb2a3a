<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVPFM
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmbList3 = New System.Windows.Forms.ComboBox()
        Me.CmbList2 = New System.Windows.Forms.ComboBox()
        Me.CmbList1 = New System.Windows.Forms.ComboBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptSelectNone = New System.Windows.Forms.RadioButton()
        Me.Opt1 = New System.Windows.Forms.RadioButton()
        Me.Opt2 = New System.Windows.Forms.RadioButton()
        Me.Opt3 = New System.Windows.Forms.RadioButton()
        Me.LblList1 = New System.Windows.Forms.Label()
        Me.LblList2 = New System.Windows.Forms.Label()
        Me.LblList3 = New System.Windows.Forms.Label()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.OptSortName = New System.Windows.Forms.RadioButton()
        Me.OptSortSuppl = New System.Windows.Forms.RadioButton()
        Me.OptSortNbr = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkSupplItem = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout
        Me.Frame1.SuspendLayout
        Me.Frame6.SuspendLayout
        Me.Frame8.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.SuspendLayout
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(31, 439)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(555, 72)
        Me.Frame2.TabIndex = 30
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(392, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = false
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
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(31, 191)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(555, 231)
        Me.Frame1.TabIndex = 29
        Me.Frame1.TabStop = false
        Me.Frame1.Text = "Item Group Options"
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(303, 137)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(178, 23)
        Me.CmbList3.Sorted = true
        Me.CmbList3.TabIndex = 15
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(303, 101)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(178, 23)
        Me.CmbList2.Sorted = true
        Me.CmbList2.TabIndex = 14
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(303, 66)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(178, 23)
        Me.CmbList1.Sorted = true
        Me.CmbList1.TabIndex = 13
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSelectNone)
        Me.Frame6.Controls.Add(Me.Opt1)
        Me.Frame6.Controls.Add(Me.Opt2)
        Me.Frame6.Controls.Add(Me.Opt3)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(215, 31)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(71, 178)
        Me.Frame6.TabIndex = 5
        Me.Frame6.TabStop = false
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
        Me.OptSelectNone.TabStop = true
        Me.OptSelectNone.UseVisualStyleBackColor = false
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
        Me.Opt1.TabStop = true
        Me.Opt1.UseVisualStyleBackColor = false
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
        Me.Opt2.TabStop = true
        Me.Opt2.UseVisualStyleBackColor = false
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
        Me.Opt3.TabStop = true
        Me.Opt3.UseVisualStyleBackColor = false
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(18, 70)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(178, 19)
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
        Me.LblList2.Size = New System.Drawing.Size(178, 19)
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
        Me.LblList3.Size = New System.Drawing.Size(178, 19)
        Me.LblList3.TabIndex = 16
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.OptSortName)
        Me.Frame8.Controls.Add(Me.OptSortSuppl)
        Me.Frame8.Controls.Add(Me.OptSortNbr)
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(31, 28)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(240, 143)
        Me.Frame8.TabIndex = 31
        Me.Frame8.TabStop = false
        Me.Frame8.Text = "Sorting"
        '
        'OptSortName
        '
        Me.OptSortName.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortName.Location = New System.Drawing.Point(60, 61)
        Me.OptSortName.Name = "OptSortName"
        Me.OptSortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortName.Size = New System.Drawing.Size(152, 28)
        Me.OptSortName.TabIndex = 35
        Me.OptSortName.TabStop = true
        Me.OptSortName.Text = "Sort by Item Name"
        Me.OptSortName.UseVisualStyleBackColor = false
        '
        'OptSortSuppl
        '
        Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortSuppl.Location = New System.Drawing.Point(60, 98)
        Me.OptSortSuppl.Name = "OptSortSuppl"
        Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortSuppl.Size = New System.Drawing.Size(152, 28)
        Me.OptSortSuppl.TabIndex = 34
        Me.OptSortSuppl.TabStop = true
        Me.OptSortSuppl.Text = "Sort by Supplier Item"
        Me.OptSortSuppl.UseVisualStyleBackColor = false
        '
        'OptSortNbr
        '
        Me.OptSortNbr.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortNbr.Location = New System.Drawing.Point(60, 27)
        Me.OptSortNbr.Name = "OptSortNbr"
        Me.OptSortNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortNbr.Size = New System.Drawing.Size(152, 28)
        Me.OptSortNbr.TabIndex = 21
        Me.OptSortNbr.TabStop = true
        Me.OptSortNbr.Text = "Sort by Item Number"
        Me.OptSortNbr.UseVisualStyleBackColor = false
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ChkSupplItem)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(346, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(240, 143)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Format Options"
        '
        'ChkSupplItem
        '
        Me.ChkSupplItem.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSupplItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSupplItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSupplItem.Location = New System.Drawing.Point(49, 28)
        Me.ChkSupplItem.Name = "ChkSupplItem"
        Me.ChkSupplItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSupplItem.Size = New System.Drawing.Size(164, 28)
        Me.ChkSupplItem.TabIndex = 53
        Me.ChkSupplItem.Text = "Show Supplier Item"
        Me.ChkSupplItem.UseVisualStyleBackColor = false
        '
        'FilterINVPFM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 532)
        Me.ControlBox = false
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FilterINVPFM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchase Order Form Options"
        Me.Frame2.ResumeLayout(false)
        Me.Frame1.ResumeLayout(false)
        Me.Frame6.ResumeLayout(false)
        Me.Frame8.ResumeLayout(false)
        Me.GroupBox1.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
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
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
    Public WithEvents OptSortNbr As System.Windows.Forms.RadioButton
    Public WithEvents OptSortName As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkSupplItem As System.Windows.Forms.CheckBox

End Class
