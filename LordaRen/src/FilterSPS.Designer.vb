<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSPS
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
	Public WithEvents OptSPCard As System.Windows.Forms.RadioButton
	Public WithEvents OptSPInv As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents OptInvoice As System.Windows.Forms.RadioButton
	Public WithEvents OptMargin As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkBgtCol As System.Windows.Forms.CheckBox
	Public WithEvents ChkMthCols As System.Windows.Forms.CheckBox
	Public WithEvents ChkIncludeNoSP As System.Windows.Forms.CheckBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptItem As System.Windows.Forms.RadioButton
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtSales As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptSPCard = New System.Windows.Forms.RadioButton()
        Me.OptSPInv = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptInvoice = New System.Windows.Forms.RadioButton()
        Me.OptMargin = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkBgtCol = New System.Windows.Forms.CheckBox()
        Me.ChkMthCols = New System.Windows.Forms.CheckBox()
        Me.ChkIncludeNoSP = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.OptItem = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtSales = New System.Windows.Forms.RadioButton()
        Me.SrtName = New System.Windows.Forms.RadioButton()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSPCard)
        Me.Frame6.Controls.Add(Me.OptSPInv)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(44, 259)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(337, 106)
        Me.Frame6.TabIndex = 18
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Salesperson"
        '
        'OptSPCard
        '
        Me.OptSPCard.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPCard.Location = New System.Drawing.Point(106, 62)
        Me.OptSPCard.Name = "OptSPCard"
        Me.OptSPCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPCard.Size = New System.Drawing.Size(213, 23)
        Me.OptSPCard.TabIndex = 20
        Me.OptSPCard.TabStop = True
        Me.OptSPCard.Text = "Use Customer Salesperson"
        Me.OptSPCard.UseVisualStyleBackColor = False
        '
        'OptSPInv
        '
        Me.OptSPInv.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPInv.Location = New System.Drawing.Point(106, 27)
        Me.OptSPInv.Name = "OptSPInv"
        Me.OptSPInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPInv.Size = New System.Drawing.Size(187, 28)
        Me.OptSPInv.TabIndex = 19
        Me.OptSPInv.TabStop = True
        Me.OptSPInv.Text = "Use Invoice Salesperson"
        Me.OptSPInv.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptInvoice)
        Me.Frame5.Controls.Add(Me.OptMargin)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(45, 18)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(337, 108)
        Me.Frame5.TabIndex = 11
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Report format"
        '
        'OptInvoice
        '
        Me.OptInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvoice.Location = New System.Drawing.Point(106, 62)
        Me.OptInvoice.Name = "OptInvoice"
        Me.OptInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvoice.Size = New System.Drawing.Size(187, 19)
        Me.OptInvoice.TabIndex = 13
        Me.OptInvoice.TabStop = True
        Me.OptInvoice.Text = "Sales Invoices"
        Me.OptInvoice.UseVisualStyleBackColor = False
        '
        'OptMargin
        '
        Me.OptMargin.BackColor = System.Drawing.SystemColors.Control
        Me.OptMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMargin.Location = New System.Drawing.Point(106, 27)
        Me.OptMargin.Name = "OptMargin"
        Me.OptMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMargin.Size = New System.Drawing.Size(187, 28)
        Me.OptMargin.TabIndex = 12
        Me.OptMargin.TabStop = True
        Me.OptMargin.Text = "Sales Margins"
        Me.OptMargin.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkTotalsOnly)
        Me.Frame4.Controls.Add(Me.ChkNewPage)
        Me.Frame4.Controls.Add(Me.ChkBgtCol)
        Me.Frame4.Controls.Add(Me.ChkMthCols)
        Me.Frame4.Controls.Add(Me.ChkIncludeNoSP)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(424, 138)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(364, 227)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Report Options"
        '
        'ChkTotalsOnly
        '
        Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotalsOnly.Location = New System.Drawing.Point(105, 126)
        Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
        Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotalsOnly.Size = New System.Drawing.Size(239, 28)
        Me.ChkTotalsOnly.TabIndex = 19
        Me.ChkTotalsOnly.Text = "Print Salesperson totals only"
        Me.ChkTotalsOnly.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(105, 160)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(239, 28)
        Me.ChkNewPage.TabIndex = 18
        Me.ChkNewPage.Text = "New page for each SalesPerson"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkBgtCol
        '
        Me.ChkBgtCol.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBgtCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBgtCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBgtCol.Location = New System.Drawing.Point(105, 92)
        Me.ChkBgtCol.Name = "ChkBgtCol"
        Me.ChkBgtCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBgtCol.Size = New System.Drawing.Size(188, 28)
        Me.ChkBgtCol.TabIndex = 17
        Me.ChkBgtCol.Text = "Include Budget Columns "
        Me.ChkBgtCol.UseVisualStyleBackColor = False
        '
        'ChkMthCols
        '
        Me.ChkMthCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMthCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMthCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMthCols.Location = New System.Drawing.Point(105, 58)
        Me.ChkMthCols.Name = "ChkMthCols"
        Me.ChkMthCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMthCols.Size = New System.Drawing.Size(240, 28)
        Me.ChkMthCols.TabIndex = 16
        Me.ChkMthCols.Text = "Include Current Month Columns"
        Me.ChkMthCols.UseVisualStyleBackColor = False
        '
        'ChkIncludeNoSP
        '
        Me.ChkIncludeNoSP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncludeNoSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncludeNoSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncludeNoSP.Location = New System.Drawing.Point(106, 27)
        Me.ChkIncludeNoSP.Name = "ChkIncludeNoSP"
        Me.ChkIncludeNoSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncludeNoSP.Size = New System.Drawing.Size(214, 28)
        Me.ChkIncludeNoSP.TabIndex = 10
        Me.ChkIncludeNoSP.Text = "Include Unallocated sales"
        Me.ChkIncludeNoSP.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptItem)
        Me.Frame3.Controls.Add(Me.OptAll)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(45, 138)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(337, 109)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Invoice Types"
        '
        'OptItem
        '
        Me.OptItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptItem.Location = New System.Drawing.Point(106, 27)
        Me.OptItem.Name = "OptItem"
        Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptItem.Size = New System.Drawing.Size(187, 28)
        Me.OptItem.TabIndex = 8
        Me.OptItem.TabStop = True
        Me.OptItem.Text = "Item invoices only"
        Me.OptItem.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(106, 62)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(187, 19)
        Me.OptAll.TabIndex = 7
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All invoices"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 382)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(744, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(71, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(575, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.SrtSales)
        Me.Frame1.Controls.Add(Me.SrtName)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(423, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(364, 108)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtSales
        '
        Me.SrtSales.BackColor = System.Drawing.SystemColors.Control
        Me.SrtSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtSales.Location = New System.Drawing.Point(106, 62)
        Me.SrtSales.Name = "SrtSales"
        Me.SrtSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtSales.Size = New System.Drawing.Size(152, 28)
        Me.SrtSales.TabIndex = 5
        Me.SrtSales.TabStop = True
        Me.SrtSales.Text = "Sort by Sales"
        Me.SrtSales.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(106, 27)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(152, 28)
        Me.SrtName.TabIndex = 4
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by SalesPerson"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'FilterSPS
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(833, 481)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSPS"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
#End Region 
End Class
