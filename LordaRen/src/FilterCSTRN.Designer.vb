<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FilterCSTRN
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
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OptInvoices = New System.Windows.Forms.RadioButton
        Me.OptBoth = New System.Windows.Forms.RadioButton
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.ChkCumulate = New System.Windows.Forms.CheckBox
        Me.ChkChart = New System.Windows.Forms.CheckBox
        Me.ChkInclusive = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptMonthly = New System.Windows.Forms.RadioButton
        Me.OptWeekly = New System.Windows.Forms.RadioButton
        Me.Frame2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(37, 312)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(497, 72)
        Me.Frame2.TabIndex = 12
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(343, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptInvoices)
        Me.GroupBox2.Controls.Add(Me.OptBoth)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(306, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(228, 104)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Invoices and Orders"
        '
        'OptInvoices
        '
        Me.OptInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvoices.Location = New System.Drawing.Point(50, 24)
        Me.OptInvoices.Name = "OptInvoices"
        Me.OptInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvoices.Size = New System.Drawing.Size(151, 27)
        Me.OptInvoices.TabIndex = 41
        Me.OptInvoices.TabStop = True
        Me.OptInvoices.Text = "Sales Invoices only"
        Me.OptInvoices.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(50, 55)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(160, 28)
        Me.OptBoth.TabIndex = 40
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Include Sales Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkCumulate)
        Me.Frame5.Controls.Add(Me.ChkChart)
        Me.Frame5.Controls.Add(Me.ChkInclusive)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(37, 151)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(497, 145)
        Me.Frame5.TabIndex = 44
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Report Values"
        '
        'ChkCumulate
        '
        Me.ChkCumulate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCumulate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCumulate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCumulate.Location = New System.Drawing.Point(161, 23)
        Me.ChkCumulate.Name = "ChkCumulate"
        Me.ChkCumulate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCumulate.Size = New System.Drawing.Size(233, 28)
        Me.ChkCumulate.TabIndex = 10
        Me.ChkCumulate.Text = "Values are Cumulative"
        Me.ChkCumulate.UseVisualStyleBackColor = False
        '
        'ChkChart
        '
        Me.ChkChart.BackColor = System.Drawing.SystemColors.Control
        Me.ChkChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkChart.Location = New System.Drawing.Point(161, 94)
        Me.ChkChart.Name = "ChkChart"
        Me.ChkChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkChart.Size = New System.Drawing.Size(261, 28)
        Me.ChkChart.TabIndex = 9
        Me.ChkChart.Text = "Include a Chart showing Turnover"
        Me.ChkChart.UseVisualStyleBackColor = False
        '
        'ChkInclusive
        '
        Me.ChkInclusive.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclusive.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclusive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclusive.Location = New System.Drawing.Point(161, 60)
        Me.ChkInclusive.Name = "ChkInclusive"
        Me.ChkInclusive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclusive.Size = New System.Drawing.Size(233, 28)
        Me.ChkInclusive.TabIndex = 8
        Me.ChkInclusive.Text = "Values are GST Inclusive"
        Me.ChkInclusive.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptMonthly)
        Me.GroupBox1.Controls.Add(Me.OptWeekly)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(37, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 104)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Turnover Frequency"
        '
        'OptMonthly
        '
        Me.OptMonthly.BackColor = System.Drawing.SystemColors.Control
        Me.OptMonthly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMonthly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMonthly.Location = New System.Drawing.Point(50, 24)
        Me.OptMonthly.Name = "OptMonthly"
        Me.OptMonthly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMonthly.Size = New System.Drawing.Size(151, 27)
        Me.OptMonthly.TabIndex = 41
        Me.OptMonthly.TabStop = True
        Me.OptMonthly.Text = "Monthly Turnover"
        Me.OptMonthly.UseVisualStyleBackColor = False
        '
        'OptWeekly
        '
        Me.OptWeekly.BackColor = System.Drawing.SystemColors.Control
        Me.OptWeekly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptWeekly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptWeekly.Location = New System.Drawing.Point(50, 55)
        Me.OptWeekly.Name = "OptWeekly"
        Me.OptWeekly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptWeekly.Size = New System.Drawing.Size(160, 28)
        Me.OptWeekly.TabIndex = 40
        Me.OptWeekly.TabStop = True
        Me.OptWeekly.Text = "Weekly Turnover"
        Me.OptWeekly.UseVisualStyleBackColor = False
        '
        'FilterCSTRN
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(571, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCSTRN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptInvoices As System.Windows.Forms.RadioButton
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents ChkChart As System.Windows.Forms.CheckBox
    Public WithEvents ChkInclusive As System.Windows.Forms.CheckBox
    Public WithEvents ChkCumulate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptMonthly As System.Windows.Forms.RadioButton
    Public WithEvents OptWeekly As System.Windows.Forms.RadioButton
End Class
