<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBPLS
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkCombine As System.Windows.Forms.CheckBox
    Public WithEvents ChkCents As System.Windows.Forms.CheckBox
	Public WithEvents ChkPercent As System.Windows.Forms.CheckBox
	Public WithEvents ChkNoDisplay As System.Windows.Forms.CheckBox
	Public WithEvents ChkLoading As System.Windows.Forms.CheckBox
	Public WithEvents ChkCons As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewJobPage As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkSubTot = New System.Windows.Forms.CheckBox()
        Me.ChkCombine = New System.Windows.Forms.CheckBox()
        Me.ChkCents = New System.Windows.Forms.CheckBox()
        Me.ChkPercent = New System.Windows.Forms.CheckBox()
        Me.ChkNoDisplay = New System.Windows.Forms.CheckBox()
        Me.ChkLoading = New System.Windows.Forms.CheckBox()
        Me.ChkCons = New System.Windows.Forms.CheckBox()
        Me.ChkNewJobPage = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptLastYear = New System.Windows.Forms.RadioButton()
        Me.OptYTD = New System.Windows.Forms.RadioButton()
        Me.OptNoCol = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(43, 332)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(550, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(50, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(404, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.GroupBox3)
        Me.Frame1.Controls.Add(Me.ChkSubTot)
        Me.Frame1.Controls.Add(Me.ChkCombine)
        Me.Frame1.Controls.Add(Me.ChkCents)
        Me.Frame1.Controls.Add(Me.ChkPercent)
        Me.Frame1.Controls.Add(Me.ChkNoDisplay)
        Me.Frame1.Controls.Add(Me.ChkLoading)
        Me.Frame1.Controls.Add(Me.ChkCons)
        Me.Frame1.Controls.Add(Me.ChkNewJobPage)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(43, 25)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(550, 291)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Print Options"
        '
        'ChkSubTot
        '
        Me.ChkSubTot.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSubTot.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSubTot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSubTot.Location = New System.Drawing.Point(96, 165)
        Me.ChkSubTot.Name = "ChkSubTot"
        Me.ChkSubTot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSubTot.Size = New System.Drawing.Size(180, 28)
        Me.ChkSubTot.TabIndex = 13
        Me.ChkSubTot.Text = "Include Sub Totals"
        Me.ChkSubTot.UseVisualStyleBackColor = False
        '
        'ChkCombine
        '
        Me.ChkCombine.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCombine.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCombine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCombine.Location = New System.Drawing.Point(96, 61)
        Me.ChkCombine.Name = "ChkCombine"
        Me.ChkCombine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCombine.Size = New System.Drawing.Size(180, 31)
        Me.ChkCombine.TabIndex = 11
        Me.ChkCombine.Text = "Combine Sub-codes"
        Me.ChkCombine.UseVisualStyleBackColor = False
        '
        'ChkCents
        '
        Me.ChkCents.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCents.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCents.Location = New System.Drawing.Point(96, 97)
        Me.ChkCents.Name = "ChkCents"
        Me.ChkCents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCents.Size = New System.Drawing.Size(214, 28)
        Me.ChkCents.TabIndex = 10
        Me.ChkCents.Text = "Include Cents in values"
        Me.ChkCents.UseVisualStyleBackColor = False
        '
        'ChkPercent
        '
        Me.ChkPercent.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPercent.Location = New System.Drawing.Point(96, 131)
        Me.ChkPercent.Name = "ChkPercent"
        Me.ChkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPercent.Size = New System.Drawing.Size(214, 28)
        Me.ChkPercent.TabIndex = 9
        Me.ChkPercent.Text = "Include Percentage columns"
        Me.ChkPercent.UseVisualStyleBackColor = False
        '
        'ChkNoDisplay
        '
        Me.ChkNoDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoDisplay.Location = New System.Drawing.Point(259, 236)
        Me.ChkNoDisplay.Name = "ChkNoDisplay"
        Me.ChkNoDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoDisplay.Size = New System.Drawing.Size(117, 28)
        Me.ChkNoDisplay.TabIndex = 8
        Me.ChkNoDisplay.Text = "Don't display %"
        Me.ChkNoDisplay.UseVisualStyleBackColor = False
        '
        'ChkLoading
        '
        Me.ChkLoading.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLoading.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLoading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLoading.Location = New System.Drawing.Point(96, 236)
        Me.ChkLoading.Name = "ChkLoading"
        Me.ChkLoading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLoading.Size = New System.Drawing.Size(169, 28)
        Me.ChkLoading.TabIndex = 7
        Me.ChkLoading.Text = "Use a Loading Factor"
        Me.ChkLoading.UseVisualStyleBackColor = False
        '
        'ChkCons
        '
        Me.ChkCons.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCons.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCons.Location = New System.Drawing.Point(96, 27)
        Me.ChkCons.Name = "ChkCons"
        Me.ChkCons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCons.Size = New System.Drawing.Size(214, 28)
        Me.ChkCons.TabIndex = 5
        Me.ChkCons.Text = "Consolidate Jobs"
        Me.ChkCons.UseVisualStyleBackColor = False
        '
        'ChkNewJobPage
        '
        Me.ChkNewJobPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewJobPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewJobPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewJobPage.Location = New System.Drawing.Point(96, 199)
        Me.ChkNewJobPage.Name = "ChkNewJobPage"
        Me.ChkNewJobPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewJobPage.Size = New System.Drawing.Size(198, 31)
        Me.ChkNewJobPage.TabIndex = 4
        Me.ChkNewJobPage.Text = "New Page for each Job"
        Me.ChkNewJobPage.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptNoCol)
        Me.GroupBox3.Controls.Add(Me.OptLastYear)
        Me.GroupBox3.Controls.Add(Me.OptYTD)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(316, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(210, 140)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Second Column"
        '
        'OptLastYear
        '
        Me.OptLastYear.BackColor = System.Drawing.SystemColors.Control
        Me.OptLastYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLastYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLastYear.Location = New System.Drawing.Point(34, 58)
        Me.OptLastYear.Name = "OptLastYear"
        Me.OptLastYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLastYear.Size = New System.Drawing.Size(143, 28)
        Me.OptLastYear.TabIndex = 10
        Me.OptLastYear.TabStop = True
        Me.OptLastYear.Text = "Include Last Year"
        Me.OptLastYear.UseVisualStyleBackColor = False
        '
        'OptYTD
        '
        Me.OptYTD.BackColor = System.Drawing.SystemColors.Control
        Me.OptYTD.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptYTD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptYTD.Location = New System.Drawing.Point(34, 24)
        Me.OptYTD.Name = "OptYTD"
        Me.OptYTD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptYTD.Size = New System.Drawing.Size(156, 28)
        Me.OptYTD.TabIndex = 9
        Me.OptYTD.TabStop = True
        Me.OptYTD.Text = "Include Year To Date"
        Me.OptYTD.UseVisualStyleBackColor = False
        '
        'OptNoCol
        '
        Me.OptNoCol.BackColor = System.Drawing.SystemColors.Control
        Me.OptNoCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNoCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNoCol.Location = New System.Drawing.Point(34, 92)
        Me.OptNoCol.Name = "OptNoCol"
        Me.OptNoCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNoCol.Size = New System.Drawing.Size(143, 28)
        Me.OptNoCol.TabIndex = 11
        Me.OptNoCol.TabStop = True
        Me.OptNoCol.Text = "No Second Column"
        Me.OptNoCol.UseVisualStyleBackColor = False
        '
        'FilterJBPLS
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(635, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 278)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBPLS"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkSubTot As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents OptNoCol As System.Windows.Forms.RadioButton
    Public WithEvents OptLastYear As System.Windows.Forms.RadioButton
    Public WithEvents OptYTD As System.Windows.Forms.RadioButton
#End Region
End Class
