<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBPLM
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.ChkTwelveCols = New System.Windows.Forms.CheckBox
		Me.ChkLastYear = New System.Windows.Forms.CheckBox
		Me.CmbLevel = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.ChkSubTot = New System.Windows.Forms.CheckBox
		Me.ChkPercent = New System.Windows.Forms.CheckBox
		Me.ChkCombine = New System.Windows.Forms.CheckBox
		Me.ChkCents = New System.Windows.Forms.CheckBox
		Me.ChkCons = New System.Windows.Forms.CheckBox
		Me.ChkNewJobPage = New System.Windows.Forms.CheckBox
		Me.ChkNoOther = New System.Windows.Forms.CheckBox
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(460, 528)
		Me.ControlBox = False
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(285, 278)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterJBPLM"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Job Report Options"
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Command1)
		Me.Frame2.Controls.Add(Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(43, 428)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(381, 81)
		Me.Frame2.TabIndex = 1
		Me.Frame2.TabStop = False
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(53, 27)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(89, 28)
		Me.Command1.TabIndex = 3
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(221, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(ChkNoOther)
		Me.Frame1.Controls.Add(ChkTwelveCols)
		Me.Frame1.Controls.Add(ChkLastYear)
		Me.Frame1.Controls.Add(CmbLevel)
		Me.Frame1.Controls.Add(Label1)
		Me.Frame1.Controls.Add(ChkSubTot)
		Me.Frame1.Controls.Add(ChkPercent)
		Me.Frame1.Controls.Add(ChkCombine)
		Me.Frame1.Controls.Add(ChkCents)
		Me.Frame1.Controls.Add(ChkCons)
		Me.Frame1.Controls.Add(ChkNewJobPage)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(43, 25)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(381, 388)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Print Options"
		Me.ChkTwelveCols.BackColor = System.Drawing.SystemColors.Control
		Me.ChkTwelveCols.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkTwelveCols.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkTwelveCols.Location = New System.Drawing.Point(96, 165)
		Me.ChkTwelveCols.Name = "ChkTwelveCols"
		Me.ChkTwelveCols.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkTwelveCols.Size = New System.Drawing.Size(234, 28)
		Me.ChkTwelveCols.TabIndex = 26
		Me.ChkTwelveCols.Text = "Include twelve columns for Last Year"
		Me.ChkTwelveCols.UseVisualStyleBackColor = False
		Me.ChkLastYear.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLastYear.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLastYear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLastYear.Location = New System.Drawing.Point(96, 131)
		Me.ChkLastYear.Name = "ChkLastYear"
		Me.ChkLastYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLastYear.Size = New System.Drawing.Size(241, 28)
		Me.ChkLastYear.TabIndex = 25
		Me.ChkLastYear.Text = "Include one total column for Last Year"
		Me.ChkLastYear.UseVisualStyleBackColor = False
		Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
		Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbLevel.Location = New System.Drawing.Point(249, 338)
		Me.CmbLevel.Name = "CmbLevel"
		Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbLevel.Size = New System.Drawing.Size(88, 23)
		Me.CmbLevel.Sorted = True
		Me.CmbLevel.TabIndex = 23
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(142, 339)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(99, 20)
		Me.Label1.TabIndex = 24
		Me.Label1.Text = "Report Level"
		Me.ChkSubTot.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSubTot.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSubTot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSubTot.Location = New System.Drawing.Point(96, 233)
		Me.ChkSubTot.Name = "ChkSubTot"
		Me.ChkSubTot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSubTot.Size = New System.Drawing.Size(180, 28)
		Me.ChkSubTot.TabIndex = 22
		Me.ChkSubTot.Text = "Include Sub Totals"
		Me.ChkSubTot.UseVisualStyleBackColor = False
		Me.ChkPercent.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPercent.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPercent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPercent.Location = New System.Drawing.Point(96, 199)
		Me.ChkPercent.Name = "ChkPercent"
		Me.ChkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPercent.Size = New System.Drawing.Size(214, 28)
		Me.ChkPercent.TabIndex = 17
		Me.ChkPercent.Text = "Include Percentage columns"
		Me.ChkPercent.UseVisualStyleBackColor = False
		Me.ChkCombine.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCombine.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCombine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCombine.Location = New System.Drawing.Point(96, 61)
		Me.ChkCombine.Name = "ChkCombine"
		Me.ChkCombine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCombine.Size = New System.Drawing.Size(180, 31)
		Me.ChkCombine.TabIndex = 16
		Me.ChkCombine.Text = "Combine Sub-codes"
		Me.ChkCombine.UseVisualStyleBackColor = False
		Me.ChkCents.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCents.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCents.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCents.Location = New System.Drawing.Point(96, 97)
		Me.ChkCents.Name = "ChkCents"
		Me.ChkCents.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCents.Size = New System.Drawing.Size(214, 28)
		Me.ChkCents.TabIndex = 7
		Me.ChkCents.Text = "Include Cents in values"
		Me.ChkCents.UseVisualStyleBackColor = False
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
		Me.ChkNewJobPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewJobPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewJobPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewJobPage.Location = New System.Drawing.Point(97, 301)
		Me.ChkNewJobPage.Name = "ChkNewJobPage"
		Me.ChkNewJobPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewJobPage.Size = New System.Drawing.Size(198, 31)
		Me.ChkNewJobPage.TabIndex = 4
		Me.ChkNewJobPage.Text = "New Page for each Job"
		Me.ChkNewJobPage.UseVisualStyleBackColor = False
		Me.ChkNoOther.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNoOther.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNoOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNoOther.Location = New System.Drawing.Point(97, 267)
		Me.ChkNoOther.Name = "ChkNoOther"
		Me.ChkNoOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNoOther.Size = New System.Drawing.Size(233, 28)
		Me.ChkNoOther.TabIndex = 27
		Me.ChkNoOther.Text = "Exclude Other Income and Expenses"
		Me.ChkNoOther.UseVisualStyleBackColor = False
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents ChkPercent As System.Windows.Forms.CheckBox
	Public WithEvents ChkSubTot As System.Windows.Forms.CheckBox
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents ChkLastYear As System.Windows.Forms.CheckBox
	Public WithEvents ChkTwelveCols As System.Windows.Forms.CheckBox
	Public WithEvents ChkCombine As System.Windows.Forms.CheckBox
	Public WithEvents ChkCents As System.Windows.Forms.CheckBox
	Public WithEvents ChkCons As System.Windows.Forms.CheckBox
	Public WithEvents ChkNewJobPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkNoOther As System.Windows.Forms.CheckBox
#End Region 
End Class
