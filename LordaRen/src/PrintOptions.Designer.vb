<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintOptions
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
        Me.FrmRptLevel = New System.Windows.Forms.GroupBox
        Me.OptPreview = New System.Windows.Forms.RadioButton
        Me.OptPrinter = New System.Windows.Forms.RadioButton
        Me.OptExcel = New System.Windows.Forms.RadioButton
        Me.OptPDF = New System.Windows.Forms.RadioButton
        Me.BottomBox = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.FrmRptLevel.SuspendLayout()
        Me.BottomBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmRptLevel
        '
        Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmRptLevel.Controls.Add(Me.OptPreview)
        Me.FrmRptLevel.Controls.Add(Me.OptPrinter)
        Me.FrmRptLevel.Controls.Add(Me.OptExcel)
        Me.FrmRptLevel.Controls.Add(Me.OptPDF)
        Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmRptLevel.Location = New System.Drawing.Point(37, 28)
        Me.FrmRptLevel.Name = "FrmRptLevel"
        Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmRptLevel.Size = New System.Drawing.Size(322, 133)
        Me.FrmRptLevel.TabIndex = 41
        Me.FrmRptLevel.TabStop = False
        Me.FrmRptLevel.Text = "Output Options"
        '
        'OptPreview
        '
        Me.OptPreview.BackColor = System.Drawing.SystemColors.Control
        Me.OptPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPreview.Location = New System.Drawing.Point(178, 66)
        Me.OptPreview.Name = "OptPreview"
        Me.OptPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPreview.Size = New System.Drawing.Size(117, 33)
        Me.OptPreview.TabIndex = 22
        Me.OptPreview.TabStop = True
        Me.OptPreview.Text = "Print Preview"
        Me.OptPreview.UseVisualStyleBackColor = False
        '
        'OptPrinter
        '
        Me.OptPrinter.BackColor = System.Drawing.SystemColors.Control
        Me.OptPrinter.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPrinter.Location = New System.Drawing.Point(178, 26)
        Me.OptPrinter.Name = "OptPrinter"
        Me.OptPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPrinter.Size = New System.Drawing.Size(105, 33)
        Me.OptPrinter.TabIndex = 21
        Me.OptPrinter.TabStop = True
        Me.OptPrinter.Text = "Printer"
        Me.OptPrinter.UseVisualStyleBackColor = False
        '
        'OptExcel
        '
        Me.OptExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExcel.Location = New System.Drawing.Point(53, 26)
        Me.OptExcel.Name = "OptExcel"
        Me.OptExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExcel.Size = New System.Drawing.Size(95, 33)
        Me.OptExcel.TabIndex = 20
        Me.OptExcel.TabStop = True
        Me.OptExcel.Text = "Excel file"
        Me.OptExcel.UseVisualStyleBackColor = False
        '
        'OptPDF
        '
        Me.OptPDF.BackColor = System.Drawing.SystemColors.Control
        Me.OptPDF.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPDF.Location = New System.Drawing.Point(53, 75)
        Me.OptPDF.Name = "OptPDF"
        Me.OptPDF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPDF.Size = New System.Drawing.Size(95, 24)
        Me.OptPDF.TabIndex = 19
        Me.OptPDF.TabStop = True
        Me.OptPDF.Text = "PDF file"
        Me.OptPDF.UseVisualStyleBackColor = False
        '
        'BottomBox
        '
        Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
        Me.BottomBox.Controls.Add(Me.Command1)
        Me.BottomBox.Controls.Add(Me.Exit_Renamed)
        Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BottomBox.Location = New System.Drawing.Point(37, 177)
        Me.BottomBox.Name = "BottomBox"
        Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
        Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomBox.Size = New System.Drawing.Size(322, 72)
        Me.BottomBox.TabIndex = 42
        Me.BottomBox.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(33, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(74, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(200, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(74, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'PrintOptions
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(395, 276)
        Me.ControlBox = False
        Me.Controls.Add(Me.BottomBox)
        Me.Controls.Add(Me.FrmRptLevel)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Options"
        Me.FrmRptLevel.ResumeLayout(False)
        Me.BottomBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
    Public WithEvents OptExcel As System.Windows.Forms.RadioButton
    Public WithEvents OptPDF As System.Windows.Forms.RadioButton
    Public WithEvents OptPrinter As System.Windows.Forms.RadioButton
    Public WithEvents BottomBox As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents OptPreview As System.Windows.Forms.RadioButton
End Class
