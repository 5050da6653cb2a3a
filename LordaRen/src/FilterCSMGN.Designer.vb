<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCSMGN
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
        Me.FrameFilters = New System.Windows.Forms.GroupBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptNone = New System.Windows.Forms.RadioButton()
        Me.Opt1 = New System.Windows.Forms.RadioButton()
        Me.Opt2 = New System.Windows.Forms.RadioButton()
        Me.Opt3 = New System.Windows.Forms.RadioButton()
        Me.CmbList3 = New System.Windows.Forms.ComboBox()
        Me.CmbList2 = New System.Windows.Forms.ComboBox()
        Me.CmbList1 = New System.Windows.Forms.ComboBox()
        Me.LblList1 = New System.Windows.Forms.Label()
        Me.LblList2 = New System.Windows.Forms.Label()
        Me.LblList3 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkCOS = New System.Windows.Forms.CheckBox()
        Me.ChkBgtVariance = New System.Windows.Forms.CheckBox()
        Me.ChkBgtValues = New System.Windows.Forms.CheckBox()
        Me.ChkMgnValue = New System.Windows.Forms.CheckBox()
        Me.ChkMgnPercent = New System.Windows.Forms.CheckBox()
        Me.ChkSales = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.OptSales = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkItemOnly = New System.Windows.Forms.CheckBox()
        Me.OptLeft = New System.Windows.Forms.RadioButton()
        Me.OptRight = New System.Windows.Forms.RadioButton()
        Me.BudgetFrame = New System.Windows.Forms.GroupBox()
        Me.ChkUseBgt = New System.Windows.Forms.CheckBox()
        Me.OptBgtMYOB = New System.Windows.Forms.RadioButton()
        Me.OptBgtExcel = New System.Windows.Forms.RadioButton()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.FrameFilters.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.BudgetFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameFilters
        '
        Me.FrameFilters.BackColor = System.Drawing.SystemColors.Control
        Me.FrameFilters.Controls.Add(Me.Frame6)
        Me.FrameFilters.Controls.Add(Me.CmbList3)
        Me.FrameFilters.Controls.Add(Me.CmbList2)
        Me.FrameFilters.Controls.Add(Me.CmbList1)
        Me.FrameFilters.Controls.Add(Me.LblList1)
        Me.FrameFilters.Controls.Add(Me.LblList2)
        Me.FrameFilters.Controls.Add(Me.LblList3)
        Me.FrameFilters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameFilters.Location = New System.Drawing.Point(33, 324)
        Me.FrameFilters.Name = "FrameFilters"
        Me.FrameFilters.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameFilters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameFilters.Size = New System.Drawing.Size(798, 222)
        Me.FrameFilters.TabIndex = 18
        Me.FrameFilters.TabStop = False
        Me.FrameFilters.Text = "Custom List Settings"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptNone)
        Me.Frame6.Controls.Add(Me.Opt1)
        Me.Frame6.Controls.Add(Me.Opt2)
        Me.Frame6.Controls.Add(Me.Opt3)
        Me.Frame6.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(223, 23)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(64, 180)
        Me.Frame6.TabIndex = 8
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Select"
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
        Me.OptNone.TabIndex = 15
        Me.OptNone.TabStop = True
        Me.OptNone.UseVisualStyleBackColor = False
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
        Me.Opt1.TabIndex = 9
        Me.Opt1.TabStop = True
        Me.Opt1.UseVisualStyleBackColor = False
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
        Me.Opt2.TabIndex = 11
        Me.Opt2.TabStop = True
        Me.Opt2.UseVisualStyleBackColor = False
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
        Me.Opt3.TabIndex = 13
        Me.Opt3.TabStop = True
        Me.Opt3.UseVisualStyleBackColor = False
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(311, 124)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(214, 21)
        Me.CmbList3.Sorted = True
        Me.CmbList3.TabIndex = 7
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(311, 89)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(214, 21)
        Me.CmbList2.Sorted = True
        Me.CmbList2.TabIndex = 6
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(311, 53)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(214, 21)
        Me.CmbList1.Sorted = True
        Me.CmbList1.TabIndex = 5
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(18, 53)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(182, 19)
        Me.LblList1.TabIndex = 14
        Me.LblList1.Text = "1"
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(18, 92)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(182, 19)
        Me.LblList2.TabIndex = 12
        Me.LblList2.Text = "2"
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(18, 129)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(182, 19)
        Me.LblList3.TabIndex = 10
        Me.LblList3.Text = "3"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(33, 561)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(798, 72)
        Me.Frame2.TabIndex = 17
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(634, 27)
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
        Me.Frame3.Controls.Add(Me.ChkCOS)
        Me.Frame3.Controls.Add(Me.ChkBgtVariance)
        Me.Frame3.Controls.Add(Me.ChkBgtValues)
        Me.Frame3.Controls.Add(Me.ChkMgnValue)
        Me.Frame3.Controls.Add(Me.ChkMgnPercent)
        Me.Frame3.Controls.Add(Me.ChkSales)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(33, 24)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(284, 283)
        Me.Frame3.TabIndex = 19
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Report Rows"
        '
        'ChkCOS
        '
        Me.ChkCOS.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCOS.Location = New System.Drawing.Point(62, 60)
        Me.ChkCOS.Name = "ChkCOS"
        Me.ChkCOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCOS.Size = New System.Drawing.Size(180, 29)
        Me.ChkCOS.TabIndex = 17
        Me.ChkCOS.Text = "Include Cost of Sales"
        Me.ChkCOS.UseVisualStyleBackColor = False
        '
        'ChkBgtVariance
        '
        Me.ChkBgtVariance.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBgtVariance.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBgtVariance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBgtVariance.Location = New System.Drawing.Point(62, 199)
        Me.ChkBgtVariance.Name = "ChkBgtVariance"
        Me.ChkBgtVariance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBgtVariance.Size = New System.Drawing.Size(168, 29)
        Me.ChkBgtVariance.TabIndex = 16
        Me.ChkBgtVariance.Text = "Include Budget Variance"
        Me.ChkBgtVariance.UseVisualStyleBackColor = False
        '
        'ChkBgtValues
        '
        Me.ChkBgtValues.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBgtValues.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBgtValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBgtValues.Location = New System.Drawing.Point(62, 164)
        Me.ChkBgtValues.Name = "ChkBgtValues"
        Me.ChkBgtValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBgtValues.Size = New System.Drawing.Size(150, 29)
        Me.ChkBgtValues.TabIndex = 15
        Me.ChkBgtValues.Text = "Include Budget Values"
        Me.ChkBgtValues.UseVisualStyleBackColor = False
        '
        'ChkMgnValue
        '
        Me.ChkMgnValue.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMgnValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMgnValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMgnValue.Location = New System.Drawing.Point(62, 129)
        Me.ChkMgnValue.Name = "ChkMgnValue"
        Me.ChkMgnValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMgnValue.Size = New System.Drawing.Size(150, 29)
        Me.ChkMgnValue.TabIndex = 14
        Me.ChkMgnValue.Text = "Include Margin Values"
        Me.ChkMgnValue.UseVisualStyleBackColor = False
        '
        'ChkMgnPercent
        '
        Me.ChkMgnPercent.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMgnPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMgnPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMgnPercent.Location = New System.Drawing.Point(62, 94)
        Me.ChkMgnPercent.Name = "ChkMgnPercent"
        Me.ChkMgnPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMgnPercent.Size = New System.Drawing.Size(166, 29)
        Me.ChkMgnPercent.TabIndex = 13
        Me.ChkMgnPercent.Text = "Include Margin Percent"
        Me.ChkMgnPercent.UseVisualStyleBackColor = False
        '
        'ChkSales
        '
        Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSales.Location = New System.Drawing.Point(62, 25)
        Me.ChkSales.Name = "ChkSales"
        Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSales.Size = New System.Drawing.Size(168, 29)
        Me.ChkSales.TabIndex = 12
        Me.ChkSales.Text = "Include Customer Sales"
        Me.ChkSales.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptCust)
        Me.GroupBox1.Controls.Add(Me.OptSales)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(347, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(241, 123)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort Options"
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(54, 23)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(131, 28)
        Me.OptCust.TabIndex = 13
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Sort by Customer"
        Me.OptCust.UseVisualStyleBackColor = False
        '
        'OptSales
        '
        Me.OptSales.BackColor = System.Drawing.SystemColors.Control
        Me.OptSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSales.Location = New System.Drawing.Point(54, 59)
        Me.OptSales.Name = "OptSales"
        Me.OptSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSales.Size = New System.Drawing.Size(142, 28)
        Me.OptSales.TabIndex = 12
        Me.OptSales.TabStop = True
        Me.OptSales.Text = "Sort by Sales"
        Me.OptSales.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkItemOnly)
        Me.GroupBox2.Controls.Add(Me.OptLeft)
        Me.GroupBox2.Controls.Add(Me.OptRight)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(624, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(210, 123)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FormatOptions"
        '
        'ChkItemOnly
        '
        Me.ChkItemOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkItemOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkItemOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkItemOnly.Location = New System.Drawing.Point(43, 87)
        Me.ChkItemOnly.Name = "ChkItemOnly"
        Me.ChkItemOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkItemOnly.Size = New System.Drawing.Size(160, 29)
        Me.ChkItemOnly.TabIndex = 18
        Me.ChkItemOnly.Text = "Include Item Sales Only"
        Me.ChkItemOnly.UseVisualStyleBackColor = False
        '
        'OptLeft
        '
        Me.OptLeft.BackColor = System.Drawing.SystemColors.Control
        Me.OptLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLeft.Location = New System.Drawing.Point(43, 53)
        Me.OptLeft.Name = "OptLeft"
        Me.OptLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLeft.Size = New System.Drawing.Size(160, 28)
        Me.OptLeft.TabIndex = 13
        Me.OptLeft.TabStop = True
        Me.OptLeft.Text = "Show Total on the Left"
        Me.OptLeft.UseVisualStyleBackColor = False
        '
        'OptRight
        '
        Me.OptRight.BackColor = System.Drawing.SystemColors.Control
        Me.OptRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRight.Location = New System.Drawing.Point(43, 23)
        Me.OptRight.Name = "OptRight"
        Me.OptRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRight.Size = New System.Drawing.Size(164, 28)
        Me.OptRight.TabIndex = 12
        Me.OptRight.TabStop = True
        Me.OptRight.Text = "Show Total on the Right"
        Me.OptRight.UseVisualStyleBackColor = False
        '
        'BudgetFrame
        '
        Me.BudgetFrame.BackColor = System.Drawing.SystemColors.Control
        Me.BudgetFrame.Controls.Add(Me.ChkUseBgt)
        Me.BudgetFrame.Controls.Add(Me.OptBgtMYOB)
        Me.BudgetFrame.Controls.Add(Me.OptBgtExcel)
        Me.BudgetFrame.Controls.Add(Me.CmdFile2)
        Me.BudgetFrame.Controls.Add(Me.LblFile2)
        Me.BudgetFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BudgetFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BudgetFrame.Location = New System.Drawing.Point(347, 163)
        Me.BudgetFrame.Name = "BudgetFrame"
        Me.BudgetFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.BudgetFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BudgetFrame.Size = New System.Drawing.Size(484, 144)
        Me.BudgetFrame.TabIndex = 22
        Me.BudgetFrame.TabStop = False
        Me.BudgetFrame.Text = "Customer Sales Budgets"
        '
        'ChkUseBgt
        '
        Me.ChkUseBgt.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUseBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUseBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUseBgt.Location = New System.Drawing.Point(54, 25)
        Me.ChkUseBgt.Name = "ChkUseBgt"
        Me.ChkUseBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUseBgt.Size = New System.Drawing.Size(160, 29)
        Me.ChkUseBgt.TabIndex = 23
        Me.ChkUseBgt.Text = "Include Budget Figures"
        Me.ChkUseBgt.UseVisualStyleBackColor = False
        '
        'OptBgtMYOB
        '
        Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtMYOB.Location = New System.Drawing.Point(98, 55)
        Me.OptBgtMYOB.Name = "OptBgtMYOB"
        Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
        Me.OptBgtMYOB.TabIndex = 22
        Me.OptBgtMYOB.TabStop = True
        Me.OptBgtMYOB.Text = "Use the Customer Credit Limit"
        Me.OptBgtMYOB.UseVisualStyleBackColor = False
        '
        'OptBgtExcel
        '
        Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtExcel.Location = New System.Drawing.Point(267, 55)
        Me.OptBgtExcel.Name = "OptBgtExcel"
        Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtExcel.Size = New System.Drawing.Size(178, 23)
        Me.OptBgtExcel.TabIndex = 21
        Me.OptBgtExcel.TabStop = True
        Me.OptBgtExcel.Text = "Select an Excel Budget file"
        Me.OptBgtExcel.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(32, 90)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
        Me.CmdFile2.TabIndex = 8
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(135, 96)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(325, 20)
        Me.LblFile2.TabIndex = 9
        '
        'FilterCSMGN
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 673)
        Me.ControlBox = False
        Me.Controls.Add(Me.BudgetFrame)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FrameFilters)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCSMGN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sale Report Options"
        Me.FrameFilters.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.BudgetFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FrameFilters As System.Windows.Forms.GroupBox
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents OptNone As System.Windows.Forms.RadioButton
    Public WithEvents Opt1 As System.Windows.Forms.RadioButton
    Public WithEvents Opt2 As System.Windows.Forms.RadioButton
    Public WithEvents Opt3 As System.Windows.Forms.RadioButton
    Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
    Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
    Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
    Public WithEvents LblList1 As System.Windows.Forms.Label
    Public WithEvents LblList2 As System.Windows.Forms.Label
    Public WithEvents LblList3 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSales As System.Windows.Forms.RadioButton
    Public WithEvents ChkBgtValues As System.Windows.Forms.CheckBox
    Public WithEvents ChkMgnValue As System.Windows.Forms.CheckBox
    Public WithEvents ChkMgnPercent As System.Windows.Forms.CheckBox
    Public WithEvents ChkSales As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptLeft As System.Windows.Forms.RadioButton
    Public WithEvents OptRight As System.Windows.Forms.RadioButton
    Public WithEvents ChkBgtVariance As System.Windows.Forms.CheckBox
    Public WithEvents BudgetFrame As System.Windows.Forms.GroupBox
    Public WithEvents CmdFile2 As System.Windows.Forms.Button
    Public WithEvents LblFile2 As System.Windows.Forms.Label
    Public WithEvents ChkCOS As System.Windows.Forms.CheckBox
    Public WithEvents ChkItemOnly As System.Windows.Forms.CheckBox
    Public WithEvents ChkUseBgt As System.Windows.Forms.CheckBox
    Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
    Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
End Class
