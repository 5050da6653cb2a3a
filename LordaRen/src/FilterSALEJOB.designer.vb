<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEJOB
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.Invoices = New System.Windows.Forms.GroupBox()
        Me.CmbJob = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.All = New System.Windows.Forms.RadioButton()
        Me.Open = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Invoices.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(27, 153)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(693, 72)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(50, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(535, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(27, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(214, 111)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Options"
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(50, 24)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(132, 28)
        Me.OptSummary.TabIndex = 26
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary Format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(50, 58)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(132, 28)
        Me.OptDetail.TabIndex = 23
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail Format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'Invoices
        '
        Me.Invoices.BackColor = System.Drawing.SystemColors.Control
        Me.Invoices.Controls.Add(Me.All)
        Me.Invoices.Controls.Add(Me.Open)
        Me.Invoices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Invoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Invoices.Location = New System.Drawing.Point(267, 22)
        Me.Invoices.Name = "Invoices"
        Me.Invoices.Padding = New System.Windows.Forms.Padding(0)
        Me.Invoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Invoices.Size = New System.Drawing.Size(214, 111)
        Me.Invoices.TabIndex = 30
        Me.Invoices.TabStop = False
        Me.Invoices.Text = "Invoice Type"
        '
        'CmbJob
        '
        Me.CmbJob.BackColor = System.Drawing.SystemColors.Window
        Me.CmbJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbJob.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbJob.Location = New System.Drawing.Point(32, 30)
        Me.CmbJob.Name = "CmbJob"
        Me.CmbJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbJob.Size = New System.Drawing.Size(157, 23)
        Me.CmbJob.TabIndex = 28
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CmbJob)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(506, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(214, 111)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Job Type"
        '
        'All
        '
        Me.All.BackColor = System.Drawing.SystemColors.Control
        Me.All.Cursor = System.Windows.Forms.Cursors.Default
        Me.All.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.All.Location = New System.Drawing.Point(41, 24)
        Me.All.Name = "All"
        Me.All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.All.Size = New System.Drawing.Size(132, 28)
        Me.All.TabIndex = 28
        Me.All.TabStop = True
        Me.All.Text = "Include All Invoices"
        Me.All.UseVisualStyleBackColor = False
        '
        'Open
        '
        Me.Open.BackColor = System.Drawing.SystemColors.Control
        Me.Open.Cursor = System.Windows.Forms.Cursors.Default
        Me.Open.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Open.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Open.Location = New System.Drawing.Point(41, 58)
        Me.Open.Name = "Open"
        Me.Open.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Open.Size = New System.Drawing.Size(170, 28)
        Me.Open.TabIndex = 27
        Me.Open.TabStop = True
        Me.Open.Text = "Include Outstanding Only"
        Me.Open.UseVisualStyleBackColor = False
        '
        'FilterSALEJOB
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(746, 248)
        Me.Controls.Add(Me.Invoices)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALEJOB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Invoices.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents Invoices As System.Windows.Forms.GroupBox
    Public WithEvents All As System.Windows.Forms.RadioButton
    Public WithEvents Open As System.Windows.Forms.RadioButton
    Public WithEvents CmbJob As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
