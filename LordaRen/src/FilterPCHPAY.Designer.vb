<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPCHPAY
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.OptOverdue = New System.Windows.Forms.RadioButton()
        Me.OptInvALL = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtDueDate = New System.Windows.Forms.RadioButton()
        Me.SrtInvNo = New System.Windows.Forms.RadioButton()
        Me.SrtInvDate = New System.Windows.Forms.RadioButton()
        Me.SrtName = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(28, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(625, 75)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Options"
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(389, 27)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(178, 28)
        Me.OptDetail.TabIndex = 10
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(62, 27)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(143, 28)
        Me.OptSummary.TabIndex = 9
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.OptOverdue)
        Me.Frame7.Controls.Add(Me.OptInvALL)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(28, 107)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(297, 178)
        Me.Frame7.TabIndex = 14
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Invoice Status Options"
        '
        'OptOverdue
        '
        Me.OptOverdue.BackColor = System.Drawing.SystemColors.Control
        Me.OptOverdue.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOverdue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOverdue.Location = New System.Drawing.Point(62, 61)
        Me.OptOverdue.Name = "OptOverdue"
        Me.OptOverdue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOverdue.Size = New System.Drawing.Size(178, 28)
        Me.OptOverdue.TabIndex = 10
        Me.OptOverdue.TabStop = True
        Me.OptOverdue.Text = "Overdue invoices only"
        Me.OptOverdue.UseVisualStyleBackColor = False
        '
        'OptInvALL
        '
        Me.OptInvALL.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvALL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvALL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvALL.Location = New System.Drawing.Point(62, 27)
        Me.OptInvALL.Name = "OptInvALL"
        Me.OptInvALL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvALL.Size = New System.Drawing.Size(143, 28)
        Me.OptInvALL.TabIndex = 9
        Me.OptInvALL.TabStop = True
        Me.OptInvALL.Text = "All Open Invoices"
        Me.OptInvALL.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(28, 305)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(625, 72)
        Me.Frame2.TabIndex = 13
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(443, 27)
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
        Me.Frame1.Controls.Add(Me.SrtDueDate)
        Me.Frame1.Controls.Add(Me.SrtInvNo)
        Me.Frame1.Controls.Add(Me.SrtInvDate)
        Me.Frame1.Controls.Add(Me.SrtName)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(356, 107)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(297, 178)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtDueDate
        '
        Me.SrtDueDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDueDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDueDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDueDate.Location = New System.Drawing.Point(61, 62)
        Me.SrtDueDate.Name = "SrtDueDate"
        Me.SrtDueDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDueDate.Size = New System.Drawing.Size(187, 28)
        Me.SrtDueDate.TabIndex = 13
        Me.SrtDueDate.TabStop = True
        Me.SrtDueDate.Text = "Sort by Due date"
        Me.SrtDueDate.UseVisualStyleBackColor = False
        '
        'SrtInvNo
        '
        Me.SrtInvNo.BackColor = System.Drawing.SystemColors.Control
        Me.SrtInvNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtInvNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtInvNo.Location = New System.Drawing.Point(61, 133)
        Me.SrtInvNo.Name = "SrtInvNo"
        Me.SrtInvNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtInvNo.Size = New System.Drawing.Size(196, 28)
        Me.SrtInvNo.TabIndex = 6
        Me.SrtInvNo.TabStop = True
        Me.SrtInvNo.Text = "Sort by Invoice number"
        Me.SrtInvNo.UseVisualStyleBackColor = False
        '
        'SrtInvDate
        '
        Me.SrtInvDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtInvDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtInvDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtInvDate.Location = New System.Drawing.Point(61, 98)
        Me.SrtInvDate.Name = "SrtInvDate"
        Me.SrtInvDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtInvDate.Size = New System.Drawing.Size(187, 28)
        Me.SrtInvDate.TabIndex = 5
        Me.SrtInvDate.TabStop = True
        Me.SrtInvDate.Text = "Sort by Invoice date"
        Me.SrtInvDate.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(61, 27)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(152, 28)
        Me.SrtName.TabIndex = 4
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Supplier"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'FilterPCHPAY
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 398)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterPCHPAY"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchases Payable Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents GroupBox1 As GroupBox
    Public WithEvents OptDetail As RadioButton
    Public WithEvents OptSummary As RadioButton
    Public WithEvents Frame7 As GroupBox
    Public WithEvents OptOverdue As RadioButton
    Public WithEvents OptInvALL As RadioButton
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Frame1 As GroupBox
    Public WithEvents SrtDueDate As RadioButton
    Public WithEvents SrtInvNo As RadioButton
    Public WithEvents SrtInvDate As RadioButton
    Public WithEvents SrtName As RadioButton
End Class
