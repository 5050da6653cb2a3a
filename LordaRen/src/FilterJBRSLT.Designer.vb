<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBRSLT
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
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.OptJob = New System.Windows.Forms.RadioButton
        Me.OptCustomer = New System.Windows.Forms.RadioButton
        Me.OptDate = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptJob)
        Me.Frame4.Controls.Add(Me.OptCustomer)
        Me.Frame4.Controls.Add(Me.OptDate)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(30, 21)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(437, 152)
        Me.Frame4.TabIndex = 5
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Sort Options"
        '
        'OptJob
        '
        Me.OptJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJob.Location = New System.Drawing.Point(159, 32)
        Me.OptJob.Name = "OptJob"
        Me.OptJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJob.Size = New System.Drawing.Size(161, 27)
        Me.OptJob.TabIndex = 8
        Me.OptJob.TabStop = True
        Me.OptJob.Text = "Sort by Job"
        Me.OptJob.UseVisualStyleBackColor = False
        '
        'OptCustomer
        '
        Me.OptCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustomer.Location = New System.Drawing.Point(159, 100)
        Me.OptCustomer.Name = "OptCustomer"
        Me.OptCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustomer.Size = New System.Drawing.Size(178, 28)
        Me.OptCustomer.TabIndex = 5
        Me.OptCustomer.TabStop = True
        Me.OptCustomer.Text = "Sort by Customer"
        Me.OptCustomer.UseVisualStyleBackColor = False
        '
        'OptDate
        '
        Me.OptDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDate.Location = New System.Drawing.Point(159, 65)
        Me.OptDate.Name = "OptDate"
        Me.OptDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDate.Size = New System.Drawing.Size(161, 29)
        Me.OptDate.TabIndex = 4
        Me.OptDate.TabStop = True
        Me.OptDate.Text = "Sort by Date "
        Me.OptDate.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(30, 193)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(437, 74)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(45, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(280, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FilterJBRSLT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(502, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBRSLT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Results Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents OptJob As System.Windows.Forms.RadioButton
    Public WithEvents OptCustomer As System.Windows.Forms.RadioButton
    Public WithEvents OptDate As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
End Class
