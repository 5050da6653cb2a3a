<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCURPMT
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
        Me.OptCurrency = New System.Windows.Forms.RadioButton()
        Me.OptDate = New System.Windows.Forms.RadioButton()
        Me.ReportType = New System.Windows.Forms.GroupBox()
        Me.OptPurch = New System.Windows.Forms.RadioButton()
        Me.OptSales = New System.Windows.Forms.RadioButton()
        Me.OptCashFlow = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.ReportType.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(29, 187)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(682, 72)
        Me.Frame2.TabIndex = 13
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(543, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptCurrency)
        Me.Frame5.Controls.Add(Me.OptDate)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(266, 24)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(207, 142)
        Me.Frame5.TabIndex = 24
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Sort Options"
        '
        'OptCurrency
        '
        Me.OptCurrency.BackColor = System.Drawing.SystemColors.Control
        Me.OptCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCurrency.Location = New System.Drawing.Point(50, 25)
        Me.OptCurrency.Name = "OptCurrency"
        Me.OptCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCurrency.Size = New System.Drawing.Size(152, 28)
        Me.OptCurrency.TabIndex = 26
        Me.OptCurrency.TabStop = True
        Me.OptCurrency.Text = "Sort by Currency"
        Me.OptCurrency.UseVisualStyleBackColor = False
        '
        'OptDate
        '
        Me.OptDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDate.Location = New System.Drawing.Point(50, 59)
        Me.OptDate.Name = "OptDate"
        Me.OptDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDate.Size = New System.Drawing.Size(152, 28)
        Me.OptDate.TabIndex = 23
        Me.OptDate.TabStop = True
        Me.OptDate.Text = "Sort by Date"
        Me.OptDate.UseVisualStyleBackColor = False
        '
        'ReportType
        '
        Me.ReportType.BackColor = System.Drawing.SystemColors.Control
        Me.ReportType.Controls.Add(Me.OptPurch)
        Me.ReportType.Controls.Add(Me.OptSales)
        Me.ReportType.Controls.Add(Me.OptCashFlow)
        Me.ReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReportType.Location = New System.Drawing.Point(29, 24)
        Me.ReportType.Name = "ReportType"
        Me.ReportType.Padding = New System.Windows.Forms.Padding(0)
        Me.ReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReportType.Size = New System.Drawing.Size(207, 142)
        Me.ReportType.TabIndex = 25
        Me.ReportType.TabStop = False
        Me.ReportType.Text = "Report Type"
        '
        'OptPurch
        '
        Me.OptPurch.BackColor = System.Drawing.SystemColors.Control
        Me.OptPurch.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPurch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPurch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPurch.Location = New System.Drawing.Point(50, 59)
        Me.OptPurch.Name = "OptPurch"
        Me.OptPurch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPurch.Size = New System.Drawing.Size(152, 28)
        Me.OptPurch.TabIndex = 26
        Me.OptPurch.TabStop = True
        Me.OptPurch.Text = "Purchase Analysis"
        Me.OptPurch.UseVisualStyleBackColor = False
        '
        'OptSales
        '
        Me.OptSales.BackColor = System.Drawing.SystemColors.Control
        Me.OptSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSales.Location = New System.Drawing.Point(50, 25)
        Me.OptSales.Name = "OptSales"
        Me.OptSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSales.Size = New System.Drawing.Size(138, 28)
        Me.OptSales.TabIndex = 23
        Me.OptSales.TabStop = True
        Me.OptSales.Text = "Sales Analysis"
        Me.OptSales.UseVisualStyleBackColor = False
        '
        'OptCashFlow
        '
        Me.OptCashFlow.BackColor = System.Drawing.SystemColors.Control
        Me.OptCashFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCashFlow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCashFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCashFlow.Location = New System.Drawing.Point(50, 93)
        Me.OptCashFlow.Name = "OptCashFlow"
        Me.OptCashFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCashFlow.Size = New System.Drawing.Size(138, 28)
        Me.OptCashFlow.TabIndex = 22
        Me.OptCashFlow.TabStop = True
        Me.OptCashFlow.Text = "Cash Flow Analysis"
        Me.OptCashFlow.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(504, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(207, 142)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cash Flow Format"
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(50, 25)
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
        Me.OptDetail.Location = New System.Drawing.Point(50, 59)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(132, 28)
        Me.OptDetail.TabIndex = 23
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail Format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'FilterCURPMT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(743, 287)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ReportType)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCURPMT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.ReportType.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptCurrency As System.Windows.Forms.RadioButton
    Public WithEvents OptDate As System.Windows.Forms.RadioButton
    Public WithEvents ReportType As System.Windows.Forms.GroupBox
    Public WithEvents OptPurch As System.Windows.Forms.RadioButton
    Public WithEvents OptSales As System.Windows.Forms.RadioButton
    Public WithEvents OptCashFlow As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
End Class
