<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolCurrencyRate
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptOtherToLocal = New System.Windows.Forms.RadioButton()
        Me.OptLocalToOther = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LblCurr2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblRate = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtAmount = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.LblAmount = New System.Windows.Forms.Label()
        Me.CmdConvert = New System.Windows.Forms.Button()
        Me.CmbCodes = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(26, 264)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(822, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(80, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(638, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.GroupBox1)
        Me.Frame5.Controls.Add(Me.GroupBox2)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(26, 21)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(822, 224)
        Me.Frame5.TabIndex = 57
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Conversion Details"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptOtherToLocal)
        Me.GroupBox1.Controls.Add(Me.OptLocalToOther)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(586, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(199, 173)
        Me.GroupBox1.TabIndex = 70
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Conversion Options"
        '
        'OptOtherToLocal
        '
        Me.OptOtherToLocal.BackColor = System.Drawing.SystemColors.Control
        Me.OptOtherToLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOtherToLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOtherToLocal.Location = New System.Drawing.Point(52, 61)
        Me.OptOtherToLocal.Name = "OptOtherToLocal"
        Me.OptOtherToLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOtherToLocal.Size = New System.Drawing.Size(127, 28)
        Me.OptOtherToLocal.TabIndex = 10
        Me.OptOtherToLocal.TabStop = True
        Me.OptOtherToLocal.Text = "Foreign to Local"
        Me.OptOtherToLocal.UseVisualStyleBackColor = False
        '
        'OptLocalToOther
        '
        Me.OptLocalToOther.BackColor = System.Drawing.SystemColors.Control
        Me.OptLocalToOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLocalToOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLocalToOther.Location = New System.Drawing.Point(52, 26)
        Me.OptLocalToOther.Name = "OptLocalToOther"
        Me.OptLocalToOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLocalToOther.Size = New System.Drawing.Size(127, 28)
        Me.OptLocalToOther.TabIndex = 8
        Me.OptLocalToOther.TabStop = True
        Me.OptLocalToOther.Text = "Local to Foreign"
        Me.OptLocalToOther.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.LblCurr2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.LblRate)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TxtAmount)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TxtCode)
        Me.GroupBox2.Controls.Add(Me.LblAmount)
        Me.GroupBox2.Controls.Add(Me.CmdConvert)
        Me.GroupBox2.Controls.Add(Me.CmbCodes)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(32, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(525, 173)
        Me.GroupBox2.TabIndex = 69
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Conversion Details"
        '
        'LblCurr2
        '
        Me.LblCurr2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurr2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCurr2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblCurr2.Location = New System.Drawing.Point(138, 122)
        Me.LblCurr2.Name = "LblCurr2"
        Me.LblCurr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCurr2.Size = New System.Drawing.Size(43, 20)
        Me.LblCurr2.TabIndex = 77
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(351, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(125, 20)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Select a Country"
        '
        'LblRate
        '
        Me.LblRate.BackColor = System.Drawing.SystemColors.Control
        Me.LblRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblRate.Location = New System.Drawing.Point(442, 122)
        Me.LblRate.Name = "LblRate"
        Me.LblRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRate.Size = New System.Drawing.Size(47, 20)
        Me.LblRate.TabIndex = 75
        Me.LblRate.Text = "$"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(337, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(99, 20)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Exchange Rate"
        '
        'TxtAmount
        '
        Me.TxtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmount.Location = New System.Drawing.Point(195, 33)
        Me.TxtAmount.Name = "TxtAmount"
        Me.TxtAmount.Size = New System.Drawing.Size(89, 21)
        Me.TxtAmount.TabIndex = 73
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(39, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(131, 20)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Enter a Value"
        '
        'TxtCode
        '
        Me.TxtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCode.Location = New System.Drawing.Point(194, 75)
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(89, 21)
        Me.TxtCode.TabIndex = 71
        '
        'LblAmount
        '
        Me.LblAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmount.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblAmount.Location = New System.Drawing.Point(186, 122)
        Me.LblAmount.Name = "LblAmount"
        Me.LblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAmount.Size = New System.Drawing.Size(126, 20)
        Me.LblAmount.TabIndex = 70
        Me.LblAmount.Text = "$"
        '
        'CmdConvert
        '
        Me.CmdConvert.BackColor = System.Drawing.SystemColors.Control
        Me.CmdConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdConvert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdConvert.Location = New System.Drawing.Point(41, 112)
        Me.CmdConvert.Name = "CmdConvert"
        Me.CmdConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdConvert.Size = New System.Drawing.Size(65, 30)
        Me.CmdConvert.TabIndex = 69
        Me.CmdConvert.Text = "Convert"
        Me.CmdConvert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdConvert.UseVisualStyleBackColor = False
        '
        'CmbCodes
        '
        Me.CmbCodes.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbCodes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCodes.Location = New System.Drawing.Point(340, 75)
        Me.CmbCodes.Name = "CmbCodes"
        Me.CmbCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCodes.Size = New System.Drawing.Size(148, 23)
        Me.CmbCodes.TabIndex = 68
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(38, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Enter the Currency Code"
        '
        'ToolCurrencyRate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 359)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.Name = "ToolCurrencyRate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Convert Foreign Values"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptOtherToLocal As System.Windows.Forms.RadioButton
    Public WithEvents OptLocalToOther As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents LblRate As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtAmount As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCode As System.Windows.Forms.TextBox
    Public WithEvents LblAmount As System.Windows.Forms.Label
    Public WithEvents CmdConvert As System.Windows.Forms.Button
    Public WithEvents CmbCodes As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LblCurr2 As System.Windows.Forms.Label
End Class
