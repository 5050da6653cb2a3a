<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegNbr
	Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents CmdOkay As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents TxtKeyBox As System.Windows.Forms.TextBox
    Public WithEvents TxtOwner As System.Windows.Forms.TextBox
    Public WithEvents LblRpt2 As System.Windows.Forms.Label
    Public WithEvents LblRpt1 As System.Windows.Forms.Label
    Public WithEvents LblValid As System.Windows.Forms.Label
    Public WithEvents VersionNbr As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents LblReg As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.CmdOkay = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.VersionDate = New System.Windows.Forms.Label()
        Me.LblExpires = New System.Windows.Forms.Label()
        Me.LblRegistered = New System.Windows.Forms.Label()
        Me.LblRpt4 = New System.Windows.Forms.Label()
        Me.LblRpt3 = New System.Windows.Forms.Label()
        Me.cmdValidate = New System.Windows.Forms.Button()
        Me.TxtKeyBox = New System.Windows.Forms.TextBox()
        Me.TxtOwner = New System.Windows.Forms.TextBox()
        Me.LblRpt2 = New System.Windows.Forms.Label()
        Me.LblRpt1 = New System.Windows.Forms.Label()
        Me.LblValid = New System.Windows.Forms.Label()
        Me.VersionNbr = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblReg = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.CmdOkay)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 431)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(514, 90)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(62, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(81, 37)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'CmdOkay
        '
        Me.CmdOkay.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOkay.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOkay.Location = New System.Drawing.Point(327, 27)
        Me.CmdOkay.Name = "CmdOkay"
        Me.CmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOkay.Size = New System.Drawing.Size(81, 37)
        Me.CmdOkay.TabIndex = 1
        Me.CmdOkay.Text = "OK"
        Me.CmdOkay.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.VersionDate)
        Me.Frame1.Controls.Add(Me.LblExpires)
        Me.Frame1.Controls.Add(Me.LblRegistered)
        Me.Frame1.Controls.Add(Me.LblRpt4)
        Me.Frame1.Controls.Add(Me.LblRpt3)
        Me.Frame1.Controls.Add(Me.cmdValidate)
        Me.Frame1.Controls.Add(Me.TxtKeyBox)
        Me.Frame1.Controls.Add(Me.TxtOwner)
        Me.Frame1.Controls.Add(Me.LblRpt2)
        Me.Frame1.Controls.Add(Me.LblRpt1)
        Me.Frame1.Controls.Add(Me.LblValid)
        Me.Frame1.Controls.Add(Me.VersionNbr)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.LblReg)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(514, 395)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'VersionDate
        '
        Me.VersionDate.BackColor = System.Drawing.SystemColors.Control
        Me.VersionDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.VersionDate.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VersionDate.Location = New System.Drawing.Point(328, 35)
        Me.VersionDate.Name = "VersionDate"
        Me.VersionDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VersionDate.Size = New System.Drawing.Size(125, 28)
        Me.VersionDate.TabIndex = 16
        '
        'LblExpires
        '
        Me.LblExpires.BackColor = System.Drawing.SystemColors.Control
        Me.LblExpires.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblExpires.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExpires.ForeColor = System.Drawing.Color.Purple
        Me.LblExpires.Location = New System.Drawing.Point(250, 351)
        Me.LblExpires.Name = "LblExpires"
        Me.LblExpires.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblExpires.Size = New System.Drawing.Size(182, 20)
        Me.LblExpires.TabIndex = 15
        '
        'LblRegistered
        '
        Me.LblRegistered.BackColor = System.Drawing.SystemColors.Control
        Me.LblRegistered.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRegistered.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRegistered.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRegistered.Location = New System.Drawing.Point(89, 351)
        Me.LblRegistered.Name = "LblRegistered"
        Me.LblRegistered.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRegistered.Size = New System.Drawing.Size(155, 20)
        Me.LblRegistered.TabIndex = 14
        '
        'LblRpt4
        '
        Me.LblRpt4.BackColor = System.Drawing.SystemColors.Control
        Me.LblRpt4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRpt4.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRpt4.ForeColor = System.Drawing.Color.Purple
        Me.LblRpt4.Location = New System.Drawing.Point(197, 249)
        Me.LblRpt4.Name = "LblRpt4"
        Me.LblRpt4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRpt4.Size = New System.Drawing.Size(271, 20)
        Me.LblRpt4.TabIndex = 13
        Me.LblRpt4.Text = "4"
        '
        'LblRpt3
        '
        Me.LblRpt3.BackColor = System.Drawing.SystemColors.Control
        Me.LblRpt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRpt3.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRpt3.ForeColor = System.Drawing.Color.Purple
        Me.LblRpt3.Location = New System.Drawing.Point(196, 229)
        Me.LblRpt3.Name = "LblRpt3"
        Me.LblRpt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRpt3.Size = New System.Drawing.Size(271, 20)
        Me.LblRpt3.TabIndex = 12
        Me.LblRpt3.Text = "3"
        '
        'cmdValidate
        '
        Me.cmdValidate.Location = New System.Drawing.Point(62, 154)
        Me.cmdValidate.Name = "cmdValidate"
        Me.cmdValidate.Size = New System.Drawing.Size(96, 35)
        Me.cmdValidate.TabIndex = 6
        Me.cmdValidate.Text = "Validate Key"
        Me.cmdValidate.UseVisualStyleBackColor = True
        '
        'TxtKeyBox
        '
        Me.TxtKeyBox.AcceptsReturn = True
        Me.TxtKeyBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TxtKeyBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtKeyBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKeyBox.Font = New System.Drawing.Font("Arial", 10.86792!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtKeyBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtKeyBox.Location = New System.Drawing.Point(200, 118)
        Me.TxtKeyBox.MaxLength = 0
        Me.TxtKeyBox.Name = "TxtKeyBox"
        Me.TxtKeyBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKeyBox.Size = New System.Drawing.Size(253, 24)
        Me.TxtKeyBox.TabIndex = 5
        '
        'TxtOwner
        '
        Me.TxtOwner.AcceptsReturn = True
        Me.TxtOwner.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtOwner.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOwner.Enabled = False
        Me.TxtOwner.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOwner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOwner.Location = New System.Drawing.Point(77, 314)
        Me.TxtOwner.MaxLength = 0
        Me.TxtOwner.Name = "TxtOwner"
        Me.TxtOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOwner.Size = New System.Drawing.Size(355, 21)
        Me.TxtOwner.TabIndex = 11
        Me.TxtOwner.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblRpt2
        '
        Me.LblRpt2.BackColor = System.Drawing.SystemColors.Control
        Me.LblRpt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRpt2.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRpt2.ForeColor = System.Drawing.Color.Purple
        Me.LblRpt2.Location = New System.Drawing.Point(196, 209)
        Me.LblRpt2.Name = "LblRpt2"
        Me.LblRpt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRpt2.Size = New System.Drawing.Size(271, 20)
        Me.LblRpt2.TabIndex = 9
        Me.LblRpt2.Text = "2"
        '
        'LblRpt1
        '
        Me.LblRpt1.BackColor = System.Drawing.SystemColors.Control
        Me.LblRpt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRpt1.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRpt1.ForeColor = System.Drawing.Color.Purple
        Me.LblRpt1.Location = New System.Drawing.Point(196, 189)
        Me.LblRpt1.Name = "LblRpt1"
        Me.LblRpt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRpt1.Size = New System.Drawing.Size(280, 20)
        Me.LblRpt1.TabIndex = 8
        Me.LblRpt1.Text = "All"
        '
        'LblValid
        '
        Me.LblValid.BackColor = System.Drawing.SystemColors.Control
        Me.LblValid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblValid.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblValid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblValid.Location = New System.Drawing.Point(196, 161)
        Me.LblValid.Name = "LblValid"
        Me.LblValid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblValid.Size = New System.Drawing.Size(271, 28)
        Me.LblValid.TabIndex = 7
        '
        'VersionNbr
        '
        Me.VersionNbr.BackColor = System.Drawing.SystemColors.Control
        Me.VersionNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.VersionNbr.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VersionNbr.Location = New System.Drawing.Point(209, 35)
        Me.VersionNbr.Name = "VersionNbr"
        Me.VersionNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VersionNbr.Size = New System.Drawing.Size(90, 28)
        Me.VersionNbr.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(59, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(125, 28)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Sidekick Version"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.55!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(209, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(90, 28)
        Me.Label2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(59, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 28)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Lock Number"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(59, 123)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 28)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Key Number"
        '
        'LblReg
        '
        Me.LblReg.BackColor = System.Drawing.SystemColors.Control
        Me.LblReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReg.Font = New System.Drawing.Font("Arial", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReg.ForeColor = System.Drawing.Color.Black
        Me.LblReg.Location = New System.Drawing.Point(112, 283)
        Me.LblReg.Name = "LblReg"
        Me.LblReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReg.Size = New System.Drawing.Size(275, 28)
        Me.LblReg.TabIndex = 10
        Me.LblReg.Text = "UNREGISTERED !"
        Me.LblReg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RegNbr
        '
        Me.AcceptButton = Me.CmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(614, 552)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegNbr"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RegistrationAll reports"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents cmdValidate As System.Windows.Forms.Button
    Public WithEvents LblRpt4 As System.Windows.Forms.Label
    Public WithEvents LblRpt3 As System.Windows.Forms.Label
    Public WithEvents LblExpires As System.Windows.Forms.Label
    Public WithEvents LblRegistered As System.Windows.Forms.Label
    Public WithEvents VersionDate As System.Windows.Forms.Label
End Class
