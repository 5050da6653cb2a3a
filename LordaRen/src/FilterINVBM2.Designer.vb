<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVBM2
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
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.OptSortSuppl = New System.Windows.Forms.RadioButton()
        Me.OptSortBuilt = New System.Windows.Forms.RadioButton()
        Me.ChkShowSuppl = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(26, 181)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(344, 72)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(41, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(74, 28)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(224, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(74, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.ChkShowSuppl)
        Me.Frame8.Controls.Add(Me.OptSortSuppl)
        Me.Frame8.Controls.Add(Me.OptSortBuilt)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(26, 20)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(344, 143)
        Me.Frame8.TabIndex = 20
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Sorting"
        '
        'OptSortSuppl
        '
        Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortSuppl.Location = New System.Drawing.Point(108, 59)
        Me.OptSortSuppl.Name = "OptSortSuppl"
        Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortSuppl.Size = New System.Drawing.Size(135, 28)
        Me.OptSortSuppl.TabIndex = 34
        Me.OptSortSuppl.TabStop = True
        Me.OptSortSuppl.Text = "Sort by Supplier"
        Me.OptSortSuppl.UseVisualStyleBackColor = False
        '
        'OptSortBuilt
        '
        Me.OptSortBuilt.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortBuilt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortBuilt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortBuilt.Location = New System.Drawing.Point(108, 23)
        Me.OptSortBuilt.Name = "OptSortBuilt"
        Me.OptSortBuilt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortBuilt.Size = New System.Drawing.Size(135, 28)
        Me.OptSortBuilt.TabIndex = 20
        Me.OptSortBuilt.TabStop = True
        Me.OptSortBuilt.Text = "Sort by Built Items"
        Me.OptSortBuilt.UseVisualStyleBackColor = False
        '
        'ChkShowSuppl
        '
        Me.ChkShowSuppl.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShowSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkShowSuppl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkShowSuppl.Location = New System.Drawing.Point(108, 93)
        Me.ChkShowSuppl.Name = "ChkShowSuppl"
        Me.ChkShowSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkShowSuppl.Size = New System.Drawing.Size(129, 28)
        Me.ChkShowSuppl.TabIndex = 38
        Me.ChkShowSuppl.Text = "Show Supplier"
        Me.ChkShowSuppl.UseVisualStyleBackColor = False
        '
        'FilterINVBM2
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(395, 276)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterINVBM2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Built Item Detail Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
    Public WithEvents OptSortBuilt As System.Windows.Forms.RadioButton
    Public WithEvents ChkShowSuppl As System.Windows.Forms.CheckBox
End Class
