<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterBSWLY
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
        Me.ChkAccountPC = New System.Windows.Forms.CheckBox()
        Me.ChkRound = New System.Windows.Forms.CheckBox()
        Me.ChkNoHdg = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmbLevel = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ChkYTDPC = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(38, 338)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(370, 72)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(36, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(238, 27)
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
        Me.GroupBox1.Controls.Add(Me.ChkYTDPC)
        Me.GroupBox1.Controls.Add(Me.ChkAccountPC)
        Me.GroupBox1.Controls.Add(Me.ChkRound)
        Me.GroupBox1.Controls.Add(Me.ChkNoHdg)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(38, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(370, 176)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        '
        'ChkAccountPC
        '
        Me.ChkAccountPC.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAccountPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAccountPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAccountPC.Location = New System.Drawing.Point(91, 93)
        Me.ChkAccountPC.Name = "ChkAccountPC"
        Me.ChkAccountPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAccountPC.Size = New System.Drawing.Size(197, 28)
        Me.ChkAccountPC.TabIndex = 35
        Me.ChkAccountPC.Text = "Show Account Percentage"
        Me.ChkAccountPC.UseVisualStyleBackColor = False
        '
        'ChkRound
        '
        Me.ChkRound.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRound.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRound.Location = New System.Drawing.Point(91, 54)
        Me.ChkRound.Name = "ChkRound"
        Me.ChkRound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRound.Size = New System.Drawing.Size(178, 37)
        Me.ChkRound.TabIndex = 23
        Me.ChkRound.Text = "Round to Whole Dollars"
        Me.ChkRound.UseVisualStyleBackColor = False
        '
        'ChkNoHdg
        '
        Me.ChkNoHdg.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoHdg.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoHdg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoHdg.Location = New System.Drawing.Point(91, 20)
        Me.ChkNoHdg.Name = "ChkNoHdg"
        Me.ChkNoHdg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoHdg.Size = New System.Drawing.Size(236, 37)
        Me.ChkNoHdg.TabIndex = 22
        Me.ChkNoHdg.Text = "Account Headers not Required"
        Me.ChkNoHdg.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CmbLevel)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(38, 221)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(370, 96)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Report Level"
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(172, 35)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(57, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 19)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Report Level"
        '
        'ChkYTDPC
        '
        Me.ChkYTDPC.BackColor = System.Drawing.SystemColors.Control
        Me.ChkYTDPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkYTDPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkYTDPC.Location = New System.Drawing.Point(91, 127)
        Me.ChkYTDPC.Name = "ChkYTDPC"
        Me.ChkYTDPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkYTDPC.Size = New System.Drawing.Size(211, 28)
        Me.ChkYTDPC.TabIndex = 36
        Me.ChkYTDPC.Text = "Show Year to Date Percentage"
        Me.ChkYTDPC.UseVisualStyleBackColor = False
        '
        'FilterBSWLY
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(450, 432)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterBSWLY"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkNoHdg As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents ChkRound As System.Windows.Forms.CheckBox
    Public WithEvents ChkAccountPC As System.Windows.Forms.CheckBox
    Public WithEvents ChkYTDPC As System.Windows.Forms.CheckBox
End Class
