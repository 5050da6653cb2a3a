<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPRDSCH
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
	Public WithEvents OptQuote As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptOrd As System.Windows.Forms.RadioButton
	Public WithEvents OptInv As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents ChkIncltemCode As System.Windows.Forms.CheckBox
	Public WithEvents OptFmt1 As System.Windows.Forms.RadioButton
	Public WithEvents OptFmt2 As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents OptSingle As System.Windows.Forms.RadioButton
	Public WithEvents OptDouble As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtItem As System.Windows.Forms.RadioButton
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents SrtPrmDate As System.Windows.Forms.RadioButton
    Public WithEvents SrtJob As System.Windows.Forms.RadioButton
    Public WithEvents SrtDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.OptQuote = New System.Windows.Forms.RadioButton
        Me.OptBoth = New System.Windows.Forms.RadioButton
        Me.OptOrd = New System.Windows.Forms.RadioButton
        Me.OptInv = New System.Windows.Forms.RadioButton
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.ChkInclJobCode = New System.Windows.Forms.CheckBox
        Me.ChkInclInvNbr = New System.Windows.Forms.CheckBox
        Me.ChkIncltemCode = New System.Windows.Forms.CheckBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.OptFmt1 = New System.Windows.Forms.RadioButton
        Me.OptFmt2 = New System.Windows.Forms.RadioButton
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.OptSingle = New System.Windows.Forms.RadioButton
        Me.OptDouble = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.SrtOrder = New System.Windows.Forms.RadioButton
        Me.SrtItem = New System.Windows.Forms.RadioButton
        Me.ChkNewPage = New System.Windows.Forms.CheckBox
        Me.SrtPrmDate = New System.Windows.Forms.RadioButton
        Me.SrtJob = New System.Windows.Forms.RadioButton
        Me.SrtDate = New System.Windows.Forms.RadioButton
        Me.SrtName = New System.Windows.Forms.RadioButton
        Me.Frame7.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.OptQuote)
        Me.Frame7.Controls.Add(Me.OptBoth)
        Me.Frame7.Controls.Add(Me.OptOrd)
        Me.Frame7.Controls.Add(Me.OptInv)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(415, 204)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(267, 248)
        Me.Frame7.TabIndex = 16
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Invoice / Order Options"
        '
        'OptQuote
        '
        Me.OptQuote.BackColor = System.Drawing.SystemColors.Control
        Me.OptQuote.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptQuote.Enabled = False
        Me.OptQuote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptQuote.Location = New System.Drawing.Point(53, 133)
        Me.OptQuote.Name = "OptQuote"
        Me.OptQuote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptQuote.Size = New System.Drawing.Size(178, 28)
        Me.OptQuote.TabIndex = 20
        Me.OptQuote.TabStop = True
        Me.OptQuote.Text = "Quotes only"
        Me.OptQuote.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(53, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(187, 28)
        Me.OptBoth.TabIndex = 19
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Invoices and Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptOrd
        '
        Me.OptOrd.BackColor = System.Drawing.SystemColors.Control
        Me.OptOrd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOrd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOrd.Location = New System.Drawing.Point(53, 62)
        Me.OptOrd.Name = "OptOrd"
        Me.OptOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOrd.Size = New System.Drawing.Size(143, 28)
        Me.OptOrd.TabIndex = 18
        Me.OptOrd.TabStop = True
        Me.OptOrd.Text = "Orders only"
        Me.OptOrd.UseVisualStyleBackColor = False
        '
        'OptInv
        '
        Me.OptInv.BackColor = System.Drawing.SystemColors.Control
        Me.OptInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInv.Location = New System.Drawing.Point(53, 27)
        Me.OptInv.Name = "OptInv"
        Me.OptInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInv.Size = New System.Drawing.Size(143, 28)
        Me.OptInv.TabIndex = 17
        Me.OptInv.TabStop = True
        Me.OptInv.Text = "Invoices only"
        Me.OptInv.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkInclJobCode)
        Me.Frame3.Controls.Add(Me.ChkInclInvNbr)
        Me.Frame3.Controls.Add(Me.ChkIncltemCode)
        Me.Frame3.Controls.Add(Me.Frame5)
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(53, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(629, 171)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Report Format"
        '
        'ChkInclJobCode
        '
        Me.ChkInclJobCode.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclJobCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclJobCode.Enabled = False
        Me.ChkInclJobCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInclJobCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclJobCode.Location = New System.Drawing.Point(460, 65)
        Me.ChkInclJobCode.Name = "ChkInclJobCode"
        Me.ChkInclJobCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclJobCode.Size = New System.Drawing.Size(152, 19)
        Me.ChkInclJobCode.TabIndex = 24
        Me.ChkInclJobCode.Text = "Include Job Code"
        Me.ChkInclJobCode.UseVisualStyleBackColor = False
        '
        'ChkInclInvNbr
        '
        Me.ChkInclInvNbr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclInvNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclInvNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInclInvNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclInvNbr.Location = New System.Drawing.Point(460, 32)
        Me.ChkInclInvNbr.Name = "ChkInclInvNbr"
        Me.ChkInclInvNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclInvNbr.Size = New System.Drawing.Size(152, 19)
        Me.ChkInclInvNbr.TabIndex = 23
        Me.ChkInclInvNbr.Text = "Include Invoice No"
        Me.ChkInclInvNbr.UseVisualStyleBackColor = False
        '
        'ChkIncltemCode
        '
        Me.ChkIncltemCode.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncltemCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncltemCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkIncltemCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncltemCode.Location = New System.Drawing.Point(460, 97)
        Me.ChkIncltemCode.Name = "ChkIncltemCode"
        Me.ChkIncltemCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncltemCode.Size = New System.Drawing.Size(152, 19)
        Me.ChkIncltemCode.TabIndex = 21
        Me.ChkIncltemCode.Text = "Include Item Code"
        Me.ChkIncltemCode.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptFmt1)
        Me.Frame5.Controls.Add(Me.OptFmt2)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(27, 18)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(178, 129)
        Me.Frame5.TabIndex = 12
        Me.Frame5.TabStop = False
        '
        'OptFmt1
        '
        Me.OptFmt1.BackColor = System.Drawing.SystemColors.Control
        Me.OptFmt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFmt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptFmt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFmt1.Location = New System.Drawing.Point(27, 18)
        Me.OptFmt1.Name = "OptFmt1"
        Me.OptFmt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFmt1.Size = New System.Drawing.Size(143, 28)
        Me.OptFmt1.TabIndex = 14
        Me.OptFmt1.TabStop = True
        Me.OptFmt1.Text = "With Comments"
        Me.OptFmt1.UseVisualStyleBackColor = False
        '
        'OptFmt2
        '
        Me.OptFmt2.BackColor = System.Drawing.SystemColors.Control
        Me.OptFmt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFmt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptFmt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFmt2.Location = New System.Drawing.Point(27, 53)
        Me.OptFmt2.Name = "OptFmt2"
        Me.OptFmt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFmt2.Size = New System.Drawing.Size(143, 28)
        Me.OptFmt2.TabIndex = 13
        Me.OptFmt2.TabStop = True
        Me.OptFmt2.Text = "With Salesperson"
        Me.OptFmt2.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptSingle)
        Me.Frame4.Controls.Add(Me.OptDouble)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(248, 18)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(178, 129)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        '
        'OptSingle
        '
        Me.OptSingle.BackColor = System.Drawing.SystemColors.Control
        Me.OptSingle.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSingle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSingle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSingle.Location = New System.Drawing.Point(27, 18)
        Me.OptSingle.Name = "OptSingle"
        Me.OptSingle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSingle.Size = New System.Drawing.Size(143, 28)
        Me.OptSingle.TabIndex = 11
        Me.OptSingle.TabStop = True
        Me.OptSingle.Text = "Single spacing"
        Me.OptSingle.UseVisualStyleBackColor = False
        '
        'OptDouble
        '
        Me.OptDouble.BackColor = System.Drawing.SystemColors.Control
        Me.OptDouble.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDouble.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDouble.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDouble.Location = New System.Drawing.Point(27, 53)
        Me.OptDouble.Name = "OptDouble"
        Me.OptDouble.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDouble.Size = New System.Drawing.Size(143, 28)
        Me.OptDouble.TabIndex = 10
        Me.OptDouble.TabStop = True
        Me.OptDouble.Text = "Double spacing"
        Me.OptDouble.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 472)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(629, 72)
        Me.Frame2.TabIndex = 1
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(469, 27)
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
        Me.Frame1.Controls.Add(Me.SrtOrder)
        Me.Frame1.Controls.Add(Me.SrtItem)
        Me.Frame1.Controls.Add(Me.ChkNewPage)
        Me.Frame1.Controls.Add(Me.SrtPrmDate)
        Me.Frame1.Controls.Add(Me.SrtJob)
        Me.Frame1.Controls.Add(Me.SrtDate)
        Me.Frame1.Controls.Add(Me.SrtName)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 204)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 248)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtOrder
        '
        Me.SrtOrder.BackColor = System.Drawing.SystemColors.Control
        Me.SrtOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtOrder.Location = New System.Drawing.Point(54, 168)
        Me.SrtOrder.Name = "SrtOrder"
        Me.SrtOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtOrder.Size = New System.Drawing.Size(164, 28)
        Me.SrtOrder.TabIndex = 23
        Me.SrtOrder.TabStop = True
        Me.SrtOrder.Text = "Sort by Order/Invoice"
        Me.SrtOrder.UseVisualStyleBackColor = False
        '
        'SrtItem
        '
        Me.SrtItem.BackColor = System.Drawing.SystemColors.Control
        Me.SrtItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtItem.Location = New System.Drawing.Point(53, 98)
        Me.SrtItem.Name = "SrtItem"
        Me.SrtItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtItem.Size = New System.Drawing.Size(196, 28)
        Me.SrtItem.TabIndex = 22
        Me.SrtItem.TabStop = True
        Me.SrtItem.Text = "Sort by Item"
        Me.SrtItem.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(221, 66)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(99, 19)
        Me.ChkNewPage.TabIndex = 15
        Me.ChkNewPage.Text = "New pages"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'SrtPrmDate
        '
        Me.SrtPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtPrmDate.Location = New System.Drawing.Point(53, 202)
        Me.SrtPrmDate.Name = "SrtPrmDate"
        Me.SrtPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtPrmDate.Size = New System.Drawing.Size(196, 28)
        Me.SrtPrmDate.TabIndex = 7
        Me.SrtPrmDate.TabStop = True
        Me.SrtPrmDate.Text = "Sort by Promised Date"
        Me.SrtPrmDate.UseVisualStyleBackColor = False
        '
        'SrtJob
        '
        Me.SrtJob.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJob.Location = New System.Drawing.Point(53, 133)
        Me.SrtJob.Name = "SrtJob"
        Me.SrtJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJob.Size = New System.Drawing.Size(152, 28)
        Me.SrtJob.TabIndex = 6
        Me.SrtJob.TabStop = True
        Me.SrtJob.Text = "Sort by Job"
        Me.SrtJob.UseVisualStyleBackColor = False
        '
        'SrtDate
        '
        Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDate.Location = New System.Drawing.Point(53, 27)
        Me.SrtDate.Name = "SrtDate"
        Me.SrtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDate.Size = New System.Drawing.Size(152, 28)
        Me.SrtDate.TabIndex = 5
        Me.SrtDate.TabStop = True
        Me.SrtDate.Text = "Sort by Date"
        Me.SrtDate.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(53, 62)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(152, 28)
        Me.SrtName.TabIndex = 4
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Customer"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'FilterPRDSCH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(728, 576)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterPRDSCH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice/Order Report Options"
        Me.Frame7.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkInclJobCode As System.Windows.Forms.CheckBox
	Public WithEvents ChkInclInvNbr As System.Windows.Forms.CheckBox
    Public WithEvents SrtOrder As System.Windows.Forms.RadioButton
#End Region 
End Class
