<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterJBWMGN
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents ChkCatgy As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OptJob As System.Windows.Forms.RadioButton
	Public WithEvents OptCustomer As System.Windows.Forms.RadioButton
	Public WithEvents OptDate As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ChkLookBack = New System.Windows.Forms.CheckBox
        Me.ChkBank = New System.Windows.Forms.CheckBox
        Me.ChkInclPurch = New System.Windows.Forms.CheckBox
        Me.ChkCatgy = New System.Windows.Forms.CheckBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.OptDateJob = New System.Windows.Forms.RadioButton
        Me.OptJob = New System.Windows.Forms.RadioButton
        Me.OptCustomer = New System.Windows.Forms.RadioButton
        Me.OptDate = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.ChkLookForward = New System.Windows.Forms.CheckBox
        Me.TxtBack = New System.Windows.Forms.TextBox
        Me.TxtForward = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.TxtForward)
        Me.Frame1.Controls.Add(Me.TxtBack)
        Me.Frame1.Controls.Add(Me.ChkLookForward)
        Me.Frame1.Controls.Add(Me.ChkLookBack)
        Me.Frame1.Controls.Add(Me.ChkBank)
        Me.Frame1.Controls.Add(Me.ChkInclPurch)
        Me.Frame1.Controls.Add(Me.ChkCatgy)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(28, 182)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(437, 198)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkLookBack
        '
        Me.ChkLookBack.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLookBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLookBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLookBack.Location = New System.Drawing.Point(169, 126)
        Me.ChkLookBack.Name = "ChkLookBack"
        Me.ChkLookBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLookBack.Size = New System.Drawing.Size(83, 28)
        Me.ChkLookBack.TabIndex = 30
        Me.ChkLookBack.Text = "Look Back"
        Me.ChkLookBack.UseVisualStyleBackColor = False
        '
        'ChkBank
        '
        Me.ChkBank.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBank.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBank.Location = New System.Drawing.Point(130, 63)
        Me.ChkBank.Name = "ChkBank"
        Me.ChkBank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBank.Size = New System.Drawing.Size(210, 28)
        Me.ChkBank.TabIndex = 14
        Me.ChkBank.Text = "Include Bank entries"
        Me.ChkBank.UseVisualStyleBackColor = False
        '
        'ChkInclPurch
        '
        Me.ChkInclPurch.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclPurch.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclPurch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclPurch.Location = New System.Drawing.Point(130, 95)
        Me.ChkInclPurch.Name = "ChkInclPurch"
        Me.ChkInclPurch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclPurch.Size = New System.Drawing.Size(210, 28)
        Me.ChkInclPurch.TabIndex = 11
        Me.ChkInclPurch.Text = "Include Purchases"
        Me.ChkInclPurch.UseVisualStyleBackColor = False
        '
        'ChkCatgy
        '
        Me.ChkCatgy.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCatgy.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCatgy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCatgy.Location = New System.Drawing.Point(130, 31)
        Me.ChkCatgy.Name = "ChkCatgy"
        Me.ChkCatgy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCatgy.Size = New System.Drawing.Size(210, 28)
        Me.ChkCatgy.TabIndex = 10
        Me.ChkCatgy.Text = "Group by Category"
        Me.ChkCatgy.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptDateJob)
        Me.Frame4.Controls.Add(Me.OptJob)
        Me.Frame4.Controls.Add(Me.OptCustomer)
        Me.Frame4.Controls.Add(Me.OptDate)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(28, 18)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(437, 152)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Sort Options"
        '
        'OptDateJob
        '
        Me.OptDateJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptDateJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDateJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDateJob.Location = New System.Drawing.Point(268, 62)
        Me.OptDateJob.Name = "OptDateJob"
        Me.OptDateJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDateJob.Size = New System.Drawing.Size(155, 29)
        Me.OptDateJob.TabIndex = 9
        Me.OptDateJob.TabStop = True
        Me.OptDateJob.Text = "Sort by Date within Job"
        Me.OptDateJob.UseVisualStyleBackColor = False
        '
        'OptJob
        '
        Me.OptJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJob.Location = New System.Drawing.Point(130, 29)
        Me.OptJob.Name = "OptJob"
        Me.OptJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJob.Size = New System.Drawing.Size(161, 27)
        Me.OptJob.TabIndex = 8
        Me.OptJob.TabStop = True
        Me.OptJob.Text = "Sort by Job"
        Me.OptJob.UseVisualStyleBackColor = False
        '
        'OptCustomer
        '
        Me.OptCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustomer.Location = New System.Drawing.Point(130, 97)
        Me.OptCustomer.Name = "OptCustomer"
        Me.OptCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustomer.Size = New System.Drawing.Size(178, 28)
        Me.OptCustomer.TabIndex = 5
        Me.OptCustomer.TabStop = True
        Me.OptCustomer.Text = "Sort by Customer"
        Me.OptCustomer.UseVisualStyleBackColor = False
        '
        'OptDate
        '
        Me.OptDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDate.Location = New System.Drawing.Point(130, 62)
        Me.OptDate.Name = "OptDate"
        Me.OptDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDate.Size = New System.Drawing.Size(112, 29)
        Me.OptDate.TabIndex = 4
        Me.OptDate.TabStop = True
        Me.OptDate.Text = "Sort by Date "
        Me.OptDate.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(28, 386)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(437, 74)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(45, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(280, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'ChkLookForward
        '
        Me.ChkLookForward.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLookForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLookForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLookForward.Location = New System.Drawing.Point(169, 160)
        Me.ChkLookForward.Name = "ChkLookForward"
        Me.ChkLookForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLookForward.Size = New System.Drawing.Size(107, 28)
        Me.ChkLookForward.TabIndex = 32
        Me.ChkLookForward.Text = "Look Forward"
        Me.ChkLookForward.UseVisualStyleBackColor = False
        '
        'TxtBack
        '
        Me.TxtBack.AcceptsReturn = True
        Me.TxtBack.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBack.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBack.Location = New System.Drawing.Point(274, 129)
        Me.TxtBack.MaxLength = 0
        Me.TxtBack.Name = "TxtBack"
        Me.TxtBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBack.Size = New System.Drawing.Size(51, 21)
        Me.TxtBack.TabIndex = 33
        '
        'TxtForward
        '
        Me.TxtForward.AcceptsReturn = True
        Me.TxtForward.BackColor = System.Drawing.SystemColors.Window
        Me.TxtForward.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtForward.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtForward.Location = New System.Drawing.Point(274, 163)
        Me.TxtForward.MaxLength = 0
        Me.TxtForward.Name = "TxtForward"
        Me.TxtForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtForward.Size = New System.Drawing.Size(51, 21)
        Me.TxtForward.TabIndex = 34
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(338, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(57, 20)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Months"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(338, 163)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(57, 20)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Months"
        '
        'FilterJBWMGN
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(496, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 34)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBWMGN"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Report Options"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents ChkInclPurch As System.Windows.Forms.CheckBox
	Public WithEvents ChkBank As System.Windows.Forms.CheckBox
	Public WithEvents OptDateJob As System.Windows.Forms.RadioButton
    Public WithEvents ChkLookBack As System.Windows.Forms.CheckBox
    Public WithEvents ChkLookForward As System.Windows.Forms.CheckBox
    Public WithEvents TxtForward As System.Windows.Forms.TextBox
    Public WithEvents TxtBack As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
