<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEINV
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.OptDetail = New System.Windows.Forms.RadioButton()
		Me.OptSummary = New System.Windows.Forms.RadioButton()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.ChkDisplayPurch = New System.Windows.Forms.CheckBox()
		Me.ChkLink = New System.Windows.Forms.CheckBox()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.OptAll = New System.Windows.Forms.RadioButton()
		Me.OptItem = New System.Windows.Forms.RadioButton()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.OptSortDate = New System.Windows.Forms.RadioButton()
		Me.OptSortGP = New System.Windows.Forms.RadioButton()
		Me.OptSortCust = New System.Windows.Forms.RadioButton()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.ChkNoTotals = New System.Windows.Forms.CheckBox()
		Me.ChkRetain = New System.Windows.Forms.CheckBox()
		Me.GroupBox1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(Me.OptDetail)
		Me.GroupBox1.Controls.Add(Me.OptSummary)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(37, 26)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(255, 147)
		Me.GroupBox1.TabIndex = 12
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Format Options"
		'
		'OptDetail
		'
		Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
		Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptDetail.Location = New System.Drawing.Point(62, 64)
		Me.OptDetail.Name = "OptDetail"
		Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptDetail.Size = New System.Drawing.Size(143, 28)
		Me.OptDetail.TabIndex = 10
		Me.OptDetail.TabStop = True
		Me.OptDetail.Text = "Detail format"
		Me.OptDetail.UseVisualStyleBackColor = False
		'
		'OptSummary
		'
		Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
		Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSummary.Location = New System.Drawing.Point(62, 30)
		Me.OptSummary.Name = "OptSummary"
		Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSummary.Size = New System.Drawing.Size(143, 28)
		Me.OptSummary.TabIndex = 9
		Me.OptSummary.TabStop = True
		Me.OptSummary.Text = "Summary format"
		Me.OptSummary.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(37, 398)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(597, 72)
		Me.Frame2.TabIndex = 13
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
		Me.Command1.TabIndex = 3
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(430, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox2.Controls.Add(Me.ChkDisplayPurch)
		Me.GroupBox2.Controls.Add(Me.ChkLink)
		Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox2.Location = New System.Drawing.Point(327, 189)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox2.Size = New System.Drawing.Size(307, 106)
		Me.GroupBox2.TabIndex = 14
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Purchase Options"
		'
		'ChkDisplayPurch
		'
		Me.ChkDisplayPurch.BackColor = System.Drawing.SystemColors.Control
		Me.ChkDisplayPurch.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkDisplayPurch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkDisplayPurch.Location = New System.Drawing.Point(62, 65)
		Me.ChkDisplayPurch.Name = "ChkDisplayPurch"
		Me.ChkDisplayPurch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkDisplayPurch.Size = New System.Drawing.Size(229, 28)
		Me.ChkDisplayPurch.TabIndex = 19
		Me.ChkDisplayPurch.Text = "Display Unmatched Purchases"
		Me.ChkDisplayPurch.UseVisualStyleBackColor = False
		'
		'ChkLink
		'
		Me.ChkLink.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLink.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLink.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLink.Location = New System.Drawing.Point(62, 31)
		Me.ChkLink.Name = "ChkLink"
		Me.ChkLink.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLink.Size = New System.Drawing.Size(177, 28)
		Me.ChkLink.TabIndex = 18
		Me.ChkLink.Text = "Link Purchases to Jobs"
		Me.ChkLink.UseVisualStyleBackColor = False
		'
		'GroupBox3
		'
		Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox3.Controls.Add(Me.OptAll)
		Me.GroupBox3.Controls.Add(Me.OptItem)
		Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox3.Location = New System.Drawing.Point(37, 189)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox3.Size = New System.Drawing.Size(255, 106)
		Me.GroupBox3.TabIndex = 15
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Invoice Types"
		'
		'OptAll
		'
		Me.OptAll.BackColor = System.Drawing.SystemColors.Control
		Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAll.Location = New System.Drawing.Point(62, 63)
		Me.OptAll.Name = "OptAll"
		Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAll.Size = New System.Drawing.Size(143, 28)
		Me.OptAll.TabIndex = 10
		Me.OptAll.TabStop = True
		Me.OptAll.Text = "All Invoices"
		Me.OptAll.UseVisualStyleBackColor = False
		'
		'OptItem
		'
		Me.OptItem.BackColor = System.Drawing.SystemColors.Control
		Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItem.Location = New System.Drawing.Point(62, 29)
		Me.OptItem.Name = "OptItem"
		Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItem.Size = New System.Drawing.Size(143, 28)
		Me.OptItem.TabIndex = 9
		Me.OptItem.TabStop = True
		Me.OptItem.Text = "Item Invoices"
		Me.OptItem.UseVisualStyleBackColor = False
		'
		'GroupBox4
		'
		Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox4.Controls.Add(Me.OptSortDate)
		Me.GroupBox4.Controls.Add(Me.OptSortGP)
		Me.GroupBox4.Controls.Add(Me.OptSortCust)
		Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox4.Location = New System.Drawing.Point(327, 26)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox4.Size = New System.Drawing.Size(307, 147)
		Me.GroupBox4.TabIndex = 16
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Summary Options"
		'
		'OptSortDate
		'
		Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortDate.Location = New System.Drawing.Point(62, 64)
		Me.OptSortDate.Name = "OptSortDate"
		Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortDate.Size = New System.Drawing.Size(183, 28)
		Me.OptSortDate.TabIndex = 22
		Me.OptSortDate.TabStop = True
		Me.OptSortDate.Text = "Sort by Date"
		Me.OptSortDate.UseVisualStyleBackColor = False
		'
		'OptSortGP
		'
		Me.OptSortGP.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortGP.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortGP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortGP.Location = New System.Drawing.Point(62, 98)
		Me.OptSortGP.Name = "OptSortGP"
		Me.OptSortGP.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortGP.Size = New System.Drawing.Size(183, 28)
		Me.OptSortGP.TabIndex = 21
		Me.OptSortGP.TabStop = True
		Me.OptSortGP.Text = "Sort by Gross Profit %"
		Me.OptSortGP.UseVisualStyleBackColor = False
		'
		'OptSortCust
		'
		Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCust.Location = New System.Drawing.Point(62, 29)
		Me.OptSortCust.Name = "OptSortCust"
		Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCust.Size = New System.Drawing.Size(143, 28)
		Me.OptSortCust.TabIndex = 20
		Me.OptSortCust.TabStop = True
		Me.OptSortCust.Text = "Sort by Customer"
		Me.OptSortCust.UseVisualStyleBackColor = False
		'
		'GroupBox5
		'
		Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox5.Controls.Add(Me.ChkNoTotals)
		Me.GroupBox5.Controls.Add(Me.ChkRetain)
		Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox5.Location = New System.Drawing.Point(37, 310)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox5.Size = New System.Drawing.Size(597, 70)
		Me.GroupBox5.TabIndex = 40
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "Other Options"
		'
		'ChkNoTotals
		'
		Me.ChkNoTotals.BackColor = System.Drawing.SystemColors.Control
		Me.ChkNoTotals.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkNoTotals.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkNoTotals.Location = New System.Drawing.Point(352, 26)
		Me.ChkNoTotals.Name = "ChkNoTotals"
		Me.ChkNoTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkNoTotals.Size = New System.Drawing.Size(177, 28)
		Me.ChkNoTotals.TabIndex = 41
		Me.ChkNoTotals.Text = "Exclude Customer Totals"
		Me.ChkNoTotals.UseVisualStyleBackColor = False
		'
		'ChkRetain
		'
		Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
		Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkRetain.Location = New System.Drawing.Point(62, 26)
		Me.ChkRetain.Name = "ChkRetain"
		Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkRetain.Size = New System.Drawing.Size(177, 28)
		Me.ChkRetain.TabIndex = 40
		Me.ChkRetain.Text = "Retain Currency Values"
		Me.ChkRetain.UseVisualStyleBackColor = False
		'
		'FilterSALEINV
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(675, 491)
		Me.ControlBox = False
		Me.Controls.Add(Me.GroupBox5)
		Me.Controls.Add(Me.GroupBox4)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.GroupBox1)
		Me.KeyPreview = True
		Me.Name = "FilterSALEINV"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sales by Invoice Options"
		Me.GroupBox1.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox5.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptDetail As System.Windows.Forms.RadioButton
	Public WithEvents OptSummary As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkLink As System.Windows.Forms.CheckBox
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptItem As System.Windows.Forms.RadioButton
	Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Public WithEvents ChkDisplayPurch As System.Windows.Forms.CheckBox
	Public WithEvents OptSortGP As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
	Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
	Public WithEvents ChkNoTotals As System.Windows.Forms.CheckBox
	Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
#End Region 
End Class
