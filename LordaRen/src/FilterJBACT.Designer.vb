<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterJBACT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CardBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkNoTotals = New System.Windows.Forms.CheckBox()
        Me.OptTotJob = New System.Windows.Forms.RadioButton()
        Me.OptTotAc = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptJob = New System.Windows.Forms.RadioButton()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.OptAccount = New System.Windows.Forms.RadioButton()
        Me.PrintBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkMemo = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ChkReference = New System.Windows.Forms.CheckBox()
        Me.ChkSource = New System.Windows.Forms.CheckBox()
        Me.ChkDescr = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptExpenses = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.OptIncome = New System.Windows.Forms.RadioButton()
        Me.CardBox1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.PrintBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CardBox1
        '
        Me.CardBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CardBox1.Controls.Add(Me.ChkNoTotals)
        Me.CardBox1.Controls.Add(Me.OptTotJob)
        Me.CardBox1.Controls.Add(Me.OptTotAc)
        Me.CardBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CardBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CardBox1.Location = New System.Drawing.Point(313, 26)
        Me.CardBox1.Name = "CardBox1"
        Me.CardBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.CardBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CardBox1.Size = New System.Drawing.Size(266, 146)
        Me.CardBox1.TabIndex = 1
        Me.CardBox1.TabStop = False
        Me.CardBox1.Text = "Report Options"
        '
        'ChkNoTotals
        '
        Me.ChkNoTotals.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoTotals.Location = New System.Drawing.Point(70, 96)
        Me.ChkNoTotals.Name = "ChkNoTotals"
        Me.ChkNoTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoTotals.Size = New System.Drawing.Size(175, 28)
        Me.ChkNoTotals.TabIndex = 29
        Me.ChkNoTotals.Text = "No Sub-totals required"
        Me.ChkNoTotals.UseVisualStyleBackColor = False
        '
        'OptTotJob
        '
        Me.OptTotJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptTotJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTotJob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTotJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTotJob.Location = New System.Drawing.Point(70, 61)
        Me.OptTotJob.Name = "OptTotJob"
        Me.OptTotJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTotJob.Size = New System.Drawing.Size(108, 28)
        Me.OptTotJob.TabIndex = 17
        Me.OptTotJob.TabStop = True
        Me.OptTotJob.Text = "Total by Job"
        Me.OptTotJob.UseVisualStyleBackColor = False
        '
        'OptTotAc
        '
        Me.OptTotAc.BackColor = System.Drawing.SystemColors.Control
        Me.OptTotAc.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTotAc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTotAc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTotAc.Location = New System.Drawing.Point(70, 27)
        Me.OptTotAc.Name = "OptTotAc"
        Me.OptTotAc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTotAc.Size = New System.Drawing.Size(127, 28)
        Me.OptTotAc.TabIndex = 16
        Me.OptTotAc.TabStop = True
        Me.OptTotAc.Text = "Total by Account"
        Me.OptTotAc.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 294)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(800, 81)
        Me.Frame2.TabIndex = 2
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(597, 30)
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
        Me.Frame5.Controls.Add(Me.OptCust)
        Me.Frame5.Controls.Add(Me.OptAccount)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(45, 24)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(236, 148)
        Me.Frame5.TabIndex = 13
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Sort Options"
        '
        'OptJob
        '
        Me.OptJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJob.Location = New System.Drawing.Point(56, 30)
        Me.OptJob.Name = "OptJob"
        Me.OptJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJob.Size = New System.Drawing.Size(143, 28)
        Me.OptJob.TabIndex = 15
        Me.OptJob.TabStop = True
        Me.OptJob.Text = "Sort by Job"
        Me.OptJob.UseVisualStyleBackColor = False
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(56, 97)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(161, 28)
        Me.OptCust.TabIndex = 14
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Sort By Card name"
        Me.OptCust.UseVisualStyleBackColor = False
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
        Me.OptAccount.Text = "Sort by Account"
        Me.OptAccount.UseVisualStyleBackColor = False
        '
        'PrintBox1
        '
        Me.PrintBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PrintBox1.Controls.Add(Me.ChkMemo)
        Me.PrintBox1.Controls.Add(Me.CheckBox1)
        Me.PrintBox1.Controls.Add(Me.ChkReference)
        Me.PrintBox1.Controls.Add(Me.ChkSource)
        Me.PrintBox1.Controls.Add(Me.ChkDescr)
        Me.PrintBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PrintBox1.Location = New System.Drawing.Point(45, 192)
        Me.PrintBox1.Name = "PrintBox1"
        Me.PrintBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.PrintBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrintBox1.Size = New System.Drawing.Size(800, 79)
        Me.PrintBox1.TabIndex = 17
        Me.PrintBox1.TabStop = False
        Me.PrintBox1.Text = "Column Options"
        '
        'ChkMemo
        '
        Me.ChkMemo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMemo.Location = New System.Drawing.Point(359, 28)
        Me.ChkMemo.Name = "ChkMemo"
        Me.ChkMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMemo.Size = New System.Drawing.Size(106, 28)
        Me.ChkMemo.TabIndex = 25
        Me.ChkMemo.Text = "Include Memo"
        Me.ChkMemo.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(62, 102)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(0, 0)
        Me.CheckBox1.TabIndex = 23
        Me.CheckBox1.Text = "Include Reference"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'ChkReference
        '
        Me.ChkReference.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReference.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReference.Location = New System.Drawing.Point(207, 28)
        Me.ChkReference.Name = "ChkReference"
        Me.ChkReference.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReference.Size = New System.Drawing.Size(125, 28)
        Me.ChkReference.TabIndex = 22
        Me.ChkReference.Text = "Include Reference"
        Me.ChkReference.UseVisualStyleBackColor = False
        '
        'ChkSource
        '
        Me.ChkSource.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSource.Location = New System.Drawing.Point(62, 28)
        Me.ChkSource.Name = "ChkSource"
        Me.ChkSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSource.Size = New System.Drawing.Size(110, 28)
        Me.ChkSource.TabIndex = 21
        Me.ChkSource.Text = "Include Source"
        Me.ChkSource.UseVisualStyleBackColor = False
        '
        'ChkDescr
        '
        Me.ChkDescr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDescr.Location = New System.Drawing.Point(492, 28)
        Me.ChkDescr.Name = "ChkDescr"
        Me.ChkDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDescr.Size = New System.Drawing.Size(194, 28)
        Me.ChkDescr.TabIndex = 20
        Me.ChkDescr.Text = "Include Line Description"
        Me.ChkDescr.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptExpenses)
        Me.GroupBox2.Controls.Add(Me.OptAll)
        Me.GroupBox2.Controls.Add(Me.OptIncome)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(609, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(236, 146)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Account Options"
        '
        'OptExpenses
        '
        Me.OptExpenses.BackColor = System.Drawing.SystemColors.Control
        Me.OptExpenses.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExpenses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExpenses.Location = New System.Drawing.Point(56, 63)
        Me.OptExpenses.Name = "OptExpenses"
        Me.OptExpenses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExpenses.Size = New System.Drawing.Size(177, 28)
        Me.OptExpenses.TabIndex = 15
        Me.OptExpenses.TabStop = True
        Me.OptExpenses.Text = "Include Expenses only"
        Me.OptExpenses.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(56, 97)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(161, 28)
        Me.OptAll.TabIndex = 14
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Include All accounts"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptIncome
        '
        Me.OptIncome.BackColor = System.Drawing.SystemColors.Control
        Me.OptIncome.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIncome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIncome.Location = New System.Drawing.Point(56, 29)
        Me.OptIncome.Name = "OptIncome"
        Me.OptIncome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIncome.Size = New System.Drawing.Size(161, 28)
        Me.OptIncome.TabIndex = 13
        Me.OptIncome.TabStop = True
        Me.OptIncome.Text = "Include Income only"
        Me.OptIncome.UseVisualStyleBackColor = False
        '
        'FilterJBACT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(871, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PrintBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.CardBox1)
        Me.KeyPreview = True
        Me.Name = "FilterJBACT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Activity Options"
        Me.CardBox1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.PrintBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CardBox1 As GroupBox
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Frame5 As GroupBox
    Public WithEvents OptJob As RadioButton
    Public WithEvents OptCust As RadioButton
    Public WithEvents OptAccount As RadioButton
    Public WithEvents PrintBox1 As GroupBox
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents OptExpenses As RadioButton
    Public WithEvents OptAll As RadioButton
    Public WithEvents OptIncome As RadioButton
    Public WithEvents OptTotJob As RadioButton
    Public WithEvents OptTotAc As RadioButton
    Public WithEvents ChkDescr As CheckBox
    Public WithEvents ChkMemo As CheckBox
    Public WithEvents CheckBox1 As CheckBox
    Public WithEvents ChkReference As CheckBox
    Public WithEvents ChkSource As CheckBox
    Public WithEvents ChkNoTotals As CheckBox
End Class
