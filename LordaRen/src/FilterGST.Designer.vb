<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterGST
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
	Public WithEvents OptCatgy As System.Windows.Forms.RadioButton
	Public WithEvents OptGST As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptPayments As System.Windows.Forms.RadioButton
	Public WithEvents OptInvoice As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptDetail As System.Windows.Forms.RadioButton
	Public WithEvents OptSummary As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterGST))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame5 = New System.Windows.Forms.GroupBox()
		Me.OptCatgy = New System.Windows.Forms.RadioButton()
		Me.OptGST = New System.Windows.Forms.RadioButton()
		Me.Frame4 = New System.Windows.Forms.GroupBox()
		Me.OptPayments = New System.Windows.Forms.RadioButton()
		Me.OptInvoice = New System.Windows.Forms.RadioButton()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.OptDetail = New System.Windows.Forms.RadioButton()
		Me.OptSummary = New System.Windows.Forms.RadioButton()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.ChkNewPage = New System.Windows.Forms.CheckBox()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame5.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.OptCatgy)
		Me.Frame5.Controls.Add(Me.OptGST)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(52, 147)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(381, 108)
		Me.Frame5.TabIndex = 12
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Sort Options"
		'
		'OptCatgy
		'
		Me.OptCatgy.BackColor = System.Drawing.SystemColors.Control
		Me.OptCatgy.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCatgy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCatgy.Location = New System.Drawing.Point(124, 61)
		Me.OptCatgy.Name = "OptCatgy"
		Me.OptCatgy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCatgy.Size = New System.Drawing.Size(134, 28)
		Me.OptCatgy.TabIndex = 14
		Me.OptCatgy.TabStop = True
		Me.OptCatgy.Text = "Sort By Category"
		Me.OptCatgy.UseVisualStyleBackColor = False
		'
		'OptGST
		'
		Me.OptGST.BackColor = System.Drawing.SystemColors.Control
		Me.OptGST.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptGST.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptGST.Location = New System.Drawing.Point(124, 27)
		Me.OptGST.Name = "OptGST"
		Me.OptGST.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptGST.Size = New System.Drawing.Size(143, 28)
		Me.OptGST.TabIndex = 13
		Me.OptGST.TabStop = True
		Me.OptGST.Text = "Sort by GST Code"
		Me.OptGST.UseVisualStyleBackColor = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.OptPayments)
		Me.Frame4.Controls.Add(Me.OptInvoice)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(53, 18)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(381, 116)
		Me.Frame4.TabIndex = 8
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "GST Basis"
		'
		'OptPayments
		'
		Me.OptPayments.BackColor = System.Drawing.SystemColors.Control
		Me.OptPayments.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptPayments.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptPayments.Location = New System.Drawing.Point(124, 27)
		Me.OptPayments.Name = "OptPayments"
		Me.OptPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptPayments.Size = New System.Drawing.Size(143, 28)
		Me.OptPayments.TabIndex = 10
		Me.OptPayments.TabStop = True
		Me.OptPayments.Text = "Payments Basis"
		Me.OptPayments.UseVisualStyleBackColor = False
		'
		'OptInvoice
		'
		Me.OptInvoice.BackColor = System.Drawing.SystemColors.Control
		Me.OptInvoice.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptInvoice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInvoice.Location = New System.Drawing.Point(124, 62)
		Me.OptInvoice.Name = "OptInvoice"
		Me.OptInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptInvoice.Size = New System.Drawing.Size(134, 28)
		Me.OptInvoice.TabIndex = 9
		Me.OptInvoice.TabStop = True
		Me.OptInvoice.Text = "Invoice Basis"
		Me.OptInvoice.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.OptDetail)
		Me.Frame1.Controls.Add(Me.OptSummary)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(483, 18)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(381, 116)
		Me.Frame1.TabIndex = 5
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Format Options"
		'
		'OptDetail
		'
		Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
		Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptDetail.Location = New System.Drawing.Point(124, 62)
		Me.OptDetail.Name = "OptDetail"
		Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptDetail.Size = New System.Drawing.Size(134, 28)
		Me.OptDetail.TabIndex = 7
		Me.OptDetail.TabStop = True
		Me.OptDetail.Text = "Detail format"
		Me.OptDetail.UseVisualStyleBackColor = False
		'
		'OptSummary
		'
		Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
		Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSummary.Location = New System.Drawing.Point(124, 27)
		Me.OptSummary.Name = "OptSummary"
		Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSummary.Size = New System.Drawing.Size(143, 28)
		Me.OptSummary.TabIndex = 6
		Me.OptSummary.TabStop = True
		Me.OptSummary.Text = "Summary format"
		Me.OptSummary.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.ChkNewPage)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(483, 147)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(381, 108)
		Me.Frame3.TabIndex = 3
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Report Options"
		'
		'ChkNewPage
		'
		Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNewPage.Location = New System.Drawing.Point(124, 28)
		Me.ChkNewPage.Name = "ChkNewPage"
		Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNewPage.Size = New System.Drawing.Size(218, 28)
		Me.ChkNewPage.TabIndex = 16
		Me.ChkNewPage.Text = "New page for each GST Code"
		Me.ChkNewPage.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 274)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(810, 72)
		Me.Frame2.TabIndex = 0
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
		Me.Exit_Renamed.Location = New System.Drawing.Point(646, 26)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 1
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'FilterGST
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(915, 372)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame5)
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
		Me.Name = "FilterGST"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Report Options"
		Me.Frame5.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
