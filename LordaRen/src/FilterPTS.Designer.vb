<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterPTS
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
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkUnallocated As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptDetail As System.Windows.Forms.RadioButton
	Public WithEvents OptSummary As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents OptJobNbr As System.Windows.Forms.RadioButton
	Public WithEvents OptJobName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CustList As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkUnallocated = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptJobNbr = New System.Windows.Forms.RadioButton()
        Me.OptJobName = New System.Windows.Forms.RadioButton()
        Me.CustList = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Frame5)
        Me.Frame4.Controls.Add(Me.Frame3)
        Me.Frame4.Controls.Add(Me.Frame1)
        Me.Frame4.Controls.Add(Me.CustList)
        Me.Frame4.Controls.Add(Me.Label1)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(33, 22)
        Me.Frame4.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(654, 409)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkNewPage)
        Me.Frame5.Controls.Add(Me.ChkUnallocated)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(42, 255)
        Me.Frame5.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(568, 123)
        Me.Frame5.TabIndex = 10
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Report Options"
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(196, 76)
        Me.ChkNewPage.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(270, 22)
        Me.ChkNewPage.TabIndex = 12
        Me.ChkNewPage.Text = "New page for each Customer"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkUnallocated
        '
        Me.ChkUnallocated.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUnallocated.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkUnallocated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUnallocated.Location = New System.Drawing.Point(196, 31)
        Me.ChkUnallocated.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkUnallocated.Name = "ChkUnallocated"
        Me.ChkUnallocated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkUnallocated.Size = New System.Drawing.Size(249, 32)
        Me.ChkUnallocated.TabIndex = 11
        Me.ChkUnallocated.Text = "Include Unallocated Jobs"
        Me.ChkUnallocated.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptDetail)
        Me.Frame3.Controls.Add(Me.OptSummary)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(340, 113)
        Me.Frame3.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(270, 125)
        Me.Frame3.TabIndex = 9
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Summary / Detail"
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(52, 31)
        Me.OptDetail.Margin = New System.Windows.Forms.Padding(4)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(192, 32)
        Me.OptDetail.TabIndex = 15
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detailed report"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(52, 71)
        Me.OptSummary.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(192, 32)
        Me.OptSummary.TabIndex = 14
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary report"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptJobNbr)
        Me.Frame1.Controls.Add(Me.OptJobName)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(42, 113)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(270, 125)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'OptJobNbr
        '
        Me.OptJobNbr.BackColor = System.Drawing.SystemColors.Control
        Me.OptJobNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJobNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJobNbr.Location = New System.Drawing.Point(52, 31)
        Me.OptJobNbr.Margin = New System.Windows.Forms.Padding(4)
        Me.OptJobNbr.Name = "OptJobNbr"
        Me.OptJobNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJobNbr.Size = New System.Drawing.Size(192, 32)
        Me.OptJobNbr.TabIndex = 8
        Me.OptJobNbr.TabStop = True
        Me.OptJobNbr.Text = "Sort by Job Number"
        Me.OptJobNbr.UseVisualStyleBackColor = False
        '
        'OptJobName
        '
        Me.OptJobName.BackColor = System.Drawing.SystemColors.Control
        Me.OptJobName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptJobName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptJobName.Location = New System.Drawing.Point(52, 71)
        Me.OptJobName.Margin = New System.Windows.Forms.Padding(4)
        Me.OptJobName.Name = "OptJobName"
        Me.OptJobName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptJobName.Size = New System.Drawing.Size(192, 32)
        Me.OptJobName.TabIndex = 7
        Me.OptJobName.TabStop = True
        Me.OptJobName.Text = "Sort by Job Name"
        Me.OptJobName.UseVisualStyleBackColor = False
        '
        'CustList
        '
        Me.CustList.BackColor = System.Drawing.SystemColors.Window
        Me.CustList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CustList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CustList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CustList.Location = New System.Drawing.Point(279, 41)
        Me.CustList.Margin = New System.Windows.Forms.Padding(4)
        Me.CustList.Name = "CustList"
        Me.CustList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CustList.Size = New System.Drawing.Size(252, 24)
        Me.CustList.Sorted = True
        Me.CustList.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(94, 41)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(157, 22)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Selected Customer"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(33, 450)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(654, 83)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(73, 31)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(104, 32)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(454, 31)
        Me.Exit_Renamed.Margin = New System.Windows.Forms.Padding(4)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(104, 32)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FilterPTS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(720, 559)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterPTS"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
