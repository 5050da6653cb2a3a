<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALECreate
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdCodes = New System.Windows.Forms.Button
        Me.LblFile1 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TxtStage = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OptExcel = New System.Windows.Forms.RadioButton
        Me.OptCSV = New System.Windows.Forms.RadioButton
        Me.GroupBoxCust = New System.Windows.Forms.GroupBox
        Me.LblCustomer = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtDate = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.OptUpdateOnly = New System.Windows.Forms.RadioButton
        Me.OptUpdateReport = New System.Windows.Forms.RadioButton
        Me.OptPreview = New System.Windows.Forms.RadioButton
        Me.LblFound = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxCust.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.CmdCodes)
        Me.GroupBox1.Controls.Add(Me.LblFile1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(27, 288)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(535, 89)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer's Order file"
        '
        'CmdCodes
        '
        Me.CmdCodes.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCodes.Location = New System.Drawing.Point(47, 33)
        Me.CmdCodes.Name = "CmdCodes"
        Me.CmdCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCodes.Size = New System.Drawing.Size(80, 30)
        Me.CmdCodes.TabIndex = 11
        Me.CmdCodes.Text = "Order File"
        Me.CmdCodes.UseVisualStyleBackColor = False
        '
        'LblFile1
        '
        Me.LblFile1.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile1.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile1.ForeColor = System.Drawing.Color.Blue
        Me.LblFile1.Location = New System.Drawing.Point(159, 39)
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile1.Size = New System.Drawing.Size(336, 20)
        Me.LblFile1.TabIndex = 12
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(27, 393)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(535, 72)
        Me.Frame2.TabIndex = 42
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(47, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(368, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.LblFound)
        Me.GroupBox5.Controls.Add(Me.TxtStage)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(347, 23)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(215, 111)
        Me.GroupBox5.TabIndex = 48
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Processing Step"
        '
        'TxtStage
        '
        Me.TxtStage.BackColor = System.Drawing.SystemColors.Control
        Me.TxtStage.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtStage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtStage.Location = New System.Drawing.Point(21, 25)
        Me.TxtStage.Name = "TxtStage"
        Me.TxtStage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtStage.Size = New System.Drawing.Size(180, 19)
        Me.TxtStage.TabIndex = 47
        Me.TxtStage.Text = "Step 1"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptExcel)
        Me.GroupBox2.Controls.Add(Me.OptCSV)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(27, 148)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(294, 123)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Text File Format"
        '
        'OptExcel
        '
        Me.OptExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExcel.Location = New System.Drawing.Point(60, 59)
        Me.OptExcel.Name = "OptExcel"
        Me.OptExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExcel.Size = New System.Drawing.Size(145, 28)
        Me.OptExcel.TabIndex = 17
        Me.OptExcel.TabStop = True
        Me.OptExcel.Text = "Excel format"
        Me.OptExcel.UseVisualStyleBackColor = False
        '
        'OptCSV
        '
        Me.OptCSV.BackColor = System.Drawing.SystemColors.Control
        Me.OptCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCSV.Location = New System.Drawing.Point(60, 25)
        Me.OptCSV.Name = "OptCSV"
        Me.OptCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCSV.Size = New System.Drawing.Size(90, 28)
        Me.OptCSV.TabIndex = 15
        Me.OptCSV.TabStop = True
        Me.OptCSV.Text = "CSV format"
        Me.OptCSV.UseVisualStyleBackColor = False
        '
        'GroupBoxCust
        '
        Me.GroupBoxCust.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBoxCust.Controls.Add(Me.LblCustomer)
        Me.GroupBoxCust.Controls.Add(Me.Label2)
        Me.GroupBoxCust.Controls.Add(Me.TxtDate)
        Me.GroupBoxCust.Controls.Add(Me.Label1)
        Me.GroupBoxCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxCust.Location = New System.Drawing.Point(27, 23)
        Me.GroupBoxCust.Name = "GroupBoxCust"
        Me.GroupBoxCust.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxCust.Size = New System.Drawing.Size(294, 111)
        Me.GroupBoxCust.TabIndex = 54
        Me.GroupBoxCust.TabStop = False
        Me.GroupBoxCust.Text = "Current Invoice"
        '
        'LblCustomer
        '
        Me.LblCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustomer.Location = New System.Drawing.Point(109, 29)
        Me.LblCustomer.Name = "LblCustomer"
        Me.LblCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustomer.Size = New System.Drawing.Size(164, 19)
        Me.LblCustomer.TabIndex = 57
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(85, 19)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Customer"
        '
        'TxtDate
        '
        Me.TxtDate.AcceptsReturn = True
        Me.TxtDate.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDate.Location = New System.Drawing.Point(109, 66)
        Me.TxtDate.MaxLength = 0
        Me.TxtDate.Name = "TxtDate"
        Me.TxtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDate.Size = New System.Drawing.Size(96, 21)
        Me.TxtDate.TabIndex = 54
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(79, 19)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Invoice Date"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.OptUpdateOnly)
        Me.GroupBox4.Controls.Add(Me.OptUpdateReport)
        Me.GroupBox4.Controls.Add(Me.OptPreview)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(347, 148)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(215, 123)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Processing Options"
        '
        'OptUpdateOnly
        '
        Me.OptUpdateOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OptUpdateOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUpdateOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUpdateOnly.Location = New System.Drawing.Point(37, 79)
        Me.OptUpdateOnly.Name = "OptUpdateOnly"
        Me.OptUpdateOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUpdateOnly.Size = New System.Drawing.Size(145, 28)
        Me.OptUpdateOnly.TabIndex = 17
        Me.OptUpdateOnly.TabStop = True
        Me.OptUpdateOnly.Text = "Upload - No Report"
        Me.OptUpdateOnly.UseVisualStyleBackColor = False
        '
        'OptUpdateReport
        '
        Me.OptUpdateReport.BackColor = System.Drawing.SystemColors.Control
        Me.OptUpdateReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUpdateReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUpdateReport.Location = New System.Drawing.Point(37, 49)
        Me.OptUpdateReport.Name = "OptUpdateReport"
        Me.OptUpdateReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUpdateReport.Size = New System.Drawing.Size(145, 28)
        Me.OptUpdateReport.TabIndex = 16
        Me.OptUpdateReport.TabStop = True
        Me.OptUpdateReport.Text = "Upload - With Report"
        Me.OptUpdateReport.UseVisualStyleBackColor = False
        '
        'OptPreview
        '
        Me.OptPreview.BackColor = System.Drawing.SystemColors.Control
        Me.OptPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPreview.Location = New System.Drawing.Point(37, 21)
        Me.OptPreview.Name = "OptPreview"
        Me.OptPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPreview.Size = New System.Drawing.Size(145, 28)
        Me.OptPreview.TabIndex = 15
        Me.OptPreview.TabStop = True
        Me.OptPreview.Text = "Preview"
        Me.OptPreview.UseVisualStyleBackColor = False
        '
        'LblFound
        '
        Me.LblFound.BackColor = System.Drawing.SystemColors.Control
        Me.LblFound.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFound.Location = New System.Drawing.Point(63, 66)
        Me.LblFound.Name = "LblFound"
        Me.LblFound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFound.Size = New System.Drawing.Size(138, 19)
        Me.LblFound.TabIndex = 57
        Me.LblFound.Text = "X"
        '
        'FilterSALECreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 485)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBoxCust)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALECreate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Sale Invoices"
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBoxCust.ResumeLayout(False)
        Me.GroupBoxCust.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents CmdCodes As System.Windows.Forms.Button
    Public WithEvents LblFile1 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents TxtStage As System.Windows.Forms.Label
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptCSV As System.Windows.Forms.RadioButton
    Public WithEvents OptExcel As System.Windows.Forms.RadioButton
    Public WithEvents GroupBoxCust As System.Windows.Forms.GroupBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents TxtDate As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LblCustomer As System.Windows.Forms.Label
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents OptUpdateOnly As System.Windows.Forms.RadioButton
    Public WithEvents OptUpdateReport As System.Windows.Forms.RadioButton
    Public WithEvents OptPreview As System.Windows.Forms.RadioButton
    Public WithEvents LblFound As System.Windows.Forms.Label
End Class
