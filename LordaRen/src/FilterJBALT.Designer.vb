<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBALT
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
        Me.OptJob = New System.Windows.Forms.RadioButton()
        Me.OptGroup = New System.Windows.Forms.RadioButton()
        Me.OptAccount = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtOver = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OptOver = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptName = New System.Windows.Forms.RadioButton()
        Me.OptPercent = New System.Windows.Forms.RadioButton()
        Me.OptNumber = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptAllDates = New System.Windows.Forms.RadioButton()
        Me.OptRange = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OptBgtMYOB = New System.Windows.Forms.RadioButton()
        Me.OptBgtExcel = New System.Windows.Forms.RadioButton()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.Cdl1Open = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TxtFinDate = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkFinished = New System.Windows.Forms.CheckBox()
        Me.ChkExpenses = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(40, 460)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(829, 76)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(83, 30)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(659, 30)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptJob)
        Me.Frame5.Controls.Add(Me.OptGroup)
        Me.Frame5.Controls.Add(Me.OptAccount)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(40, 23)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(280, 148)
        Me.Frame5.TabIndex = 14
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Report Level"
        '
        'OptJob
        '
        Me.OptJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJob.Location = New System.Drawing.Point(56, 29)
        Me.OptJob.Name = "OptJob"
        Me.OptJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJob.Size = New System.Drawing.Size(143, 28)
        Me.OptJob.TabIndex = 15
        Me.OptJob.TabStop = True
        Me.OptJob.Text = "Report by Job"
        Me.OptJob.UseVisualStyleBackColor = False
        '
        'OptGroup
        '
        Me.OptGroup.BackColor = System.Drawing.SystemColors.Control
        Me.OptGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGroup.Location = New System.Drawing.Point(56, 97)
        Me.OptGroup.Name = "OptGroup"
        Me.OptGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptGroup.Size = New System.Drawing.Size(190, 28)
        Me.OptGroup.TabIndex = 14
        Me.OptGroup.TabStop = True
        Me.OptGroup.Text = "Report by Group"
        Me.OptGroup.UseVisualStyleBackColor = False
        '
        'OptAccount
        '
        Me.OptAccount.BackColor = System.Drawing.SystemColors.Control
        Me.OptAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAccount.Location = New System.Drawing.Point(56, 63)
        Me.OptAccount.Name = "OptAccount"
        Me.OptAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAccount.Size = New System.Drawing.Size(143, 28)
        Me.OptAccount.TabIndex = 13
        Me.OptAccount.TabStop = True
        Me.OptAccount.Text = "Report by Account"
        Me.OptAccount.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.TxtOver)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.OptOver)
        Me.GroupBox1.Controls.Add(Me.OptAll)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(40, 195)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(392, 116)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Job Selection"
        '
        'TxtOver
        '
        Me.TxtOver.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOver.Location = New System.Drawing.Point(290, 65)
        Me.TxtOver.Name = "TxtOver"
        Me.TxtOver.Size = New System.Drawing.Size(23, 21)
        Me.TxtOver.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(319, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 15)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "%"
        '
        'OptOver
        '
        Me.OptOver.BackColor = System.Drawing.SystemColors.Control
        Me.OptOver.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOver.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOver.Location = New System.Drawing.Point(56, 63)
        Me.OptOver.Name = "OptOver"
        Me.OptOver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOver.Size = New System.Drawing.Size(234, 28)
        Me.OptOver.TabIndex = 17
        Me.OptOver.TabStop = True
        Me.OptOver.Text = "Report Jobs over Budget by"
        Me.OptOver.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(56, 29)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(190, 28)
        Me.OptAll.TabIndex = 16
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Report all Jobs"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptName)
        Me.GroupBox2.Controls.Add(Me.OptPercent)
        Me.GroupBox2.Controls.Add(Me.OptNumber)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(357, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(236, 148)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sort Options"
        '
        'OptName
        '
        Me.OptName.BackColor = System.Drawing.SystemColors.Control
        Me.OptName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptName.Location = New System.Drawing.Point(56, 63)
        Me.OptName.Name = "OptName"
        Me.OptName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptName.Size = New System.Drawing.Size(161, 28)
        Me.OptName.TabIndex = 15
        Me.OptName.TabStop = True
        Me.OptName.Text = "Sort by Job Name"
        Me.OptName.UseVisualStyleBackColor = False
        '
        'OptPercent
        '
        Me.OptPercent.BackColor = System.Drawing.SystemColors.Control
        Me.OptPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPercent.Location = New System.Drawing.Point(56, 97)
        Me.OptPercent.Name = "OptPercent"
        Me.OptPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPercent.Size = New System.Drawing.Size(161, 28)
        Me.OptPercent.TabIndex = 14
        Me.OptPercent.TabStop = True
        Me.OptPercent.Text = "Sort By Percentage"
        Me.OptPercent.UseVisualStyleBackColor = False
        '
        'OptNumber
        '
        Me.OptNumber.BackColor = System.Drawing.SystemColors.Control
        Me.OptNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNumber.Location = New System.Drawing.Point(56, 29)
        Me.OptNumber.Name = "OptNumber"
        Me.OptNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNumber.Size = New System.Drawing.Size(161, 28)
        Me.OptNumber.TabIndex = 13
        Me.OptNumber.TabStop = True
        Me.OptNumber.Text = "Sort by Job Number"
        Me.OptNumber.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptAllDates)
        Me.GroupBox3.Controls.Add(Me.OptRange)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(474, 195)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(395, 116)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Date Range"
        '
        'OptAllDates
        '
        Me.OptAllDates.BackColor = System.Drawing.SystemColors.Control
        Me.OptAllDates.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAllDates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAllDates.Location = New System.Drawing.Point(90, 63)
        Me.OptAllDates.Name = "OptAllDates"
        Me.OptAllDates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAllDates.Size = New System.Drawing.Size(161, 28)
        Me.OptAllDates.TabIndex = 17
        Me.OptAllDates.TabStop = True
        Me.OptAllDates.Text = "Use Job History"
        Me.OptAllDates.UseVisualStyleBackColor = False
        '
        'OptRange
        '
        Me.OptRange.BackColor = System.Drawing.SystemColors.Control
        Me.OptRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRange.Location = New System.Drawing.Point(90, 29)
        Me.OptRange.Name = "OptRange"
        Me.OptRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRange.Size = New System.Drawing.Size(161, 28)
        Me.OptRange.TabIndex = 16
        Me.OptRange.TabStop = True
        Me.OptRange.Text = "Select a Date Range"
        Me.OptRange.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.OptBgtMYOB)
        Me.GroupBox4.Controls.Add(Me.OptBgtExcel)
        Me.GroupBox4.Controls.Add(Me.CmdFile2)
        Me.GroupBox4.Controls.Add(Me.LblFile2)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(40, 335)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(829, 106)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Budget File"
        '
        'OptBgtMYOB
        '
        Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtMYOB.Location = New System.Drawing.Point(56, 26)
        Me.OptBgtMYOB.Name = "OptBgtMYOB"
        Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
        Me.OptBgtMYOB.TabIndex = 22
        Me.OptBgtMYOB.TabStop = True
        Me.OptBgtMYOB.Text = "Use the Budget in MYOB"
        Me.OptBgtMYOB.UseVisualStyleBackColor = False
        '
        'OptBgtExcel
        '
        Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtExcel.Location = New System.Drawing.Point(231, 26)
        Me.OptBgtExcel.Name = "OptBgtExcel"
        Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtExcel.Size = New System.Drawing.Size(178, 23)
        Me.OptBgtExcel.TabIndex = 21
        Me.OptBgtExcel.TabStop = True
        Me.OptBgtExcel.Text = "Select a Budget in Excel"
        Me.OptBgtExcel.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(97, 59)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(123, 30)
        Me.CmdFile2.TabIndex = 11
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(237, 65)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(357, 20)
        Me.LblFile2.TabIndex = 12
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.TxtFinDate)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.ChkFinished)
        Me.GroupBox5.Controls.Add(Me.ChkExpenses)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(633, 23)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(236, 148)
        Me.GroupBox5.TabIndex = 19
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Other Options"
        '
        'TxtFinDate
        '
        Me.TxtFinDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFinDate.Location = New System.Drawing.Point(145, 101)
        Me.TxtFinDate.Name = "TxtFinDate"
        Me.TxtFinDate.Size = New System.Drawing.Size(78, 21)
        Me.TxtFinDate.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(101, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 15)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "After"
        '
        'ChkFinished
        '
        Me.ChkFinished.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFinished.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkFinished.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFinished.Location = New System.Drawing.Point(52, 64)
        Me.ChkFinished.Name = "ChkFinished"
        Me.ChkFinished.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkFinished.Size = New System.Drawing.Size(171, 28)
        Me.ChkFinished.TabIndex = 20
        Me.ChkFinished.Text = "Include Jobs Finished "
        Me.ChkFinished.UseVisualStyleBackColor = False
        '
        'ChkExpenses
        '
        Me.ChkExpenses.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExpenses.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExpenses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExpenses.Location = New System.Drawing.Point(52, 29)
        Me.ChkExpenses.Name = "ChkExpenses"
        Me.ChkExpenses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExpenses.Size = New System.Drawing.Size(171, 28)
        Me.ChkExpenses.TabIndex = 19
        Me.ChkExpenses.Text = "Include Expenses only"
        Me.ChkExpenses.UseVisualStyleBackColor = False
        '
        'FilterJBALT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(913, 579)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBALT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Budget Alert Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptJob As System.Windows.Forms.RadioButton
    Public WithEvents OptGroup As System.Windows.Forms.RadioButton
    Public WithEvents OptAccount As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptOver As System.Windows.Forms.RadioButton
    Public WithEvents OptAll As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptName As System.Windows.Forms.RadioButton
    Public WithEvents OptPercent As System.Windows.Forms.RadioButton
    Public WithEvents OptNumber As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents OptAllDates As System.Windows.Forms.RadioButton
    Public WithEvents OptRange As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents CmdFile2 As System.Windows.Forms.Button
    Public WithEvents LblFile2 As System.Windows.Forms.Label
    Public WithEvents Cdl1Open As System.Windows.Forms.OpenFileDialog
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents ChkFinished As System.Windows.Forms.CheckBox
    Public WithEvents ChkExpenses As System.Windows.Forms.CheckBox
    Friend WithEvents TxtOver As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtFinDate As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
    Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
End Class
