<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabelFormA4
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
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnGenerate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.GroupBox()
        Me.TxtBox1 = New System.Windows.Forms.Label()
        Me.TxtBox2 = New System.Windows.Forms.Label()
        Me.TxtBox4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TxtBox3 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.GroupBox()
        Me.TxtBox21 = New System.Windows.Forms.Label()
        Me.TxtBox22 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.GroupBox()
        Me.TxtBox33 = New System.Windows.Forms.Label()
        Me.TxtBox31 = New System.Windows.Forms.Label()
        Me.TxtBox32 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.Label1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Label2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Label3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(53, 311)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(240, 20)
        Me.TxtInput.TabIndex = 16
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.BtnSave)
        Me.GroupBox2.Controls.Add(Me.BtnGenerate)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(53, 337)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(499, 59)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(318, 20)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(104, 37)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "Decode Barcode"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'BtnGenerate
        '
        Me.BtnGenerate.Location = New System.Drawing.Point(50, 20)
        Me.BtnGenerate.Name = "BtnGenerate"
        Me.BtnGenerate.Size = New System.Drawing.Size(105, 37)
        Me.BtnGenerate.TabIndex = 6
        Me.BtnGenerate.Text = "Generate BarCode"
        Me.BtnGenerate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Label1.Controls.Add(Me.TxtBox1)
        Me.Label1.Controls.Add(Me.TxtBox2)
        Me.Label1.Controls.Add(Me.TxtBox4)
        Me.Label1.Controls.Add(Me.PictureBox1)
        Me.Label1.Controls.Add(Me.TxtBox3)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(36, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0)
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(207, 202)
        Me.Label1.TabIndex = 14
        Me.Label1.TabStop = False
        Me.Label1.Text = " "
        '
        'TxtBox1
        '
        Me.TxtBox1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox1.Location = New System.Drawing.Point(14, 22)
        Me.TxtBox1.Name = "TxtBox1"
        Me.TxtBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox1.Size = New System.Drawing.Size(172, 18)
        Me.TxtBox1.TabIndex = 16
        Me.TxtBox1.Text = "x"
        Me.TxtBox1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtBox2
        '
        Me.TxtBox2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox2.Location = New System.Drawing.Point(14, 49)
        Me.TxtBox2.Name = "TxtBox2"
        Me.TxtBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox2.Size = New System.Drawing.Size(172, 18)
        Me.TxtBox2.TabIndex = 15
        Me.TxtBox2.Text = "x"
        '
        'TxtBox4
        '
        Me.TxtBox4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox4.Location = New System.Drawing.Point(14, 167)
        Me.TxtBox4.Name = "TxtBox4"
        Me.TxtBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox4.Size = New System.Drawing.Size(172, 18)
        Me.TxtBox4.TabIndex = 14
        Me.TxtBox4.Text = "x"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Location = New System.Drawing.Point(12, 107)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(185, 50)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'TxtBox3
        '
        Me.TxtBox3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox3.Location = New System.Drawing.Point(14, 78)
        Me.TxtBox3.Name = "TxtBox3"
        Me.TxtBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox3.Size = New System.Drawing.Size(172, 18)
        Me.TxtBox3.TabIndex = 5
        Me.TxtBox3.Text = "x"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 402)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(499, 72)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(53, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 9
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(345, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 8
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Label2.Controls.Add(Me.TxtBox21)
        Me.Label2.Controls.Add(Me.TxtBox22)
        Me.Label2.Controls.Add(Me.PictureBox2)
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(398, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0)
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(242, 75)
        Me.Label2.TabIndex = 17
        Me.Label2.TabStop = False
        '
        'TxtBox21
        '
        Me.TxtBox21.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox21.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox21.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox21.Location = New System.Drawing.Point(16, 11)
        Me.TxtBox21.Name = "TxtBox21"
        Me.TxtBox21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox21.Size = New System.Drawing.Size(216, 15)
        Me.TxtBox21.TabIndex = 16
        Me.TxtBox21.Text = "x"
        '
        'TxtBox22
        '
        Me.TxtBox22.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox22.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox22.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox22.Location = New System.Drawing.Point(16, 53)
        Me.TxtBox22.Name = "TxtBox22"
        Me.TxtBox22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox22.Size = New System.Drawing.Size(216, 15)
        Me.TxtBox22.TabIndex = 15
        Me.TxtBox22.Text = "x"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.PictureBox2.Location = New System.Drawing.Point(13, 29)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(224, 20)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Label3.Controls.Add(Me.TxtBox33)
        Me.Label3.Controls.Add(Me.TxtBox31)
        Me.Label3.Controls.Add(Me.TxtBox32)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(398, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0)
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(249, 101)
        Me.Label3.TabIndex = 18
        Me.Label3.TabStop = False
        '
        'TxtBox33
        '
        Me.TxtBox33.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox33.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox33.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox33.Location = New System.Drawing.Point(33, 68)
        Me.TxtBox33.Name = "TxtBox33"
        Me.TxtBox33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox33.Size = New System.Drawing.Size(216, 18)
        Me.TxtBox33.TabIndex = 17
        Me.TxtBox33.Text = "x"
        '
        'TxtBox31
        '
        Me.TxtBox31.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox31.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox31.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox31.Location = New System.Drawing.Point(33, 14)
        Me.TxtBox31.Name = "TxtBox31"
        Me.TxtBox31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox31.Size = New System.Drawing.Size(216, 18)
        Me.TxtBox31.TabIndex = 16
        Me.TxtBox31.Text = "x"
        '
        'TxtBox32
        '
        Me.TxtBox32.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TxtBox32.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtBox32.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBox32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TxtBox32.Location = New System.Drawing.Point(33, 41)
        Me.TxtBox32.Name = "TxtBox32"
        Me.TxtBox32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBox32.Size = New System.Drawing.Size(216, 18)
        Me.TxtBox32.TabIndex = 15
        Me.TxtBox32.Text = "x"
        '
        'LabelFormA4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 486)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtInput)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Frame2)
        Me.Name = "LabelFormA4"
        Me.Text = "FormLabels"
        Me.GroupBox2.ResumeLayout(False)
        Me.Label1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Label2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Label3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtInput As TextBox
    Public WithEvents GroupBox2 As GroupBox
    Friend WithEvents BtnSave As Button
    Friend WithEvents BtnGenerate As Button
    Public WithEvents Label1 As GroupBox
    Public WithEvents TxtBox1 As Label
    Public WithEvents TxtBox2 As Label
    Public WithEvents TxtBox4 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Public WithEvents TxtBox3 As Label
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Label2 As GroupBox
    Public WithEvents TxtBox21 As Label
    Public WithEvents TxtBox22 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Public WithEvents Label3 As GroupBox
    Public WithEvents TxtBox31 As Label
    Public WithEvents TxtBox32 As Label
    Public WithEvents TxtBox33 As Label
End Class
