<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterGSTEXC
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
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptFS = New System.Windows.Forms.RadioButton()
        Me.OptGL = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptOnly = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptPL = New System.Windows.Forms.RadioButton()
        Me.OptBS = New System.Windows.Forms.RadioButton()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.Frame4.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(49, 284)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(608, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(61, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(441, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptFS)
        Me.Frame4.Controls.Add(Me.OptGL)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(46, 31)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(278, 116)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Report Format"
        '
        'OptFS
        '
        Me.OptFS.BackColor = System.Drawing.SystemColors.Control
        Me.OptFS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFS.Location = New System.Drawing.Point(66, 34)
        Me.OptFS.Name = "OptFS"
        Me.OptFS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFS.Size = New System.Drawing.Size(180, 28)
        Me.OptFS.TabIndex = 10
        Me.OptFS.TabStop = True
        Me.OptFS.Text = "by Financial Statement"
        Me.OptFS.UseVisualStyleBackColor = False
        '
        'OptGL
        '
        Me.OptGL.BackColor = System.Drawing.SystemColors.Control
        Me.OptGL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptGL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGL.Location = New System.Drawing.Point(66, 69)
        Me.OptGL.Name = "OptGL"
        Me.OptGL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptGL.Size = New System.Drawing.Size(157, 28)
        Me.OptGL.TabIndex = 9
        Me.OptGL.TabStop = True
        Me.OptGL.Text = "by General Ledger"
        Me.OptGL.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptOnly)
        Me.GroupBox1.Controls.Add(Me.OptAll)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(376, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(278, 116)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Show Exceptions"
        '
        'OptOnly
        '
        Me.OptOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OptOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOnly.Location = New System.Drawing.Point(63, 69)
        Me.OptOnly.Name = "OptOnly"
        Me.OptOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOnly.Size = New System.Drawing.Size(180, 28)
        Me.OptOnly.TabIndex = 10
        Me.OptOnly.TabStop = True
        Me.OptOnly.Text = "Show Exceptions only"
        Me.OptOnly.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(63, 34)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(157, 28)
        Me.OptAll.TabIndex = 9
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Show all Accounts"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptBoth)
        Me.GroupBox2.Controls.Add(Me.OptPL)
        Me.GroupBox2.Controls.Add(Me.OptBS)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(49, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(605, 94)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Show Accounts"
        '
        'OptPL
        '
        Me.OptPL.BackColor = System.Drawing.SystemColors.Control
        Me.OptPL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPL.Location = New System.Drawing.Point(66, 34)
        Me.OptPL.Name = "OptPL"
        Me.OptPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPL.Size = New System.Drawing.Size(154, 28)
        Me.OptPL.TabIndex = 10
        Me.OptPL.TabStop = True
        Me.OptPL.Text = "Profit and Loss only"
        Me.OptPL.UseVisualStyleBackColor = False
        '
        'OptBS
        '
        Me.OptBS.BackColor = System.Drawing.SystemColors.Control
        Me.OptBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBS.Location = New System.Drawing.Point(253, 34)
        Me.OptBS.Name = "OptBS"
        Me.OptBS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBS.Size = New System.Drawing.Size(157, 28)
        Me.OptBS.TabIndex = 9
        Me.OptBS.TabStop = True
        Me.OptBS.Text = "Balance Sheet only"
        Me.OptBS.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(441, 34)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(157, 28)
        Me.OptBoth.TabIndex = 11
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Both Types"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'FilterGSTEXC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(701, 384)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterGSTEXC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GST Exception Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents OptFS As System.Windows.Forms.RadioButton
    Public WithEvents OptGL As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptOnly As System.Windows.Forms.RadioButton
    Public WithEvents OptAll As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents OptPL As System.Windows.Forms.RadioButton
    Public WithEvents OptBS As System.Windows.Forms.RadioButton
End Class
