<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterASD
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents ChkUnallocated As System.Windows.Forms.CheckBox
	Public WithEvents OptJobName As System.Windows.Forms.RadioButton
	Public WithEvents OptJobNbr As System.Windows.Forms.RadioButton
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptNotes As System.Windows.Forms.RadioButton
	Public WithEvents OptRate As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OptActID As System.Windows.Forms.RadioButton
	Public WithEvents OptActName As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterASD))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkUnallocated = New System.Windows.Forms.CheckBox()
        Me.OptJobName = New System.Windows.Forms.RadioButton()
        Me.OptJobNbr = New System.Windows.Forms.RadioButton()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptNotes = New System.Windows.Forms.RadioButton()
        Me.OptRate = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.OptActID = New System.Windows.Forms.RadioButton()
        Me.OptActName = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkUnallocated)
        Me.Frame4.Controls.Add(Me.OptJobName)
        Me.Frame4.Controls.Add(Me.OptJobNbr)
        Me.Frame4.Controls.Add(Me.ChkNewPage)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(46, 22)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(490, 120)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        '
        'ChkUnallocated
        '
        Me.ChkUnallocated.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUnallocated.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUnallocated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUnallocated.Location = New System.Drawing.Point(242, 27)
        Me.ChkUnallocated.Name = "ChkUnallocated"
        Me.ChkUnallocated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUnallocated.Size = New System.Drawing.Size(214, 28)
        Me.ChkUnallocated.TabIndex = 14
        Me.ChkUnallocated.Text = "Include Unallocated Jobs"
        Me.ChkUnallocated.UseVisualStyleBackColor = False
        '
        'OptJobName
        '
        Me.OptJobName.BackColor = System.Drawing.SystemColors.Control
        Me.OptJobName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJobName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJobName.Location = New System.Drawing.Point(52, 62)
        Me.OptJobName.Name = "OptJobName"
        Me.OptJobName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJobName.Size = New System.Drawing.Size(164, 28)
        Me.OptJobName.TabIndex = 13
        Me.OptJobName.TabStop = True
        Me.OptJobName.Text = "Sort by Job Name"
        Me.OptJobName.UseVisualStyleBackColor = False
        '
        'OptJobNbr
        '
        Me.OptJobNbr.BackColor = System.Drawing.SystemColors.Control
        Me.OptJobNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJobNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJobNbr.Location = New System.Drawing.Point(52, 26)
        Me.OptJobNbr.Name = "OptJobNbr"
        Me.OptJobNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJobNbr.Size = New System.Drawing.Size(164, 28)
        Me.OptJobNbr.TabIndex = 12
        Me.OptJobNbr.TabStop = True
        Me.OptJobNbr.Text = "Sort by Job Number"
        Me.OptJobNbr.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(242, 66)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(222, 24)
        Me.ChkNewPage.TabIndex = 11
        Me.ChkNewPage.Text = "New page for each Customer"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptNotes)
        Me.Frame1.Controls.Add(Me.OptRate)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(294, 163)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(240, 108)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        '
        'OptNotes
        '
        Me.OptNotes.BackColor = System.Drawing.SystemColors.Control
        Me.OptNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNotes.Location = New System.Drawing.Point(49, 59)
        Me.OptNotes.Name = "OptNotes"
        Me.OptNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNotes.Size = New System.Drawing.Size(159, 28)
        Me.OptNotes.TabIndex = 8
        Me.OptNotes.TabStop = True
        Me.OptNotes.Text = "Use Units"
        Me.OptNotes.UseVisualStyleBackColor = False
        '
        'OptRate
        '
        Me.OptRate.BackColor = System.Drawing.SystemColors.Control
        Me.OptRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRate.Location = New System.Drawing.Point(49, 24)
        Me.OptRate.Name = "OptRate"
        Me.OptRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRate.Size = New System.Drawing.Size(159, 28)
        Me.OptRate.TabIndex = 7
        Me.OptRate.TabStop = True
        Me.OptRate.Text = "Use Hours "
        Me.OptRate.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptActID)
        Me.Frame3.Controls.Add(Me.OptActName)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(46, 163)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(216, 108)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        '
        'OptActID
        '
        Me.OptActID.BackColor = System.Drawing.SystemColors.Control
        Me.OptActID.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptActID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptActID.Location = New System.Drawing.Point(52, 24)
        Me.OptActID.Name = "OptActID"
        Me.OptActID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptActID.Size = New System.Drawing.Size(129, 28)
        Me.OptActID.TabIndex = 5
        Me.OptActID.TabStop = True
        Me.OptActID.Text = "Use Activity ID"
        Me.OptActID.UseVisualStyleBackColor = False
        '
        'OptActName
        '
        Me.OptActName.BackColor = System.Drawing.SystemColors.Control
        Me.OptActName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptActName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptActName.Location = New System.Drawing.Point(52, 59)
        Me.OptActName.Name = "OptActName"
        Me.OptActName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptActName.Size = New System.Drawing.Size(144, 28)
        Me.OptActName.TabIndex = 4
        Me.OptActName.TabStop = True
        Me.OptActName.Text = "Use Activity Name"
        Me.OptActName.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(46, 296)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(490, 72)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(62, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(327, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FilterASD
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(584, 398)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterASD"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
