<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCSVAR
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
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.OptIncrease = New System.Windows.Forms.RadioButton()
        Me.OptDecrease = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ShowTwoCols = New System.Windows.Forms.RadioButton()
        Me.ShowThreeCols = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptMth = New System.Windows.Forms.RadioButton()
        Me.OptYtd = New System.Windows.Forms.RadioButton()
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
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(25, 307)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(566, 72)
        Me.Frame2.TabIndex = 11
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(54, 26)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 7
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(421, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptCust)
        Me.Frame5.Controls.Add(Me.OptIncrease)
        Me.Frame5.Controls.Add(Me.OptDecrease)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(25, 147)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(253, 142)
        Me.Frame5.TabIndex = 23
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Sort Options"
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(50, 25)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(152, 28)
        Me.OptCust.TabIndex = 26
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Sort by Customer"
        Me.OptCust.UseVisualStyleBackColor = False
        '
        'OptIncrease
        '
        Me.OptIncrease.BackColor = System.Drawing.SystemColors.Control
        Me.OptIncrease.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIncrease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptIncrease.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIncrease.Location = New System.Drawing.Point(50, 59)
        Me.OptIncrease.Name = "OptIncrease"
        Me.OptIncrease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIncrease.Size = New System.Drawing.Size(182, 28)
        Me.OptIncrease.TabIndex = 23
        Me.OptIncrease.TabStop = True
        Me.OptIncrease.Text = "Sort by Sales Increase"
        Me.OptIncrease.UseVisualStyleBackColor = False
        '
        'OptDecrease
        '
        Me.OptDecrease.BackColor = System.Drawing.SystemColors.Control
        Me.OptDecrease.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDecrease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDecrease.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDecrease.Location = New System.Drawing.Point(50, 93)
        Me.OptDecrease.Name = "OptDecrease"
        Me.OptDecrease.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDecrease.Size = New System.Drawing.Size(180, 28)
        Me.OptDecrease.TabIndex = 22
        Me.OptDecrease.TabStop = True
        Me.OptDecrease.Text = "Sort by Sales Decrease"
        Me.OptDecrease.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ShowTwoCols)
        Me.GroupBox1.Controls.Add(Me.ShowThreeCols)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(566, 102)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Annual Columns"
        '
        'ShowTwoCols
        '
        Me.ShowTwoCols.BackColor = System.Drawing.SystemColors.Control
        Me.ShowTwoCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowTwoCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowTwoCols.Location = New System.Drawing.Point(50, 24)
        Me.ShowTwoCols.Name = "ShowTwoCols"
        Me.ShowTwoCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowTwoCols.Size = New System.Drawing.Size(168, 27)
        Me.ShowTwoCols.TabIndex = 41
        Me.ShowTwoCols.TabStop = True
        Me.ShowTwoCols.Text = "Show Two Annual columns"
        Me.ShowTwoCols.UseVisualStyleBackColor = False
        '
        'ShowThreeCols
        '
        Me.ShowThreeCols.BackColor = System.Drawing.SystemColors.Control
        Me.ShowThreeCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowThreeCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowThreeCols.Location = New System.Drawing.Point(50, 55)
        Me.ShowThreeCols.Name = "ShowThreeCols"
        Me.ShowThreeCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowThreeCols.Size = New System.Drawing.Size(180, 28)
        Me.ShowThreeCols.TabIndex = 40
        Me.ShowThreeCols.TabStop = True
        Me.ShowThreeCols.Text = "Show Three Annual columns"
        Me.ShowThreeCols.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptMth)
        Me.GroupBox2.Controls.Add(Me.OptYtd)
        Me.GroupBox2.Location = New System.Drawing.Point(338, 147)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 142)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Use values from"
        '
        'OptMth
        '
        Me.OptMth.BackColor = System.Drawing.SystemColors.Control
        Me.OptMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMth.Location = New System.Drawing.Point(50, 27)
        Me.OptMth.Name = "OptMth"
        Me.OptMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMth.Size = New System.Drawing.Size(135, 27)
        Me.OptMth.TabIndex = 41
        Me.OptMth.TabStop = True
        Me.OptMth.Text = "Selected Period"
        Me.OptMth.UseVisualStyleBackColor = False
        '
        'OptYtd
        '
        Me.OptYtd.BackColor = System.Drawing.SystemColors.Control
        Me.OptYtd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptYtd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptYtd.Location = New System.Drawing.Point(50, 59)
        Me.OptYtd.Name = "OptYtd"
        Me.OptYtd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptYtd.Size = New System.Drawing.Size(135, 28)
        Me.OptYtd.TabIndex = 40
        Me.OptYtd.TabStop = True
        Me.OptYtd.Text = "Year To Date"
        Me.OptYtd.UseVisualStyleBackColor = False
        '
        'FilterCSVAR
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(622, 408)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCSVAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Sale Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptCust As System.Windows.Forms.RadioButton
	Public WithEvents OptIncrease As System.Windows.Forms.RadioButton
	Public WithEvents OptDecrease As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ShowTwoCols As System.Windows.Forms.RadioButton
    Public WithEvents ShowThreeCols As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptMth As System.Windows.Forms.RadioButton
    Public WithEvents OptYtd As System.Windows.Forms.RadioButton
End Class
