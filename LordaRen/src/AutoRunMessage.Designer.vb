<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoRunMessage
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
        Me.BottomBox = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.AutoRunName = New System.Windows.Forms.Label
        Me.LblFrom = New System.Windows.Forms.Label
        Me.BottomBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomBox
        '
        Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
        Me.BottomBox.Controls.Add(Me.Command1)
        Me.BottomBox.Controls.Add(Me.Exit_Renamed)
        Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BottomBox.Location = New System.Drawing.Point(28, 115)
        Me.BottomBox.Name = "BottomBox"
        Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
        Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomBox.Size = New System.Drawing.Size(462, 72)
        Me.BottomBox.TabIndex = 45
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
        Me.Command1.Size = New System.Drawing.Size(83, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(267, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.AutoRunName)
        Me.GroupBox1.Controls.Add(Me.LblFrom)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(28, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(462, 72)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        '
        'AutoRunName
        '
        Me.AutoRunName.BackColor = System.Drawing.SystemColors.Control
        Me.AutoRunName.Cursor = System.Windows.Forms.Cursors.Default
        Me.AutoRunName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoRunName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AutoRunName.Location = New System.Drawing.Point(166, 19)
        Me.AutoRunName.Name = "AutoRunName"
        Me.AutoRunName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AutoRunName.Size = New System.Drawing.Size(281, 32)
        Me.AutoRunName.TabIndex = 7
        Me.AutoRunName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFrom
        '
        Me.LblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.LblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFrom.Location = New System.Drawing.Point(42, 27)
        Me.LblFrom.Name = "LblFrom"
        Me.LblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFrom.Size = New System.Drawing.Size(128, 19)
        Me.LblFrom.TabIndex = 2
        Me.LblFrom.Text = "We are about to run"
        '
        'AutoRunMessage
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(516, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BottomBox)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AutoRunMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoRun - Confirm"
        Me.BottomBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents BottomBox As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents LblFrom As System.Windows.Forms.Label
    Public WithEvents AutoRunName As System.Windows.Forms.Label
End Class
