<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterITSCT
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.FrmGroups = New System.Windows.Forms.GroupBox
        Me.CmbList1 = New System.Windows.Forms.ComboBox
        Me.CmbList2 = New System.Windows.Forms.ComboBox
        Me.CmbList3 = New System.Windows.Forms.ComboBox
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.Opt3 = New System.Windows.Forms.RadioButton
        Me.Opt2 = New System.Windows.Forms.RadioButton
        Me.Opt1 = New System.Windows.Forms.RadioButton
        Me.OptNone = New System.Windows.Forms.RadioButton
        Me.LblList3 = New System.Windows.Forms.Label
        Me.LblList2 = New System.Windows.Forms.Label
        Me.LblList1 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.TxtPC = New System.Windows.Forms.TextBox
        Me.OptCustNbr = New System.Windows.Forms.RadioButton
        Me.OptCustPC = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.FrmGroups.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmGroups
        '
        Me.FrmGroups.BackColor = System.Drawing.SystemColors.Control
        Me.FrmGroups.Controls.Add(Me.CmbList1)
        Me.FrmGroups.Controls.Add(Me.CmbList2)
        Me.FrmGroups.Controls.Add(Me.CmbList3)
        Me.FrmGroups.Controls.Add(Me.Frame7)
        Me.FrmGroups.Controls.Add(Me.LblList3)
        Me.FrmGroups.Controls.Add(Me.LblList2)
        Me.FrmGroups.Controls.Add(Me.LblList1)
        Me.FrmGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmGroups.Location = New System.Drawing.Point(42, 155)
        Me.FrmGroups.Name = "FrmGroups"
        Me.FrmGroups.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmGroups.Size = New System.Drawing.Size(470, 223)
        Me.FrmGroups.TabIndex = 18
        Me.FrmGroups.TabStop = False
        Me.FrmGroups.Text = "Customer Groups"
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(245, 52)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(199, 23)
        Me.CmbList1.Sorted = True
        Me.CmbList1.TabIndex = 25
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(245, 89)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(199, 23)
        Me.CmbList2.Sorted = True
        Me.CmbList2.TabIndex = 24
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(245, 124)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(199, 23)
        Me.CmbList3.Sorted = True
        Me.CmbList3.TabIndex = 23
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.Opt3)
        Me.Frame7.Controls.Add(Me.Opt2)
        Me.Frame7.Controls.Add(Me.Opt1)
        Me.Frame7.Controls.Add(Me.OptNone)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(159, 27)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(65, 169)
        Me.Frame7.TabIndex = 18
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Select"
        '
        'Opt3
        '
        Me.Opt3.BackColor = System.Drawing.SystemColors.Control
        Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt3.Location = New System.Drawing.Point(23, 98)
        Me.Opt3.Name = "Opt3"
        Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt3.Size = New System.Drawing.Size(19, 28)
        Me.Opt3.TabIndex = 22
        Me.Opt3.TabStop = True
        Me.Opt3.UseVisualStyleBackColor = False
        '
        'Opt2
        '
        Me.Opt2.BackColor = System.Drawing.SystemColors.Control
        Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt2.Location = New System.Drawing.Point(23, 62)
        Me.Opt2.Name = "Opt2"
        Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt2.Size = New System.Drawing.Size(19, 28)
        Me.Opt2.TabIndex = 21
        Me.Opt2.TabStop = True
        Me.Opt2.UseVisualStyleBackColor = False
        '
        'Opt1
        '
        Me.Opt1.BackColor = System.Drawing.SystemColors.Control
        Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt1.Location = New System.Drawing.Point(23, 24)
        Me.Opt1.Name = "Opt1"
        Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt1.Size = New System.Drawing.Size(19, 28)
        Me.Opt1.TabIndex = 20
        Me.Opt1.TabStop = True
        Me.Opt1.UseVisualStyleBackColor = False
        '
        'OptNone
        '
        Me.OptNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNone.Location = New System.Drawing.Point(23, 133)
        Me.OptNone.Name = "OptNone"
        Me.OptNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNone.Size = New System.Drawing.Size(19, 28)
        Me.OptNone.TabIndex = 19
        Me.OptNone.TabStop = True
        Me.OptNone.UseVisualStyleBackColor = False
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(18, 129)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(134, 19)
        Me.LblList3.TabIndex = 28
        Me.LblList3.Text = "3"
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(18, 92)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(134, 19)
        Me.LblList2.TabIndex = 27
        Me.LblList2.Text = "2"
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(18, 53)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(134, 19)
        Me.LblList1.TabIndex = 26
        Me.LblList1.Text = "1"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(42, 393)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(470, 72)
        Me.Frame2.TabIndex = 19
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(53, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(333, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.TxtPC)
        Me.Frame4.Controls.Add(Me.OptCustNbr)
        Me.Frame4.Controls.Add(Me.OptCustPC)
        Me.Frame4.Controls.Add(Me.Label1)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(42, 22)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(470, 111)
        Me.Frame4.TabIndex = 20
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Number of Customers"
        '
        'TxtPC
        '
        Me.TxtPC.AcceptsReturn = True
        Me.TxtPC.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPC.Location = New System.Drawing.Point(136, 47)
        Me.TxtPC.MaxLength = 0
        Me.TxtPC.Name = "TxtPC"
        Me.TxtPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPC.Size = New System.Drawing.Size(47, 21)
        Me.TxtPC.TabIndex = 38
        '
        'OptCustNbr
        '
        Me.OptCustNbr.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustNbr.Location = New System.Drawing.Point(204, 43)
        Me.OptCustNbr.Name = "OptCustNbr"
        Me.OptCustNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustNbr.Size = New System.Drawing.Size(93, 28)
        Me.OptCustNbr.TabIndex = 37
        Me.OptCustNbr.TabStop = True
        Me.OptCustNbr.Text = "Customers"
        Me.OptCustNbr.UseVisualStyleBackColor = False
        '
        'OptCustPC
        '
        Me.OptCustPC.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustPC.Location = New System.Drawing.Point(316, 43)
        Me.OptCustPC.Name = "OptCustPC"
        Me.OptCustPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustPC.Size = New System.Drawing.Size(128, 28)
        Me.OptCustPC.TabIndex = 36
        Me.OptCustPC.TabStop = True
        Me.OptCustPC.Text = "% of Customers"
        Me.OptCustPC.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(50, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(73, 28)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Include Top"
        '
        'FilterITSCT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 496)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.FrmGroups)
        Me.Name = "FilterITSCT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Sales Options"
        Me.FrmGroups.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FrmGroups As System.Windows.Forms.GroupBox
    Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
    Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
    Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents Opt3 As System.Windows.Forms.RadioButton
    Public WithEvents Opt2 As System.Windows.Forms.RadioButton
    Public WithEvents Opt1 As System.Windows.Forms.RadioButton
    Public WithEvents OptNone As System.Windows.Forms.RadioButton
    Public WithEvents LblList3 As System.Windows.Forms.Label
    Public WithEvents LblList2 As System.Windows.Forms.Label
    Public WithEvents LblList1 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents TxtPC As System.Windows.Forms.TextBox
    Public WithEvents OptCustNbr As System.Windows.Forms.RadioButton
    Public WithEvents OptCustPC As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
