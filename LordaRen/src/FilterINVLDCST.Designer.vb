<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVLDCST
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
        Me.ChkCredit = New System.Windows.Forms.CheckBox()
        Me.OptUpdate = New System.Windows.Forms.RadioButton()
        Me.OptTrial = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(30, 145)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(430, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(291, 27)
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
        Me.Frame5.Controls.Add(Me.ChkCredit)
        Me.Frame5.Controls.Add(Me.OptUpdate)
        Me.Frame5.Controls.Add(Me.OptTrial)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(30, 22)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(430, 108)
        Me.Frame5.TabIndex = 4
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Sort Options"
        '
        'ChkCredit
        '
        Me.ChkCredit.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCredit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCredit.Location = New System.Drawing.Point(92, 59)
        Me.ChkCredit.Name = "ChkCredit"
        Me.ChkCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCredit.Size = New System.Drawing.Size(233, 31)
        Me.ChkCredit.TabIndex = 12
        Me.ChkCredit.Text = "Make a Credit Adjustment to Inventory"
        Me.ChkCredit.UseVisualStyleBackColor = False
        '
        'OptUpdate
        '
        Me.OptUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.OptUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUpdate.Location = New System.Drawing.Point(92, 25)
        Me.OptUpdate.Name = "OptUpdate"
        Me.OptUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUpdate.Size = New System.Drawing.Size(128, 28)
        Me.OptUpdate.TabIndex = 5
        Me.OptUpdate.TabStop = True
        Me.OptUpdate.Text = "Update MYOB"
        Me.OptUpdate.UseVisualStyleBackColor = False
        '
        'OptTrial
        '
        Me.OptTrial.BackColor = System.Drawing.SystemColors.Control
        Me.OptTrial.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTrial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTrial.Location = New System.Drawing.Point(238, 25)
        Me.OptTrial.Name = "OptTrial"
        Me.OptTrial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTrial.Size = New System.Drawing.Size(128, 28)
        Me.OptTrial.TabIndex = 4
        Me.OptTrial.TabStop = True
        Me.OptTrial.Text = "Trial run only"
        Me.OptTrial.UseVisualStyleBackColor = False
        '
        'FilterINVLDCST
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(484, 235)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterINVLDCST"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Landed Cost Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Frame5 As GroupBox
    Public WithEvents OptUpdate As RadioButton
    Public WithEvents OptTrial As RadioButton
    Public WithEvents ChkCredit As CheckBox
End Class
