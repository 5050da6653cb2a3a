<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterITMVAR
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

    'WARNING: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptMth = New System.Windows.Forms.RadioButton()
        Me.OptYtd = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.IncludeQtyCols = New System.Windows.Forms.RadioButton()
        Me.ExcludeQtyCols = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ShowTwoCols = New System.Windows.Forms.RadioButton()
        Me.ShowThreeCols = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.OptIncrease = New System.Windows.Forms.RadioButton()
        Me.OptDecrease = New System.Windows.Forms.RadioButton()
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
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptMth)
        Me.GroupBox2.Controls.Add(Me.OptYtd)
        Me.GroupBox2.Location = New System.Drawing.Point(337, 137)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 142)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Use values from"
        '
        'OptMth
        '
        Me.OptMth.BackColor = System.Drawing.SystemColors.Control
        Me.OptMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMth.Location = New System.Drawing.Point(50, 27)
        Me.OptMth.Name = "OptMth"
        Me.OptMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMth.Size = New System.Drawing.Size(135, 27)
        Me.OptMth.TabIndex = 41
        Me.OptMth.TabStop = True
        Me.OptMth.Text = "Selected Period"
        Me.OptMth.UseVisualStyleBackColor = False
        '
        'OptYtd
        '
        Me.OptYtd.BackColor = System.Drawing.SystemColors.Control
        Me.OptYtd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptYtd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptYtd.Location = New System.Drawing.Point(50, 59)
        Me.OptYtd.Name = "OptYtd"
        Me.OptYtd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptYtd.Size = New System.Drawing.Size(135, 28)
        Me.OptYtd.TabIndex = 40
        Me.OptYtd.TabStop = True
        Me.OptYtd.Text = "Year To Date"
        Me.OptYtd.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.IncludeQtyCols)
        Me.GroupBox3.Controls.Add(Me.ExcludeQtyCols)
        Me.GroupBox3.Location = New System.Drawing.Point(337, 21)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(253, 102)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Show Quantities"
        '
        'IncludeQtyCols
        '
        Me.IncludeQtyCols.BackColor = System.Drawing.SystemColors.Control
        Me.IncludeQtyCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.IncludeQtyCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IncludeQtyCols.Location = New System.Drawing.Point(50, 24)
        Me.IncludeQtyCols.Name = "IncludeQtyCols"
        Me.IncludeQtyCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IncludeQtyCols.Size = New System.Drawing.Size(160, 27)
        Me.IncludeQtyCols.TabIndex = 41
        Me.IncludeQtyCols.TabStop = True
        Me.IncludeQtyCols.Text = "Include Quantity columns"
        Me.IncludeQtyCols.UseVisualStyleBackColor = False
        '
        'ExcludeQtyCols
        '
        Me.ExcludeQtyCols.BackColor = System.Drawing.SystemColors.Control
        Me.ExcludeQtyCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExcludeQtyCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExcludeQtyCols.Location = New System.Drawing.Point(50, 55)
        Me.ExcludeQtyCols.Name = "ExcludeQtyCols"
        Me.ExcludeQtyCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExcludeQtyCols.Size = New System.Drawing.Size(160, 28)
        Me.ExcludeQtyCols.TabIndex = 40
        Me.ExcludeQtyCols.TabStop = True
        Me.ExcludeQtyCols.Text = "Exclude Quantity columns"
        Me.ExcludeQtyCols.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ShowTwoCols)
        Me.GroupBox1.Controls.Add(Me.ShowThreeCols)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 102)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Annual Columns"
        '
        'ShowTwoCols
        '
        Me.ShowTwoCols.BackColor = System.Drawing.SystemColors.Control
        Me.ShowTwoCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowTwoCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowTwoCols.Location = New System.Drawing.Point(50, 24)
        Me.ShowTwoCols.Name = "ShowTwoCols"
        Me.ShowTwoCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowTwoCols.Size = New System.Drawing.Size(168, 27)
        Me.ShowTwoCols.TabIndex = 41
        Me.ShowTwoCols.TabStop = True
        Me.ShowTwoCols.Text = "Show Two Annual columns"
        Me.ShowTwoCols.UseVisualStyleBackColor = False
        '
        'ShowThreeCols
        '
        Me.ShowThreeCols.BackColor = System.Drawing.SystemColors.Control
        Me.ShowThreeCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowThreeCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowThreeCols.Location = New System.Drawing.Point(50, 55)
        Me.ShowThreeCols.Name = "ShowThreeCols"
        Me.ShowThreeCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowThreeCols.Size = New System.Drawing.Size(180, 28)
        Me.ShowThreeCols.TabIndex = 40
        Me.ShowThreeCols.TabStop = True
        Me.ShowThreeCols.Text = "Show Three Annual columns"
        Me.ShowThreeCols.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptCust)
        Me.Frame5.Controls.Add(Me.OptIncrease)
        Me.Frame5.Controls.Add(Me.OptDecrease)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(24, 137)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(253, 142)
        Me.Frame5.TabIndex = 47
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Sort Options"
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(50, 25)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(152, 28)
        Me.OptCust.TabIndex = 26
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Sort by Item"
        Me.OptCust.UseVisualStyleBackColor = False
        '
        'OptIncrease
        '
        Me.OptIncrease.BackColor = System.Drawing.SystemColors.Control
        Me.OptIncrease.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIncrease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptIncrease.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIncrease.Location = New System.Drawing.Point(50, 59)
        Me.OptIncrease.Name = "OptIncrease"
        Me.OptIncrease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIncrease.Size = New System.Drawing.Size(182, 28)
        Me.OptIncrease.TabIndex = 23
        Me.OptIncrease.TabStop = True
        Me.OptIncrease.Text = "Sort by Sales Increase"
        Me.OptIncrease.UseVisualStyleBackColor = False
        '
        'OptDecrease
        '
        Me.OptDecrease.BackColor = System.Drawing.SystemColors.Control
        Me.OptDecrease.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDecrease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDecrease.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDecrease.Location = New System.Drawing.Point(50, 93)
        Me.OptDecrease.Name = "OptDecrease"
        Me.OptDecrease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDecrease.Size = New System.Drawing.Size(180, 28)
        Me.OptDecrease.TabIndex = 22
        Me.OptDecrease.TabStop = True
        Me.OptDecrease.Text = "Sort by Sales Decrease"
        Me.OptDecrease.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 543)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(566, 72)
        Me.Frame2.TabIndex = 46
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(54, 26)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 7
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(421, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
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
        Me.Frame1.Location = New System.Drawing.Point(24, 295)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(566, 231)
        Me.Frame1.TabIndex = 51
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Group options"
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(279, 136)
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
        Me.CmbList2.Location = New System.Drawing.Point(279, 100)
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
        Me.CmbList1.Location = New System.Drawing.Point(279, 65)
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
        Me.Frame6.Location = New System.Drawing.Point(200, 30)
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
        Me.OptSelectNone.Location = New System.Drawing.Point(24, 139)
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
        Me.Opt1.Location = New System.Drawing.Point(24, 33)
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
        Me.Opt2.Location = New System.Drawing.Point(24, 70)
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
        Me.Opt3.Location = New System.Drawing.Point(24, 104)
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
        Me.LblList1.Location = New System.Drawing.Point(32, 63)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(151, 21)
        Me.LblList1.TabIndex = 14
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(35, 100)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(148, 23)
        Me.LblList2.TabIndex = 13
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(35, 134)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(148, 25)
        Me.LblList3.TabIndex = 12
        '
        'FilterITMVAR
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(625, 639)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterITMVAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Variance Options"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptMth As System.Windows.Forms.RadioButton
    Public WithEvents OptYtd As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents IncludeQtyCols As System.Windows.Forms.RadioButton
    Public WithEvents ExcludeQtyCols As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ShowTwoCols As System.Windows.Forms.RadioButton
    Public WithEvents ShowThreeCols As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptCust As System.Windows.Forms.RadioButton
    Public WithEvents OptIncrease As System.Windows.Forms.RadioButton
    Public WithEvents OptDecrease As System.Windows.Forms.RadioButton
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
End Class
