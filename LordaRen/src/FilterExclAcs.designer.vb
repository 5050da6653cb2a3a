<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterExclAcs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.FrmGroups = New System.Windows.Forms.GroupBox()
        Me.TxtAc8 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtAc7 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtAc6 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtAc5 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtAc4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtAc3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtAc2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtAc1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblDscr = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.FrmGroups.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 305)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(576, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(71, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(405, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FrmGroups
        '
        Me.FrmGroups.BackColor = System.Drawing.SystemColors.Control
        Me.FrmGroups.Controls.Add(Me.Label9)
        Me.FrmGroups.Controls.Add(Me.TxtAc8)
        Me.FrmGroups.Controls.Add(Me.Label8)
        Me.FrmGroups.Controls.Add(Me.TxtAc7)
        Me.FrmGroups.Controls.Add(Me.Label7)
        Me.FrmGroups.Controls.Add(Me.TxtAc6)
        Me.FrmGroups.Controls.Add(Me.Label6)
        Me.FrmGroups.Controls.Add(Me.TxtAc5)
        Me.FrmGroups.Controls.Add(Me.Label5)
        Me.FrmGroups.Controls.Add(Me.TxtAc4)
        Me.FrmGroups.Controls.Add(Me.Label4)
        Me.FrmGroups.Controls.Add(Me.TxtAc3)
        Me.FrmGroups.Controls.Add(Me.Label3)
        Me.FrmGroups.Controls.Add(Me.TxtAc2)
        Me.FrmGroups.Controls.Add(Me.Label2)
        Me.FrmGroups.Controls.Add(Me.TxtAc1)
        Me.FrmGroups.Controls.Add(Me.Label1)
        Me.FrmGroups.Controls.Add(Me.LblDscr)
        Me.FrmGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmGroups.Location = New System.Drawing.Point(24, 24)
        Me.FrmGroups.Name = "FrmGroups"
        Me.FrmGroups.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmGroups.Size = New System.Drawing.Size(576, 256)
        Me.FrmGroups.TabIndex = 8
        Me.FrmGroups.TabStop = False
        '
        'TxtAc8
        '
        Me.TxtAc8.AcceptsReturn = True
        Me.TxtAc8.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc8.Location = New System.Drawing.Point(404, 202)
        Me.TxtAc8.MaxLength = 0
        Me.TxtAc8.Name = "TxtAc8"
        Me.TxtAc8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc8.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc8.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(316, 205)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(82, 19)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Account #8"
        '
        'TxtAc7
        '
        Me.TxtAc7.AcceptsReturn = True
        Me.TxtAc7.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc7.Location = New System.Drawing.Point(404, 168)
        Me.TxtAc7.MaxLength = 0
        Me.TxtAc7.Name = "TxtAc7"
        Me.TxtAc7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc7.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc7.TabIndex = 35
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(316, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(82, 19)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Account #7"
        '
        'TxtAc6
        '
        Me.TxtAc6.AcceptsReturn = True
        Me.TxtAc6.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc6.Location = New System.Drawing.Point(404, 131)
        Me.TxtAc6.MaxLength = 0
        Me.TxtAc6.Name = "TxtAc6"
        Me.TxtAc6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc6.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc6.TabIndex = 33
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(316, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(82, 19)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Account #6"
        '
        'TxtAc5
        '
        Me.TxtAc5.AcceptsReturn = True
        Me.TxtAc5.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc5.Location = New System.Drawing.Point(404, 96)
        Me.TxtAc5.MaxLength = 0
        Me.TxtAc5.Name = "TxtAc5"
        Me.TxtAc5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc5.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc5.TabIndex = 31
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(316, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(82, 19)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Account #5"
        '
        'TxtAc4
        '
        Me.TxtAc4.AcceptsReturn = True
        Me.TxtAc4.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc4.Location = New System.Drawing.Point(143, 202)
        Me.TxtAc4.MaxLength = 0
        Me.TxtAc4.Name = "TxtAc4"
        Me.TxtAc4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc4.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc4.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(55, 205)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(82, 19)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Account #4"
        '
        'TxtAc3
        '
        Me.TxtAc3.AcceptsReturn = True
        Me.TxtAc3.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc3.Location = New System.Drawing.Point(143, 168)
        Me.TxtAc3.MaxLength = 0
        Me.TxtAc3.Name = "TxtAc3"
        Me.TxtAc3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc3.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc3.TabIndex = 27
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(55, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(82, 19)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Account #3"
        '
        'TxtAc2
        '
        Me.TxtAc2.AcceptsReturn = True
        Me.TxtAc2.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc2.Location = New System.Drawing.Point(143, 133)
        Me.TxtAc2.MaxLength = 0
        Me.TxtAc2.Name = "TxtAc2"
        Me.TxtAc2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc2.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc2.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(55, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(82, 19)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Account #2"
        '
        'TxtAc1
        '
        Me.TxtAc1.AcceptsReturn = True
        Me.TxtAc1.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAc1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAc1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAc1.Location = New System.Drawing.Point(143, 96)
        Me.TxtAc1.MaxLength = 0
        Me.TxtAc1.Name = "TxtAc1"
        Me.TxtAc1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAc1.Size = New System.Drawing.Size(121, 21)
        Me.TxtAc1.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(55, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(82, 19)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Account #1"
        '
        'LblDscr
        '
        Me.LblDscr.BackColor = System.Drawing.SystemColors.Control
        Me.LblDscr.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDscr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDscr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDscr.Location = New System.Drawing.Point(32, 23)
        Me.LblDscr.Name = "LblDscr"
        Me.LblDscr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDscr.Size = New System.Drawing.Size(491, 19)
        Me.LblDscr.TabIndex = 19
        Me.LblDscr.Text = "Please enter Account numbers to be excluded from the Report"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(140, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(177, 19)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "For example: 5-1200"
        '
        'FilterExclAcs
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 398)
        Me.ControlBox = False
        Me.Controls.Add(Me.FrmGroups)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.Name = "FilterExclAcs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exclude Accounts"
        Me.Frame2.ResumeLayout(False)
        Me.FrmGroups.ResumeLayout(False)
        Me.FrmGroups.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents FrmGroups As GroupBox
    Public WithEvents LblDscr As Label
    Public WithEvents TxtAc1 As TextBox
    Public WithEvents Label1 As Label
    Public WithEvents TxtAc8 As TextBox
    Public WithEvents Label8 As Label
    Public WithEvents TxtAc7 As TextBox
    Public WithEvents Label7 As Label
    Public WithEvents TxtAc6 As TextBox
    Public WithEvents Label6 As Label
    Public WithEvents TxtAc5 As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents TxtAc4 As TextBox
    Public WithEvents Label4 As Label
    Public WithEvents TxtAc3 As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents TxtAc2 As TextBox
    Public WithEvents Label2 As Label
    Public WithEvents Label9 As Label
End Class
