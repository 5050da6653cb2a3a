<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterINVSUM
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
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
	Public WithEvents OptAll As System.Windows.Forms.RadioButton
	Public WithEvents OptTB As System.Windows.Forms.RadioButton
	Public WithEvents OptProf As System.Windows.Forms.RadioButton
	Public WithEvents OptService As System.Windows.Forms.RadioButton
	Public WithEvents OptItem As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents OptInv As System.Windows.Forms.RadioButton
	Public WithEvents OptOrd As System.Windows.Forms.RadioButton
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptQuote As System.Windows.Forms.RadioButton
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtPrmDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtDate As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkRetain = New System.Windows.Forms.CheckBox()
        Me.ChkMemo = New System.Windows.Forms.CheckBox()
        Me.ChkPDate = New System.Windows.Forms.CheckBox()
        Me.ChkStatus = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkClosed = New System.Windows.Forms.CheckBox()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.OptTB = New System.Windows.Forms.RadioButton()
        Me.OptProf = New System.Windows.Forms.RadioButton()
        Me.OptService = New System.Windows.Forms.RadioButton()
        Me.OptItem = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.OptInv = New System.Windows.Forms.RadioButton()
        Me.OptOrd = New System.Windows.Forms.RadioButton()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.OptQuote = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtPrmDate = New System.Windows.Forms.RadioButton()
        Me.SrtDate = New System.Windows.Forms.RadioButton()
        Me.SrtName = New System.Windows.Forms.RadioButton()
        Me.Frame5.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkRetain)
        Me.Frame5.Controls.Add(Me.ChkMemo)
        Me.Frame5.Controls.Add(Me.ChkPDate)
        Me.Frame5.Controls.Add(Me.ChkStatus)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(597, 18)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(235, 176)
        Me.Frame5.TabIndex = 19
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Print Options"
        '
        'ChkRetain
        '
        Me.ChkRetain.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRetain.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRetain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRetain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRetain.Location = New System.Drawing.Point(34, 134)
        Me.ChkRetain.Name = "ChkRetain"
        Me.ChkRetain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRetain.Size = New System.Drawing.Size(183, 28)
        Me.ChkRetain.TabIndex = 43
        Me.ChkRetain.Text = "Retain Currency Values"
        Me.ChkRetain.UseVisualStyleBackColor = False
        '
        'ChkMemo
        '
        Me.ChkMemo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMemo.Location = New System.Drawing.Point(35, 104)
        Me.ChkMemo.Name = "ChkMemo"
        Me.ChkMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMemo.Size = New System.Drawing.Size(125, 19)
        Me.ChkMemo.TabIndex = 27
        Me.ChkMemo.Text = "Show Memo"
        Me.ChkMemo.UseVisualStyleBackColor = False
        '
        'ChkPDate
        '
        Me.ChkPDate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPDate.Location = New System.Drawing.Point(35, 68)
        Me.ChkPDate.Name = "ChkPDate"
        Me.ChkPDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPDate.Size = New System.Drawing.Size(151, 19)
        Me.ChkPDate.TabIndex = 26
        Me.ChkPDate.Text = "Show Promised Date"
        Me.ChkPDate.UseVisualStyleBackColor = False
        '
        'ChkStatus
        '
        Me.ChkStatus.BackColor = System.Drawing.SystemColors.Control
        Me.ChkStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkStatus.Location = New System.Drawing.Point(35, 33)
        Me.ChkStatus.Name = "ChkStatus"
        Me.ChkStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkStatus.Size = New System.Drawing.Size(125, 19)
        Me.ChkStatus.TabIndex = 25
        Me.ChkStatus.Text = "Show Status"
        Me.ChkStatus.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkClosed)
        Me.Frame3.Controls.Add(Me.OptAll)
        Me.Frame3.Controls.Add(Me.OptTB)
        Me.Frame3.Controls.Add(Me.OptProf)
        Me.Frame3.Controls.Add(Me.OptService)
        Me.Frame3.Controls.Add(Me.OptItem)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(45, 212)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(787, 114)
        Me.Frame3.TabIndex = 12
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Invoice Type Options"
        '
        'ChkClosed
        '
        Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
        Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkClosed.Location = New System.Drawing.Point(460, 65)
        Me.ChkClosed.Name = "ChkClosed"
        Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkClosed.Size = New System.Drawing.Size(196, 19)
        Me.ChkClosed.TabIndex = 18
        Me.ChkClosed.Text = "Include Closed Invoices"
        Me.ChkClosed.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(460, 27)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(152, 28)
        Me.OptAll.TabIndex = 17
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All Types"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptTB
        '
        Me.OptTB.BackColor = System.Drawing.SystemColors.Control
        Me.OptTB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTB.Location = New System.Drawing.Point(248, 62)
        Me.OptTB.Name = "OptTB"
        Me.OptTB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTB.Size = New System.Drawing.Size(178, 28)
        Me.OptTB.TabIndex = 16
        Me.OptTB.TabStop = True
        Me.OptTB.Text = "TimeBilling invoices"
        Me.OptTB.UseVisualStyleBackColor = False
        '
        'OptProf
        '
        Me.OptProf.BackColor = System.Drawing.SystemColors.Control
        Me.OptProf.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptProf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptProf.Location = New System.Drawing.Point(248, 27)
        Me.OptProf.Name = "OptProf"
        Me.OptProf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptProf.Size = New System.Drawing.Size(169, 28)
        Me.OptProf.TabIndex = 15
        Me.OptProf.TabStop = True
        Me.OptProf.Text = "Professional invoices"
        Me.OptProf.UseVisualStyleBackColor = False
        '
        'OptService
        '
        Me.OptService.BackColor = System.Drawing.SystemColors.Control
        Me.OptService.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptService.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptService.Location = New System.Drawing.Point(53, 62)
        Me.OptService.Name = "OptService"
        Me.OptService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptService.Size = New System.Drawing.Size(152, 28)
        Me.OptService.TabIndex = 14
        Me.OptService.TabStop = True
        Me.OptService.Text = "Service invoices"
        Me.OptService.UseVisualStyleBackColor = False
        '
        'OptItem
        '
        Me.OptItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptItem.Location = New System.Drawing.Point(53, 27)
        Me.OptItem.Name = "OptItem"
        Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptItem.Size = New System.Drawing.Size(152, 28)
        Me.OptItem.TabIndex = 13
        Me.OptItem.TabStop = True
        Me.OptItem.Text = "Item invoices"
        Me.OptItem.UseVisualStyleBackColor = False
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.OptInv)
        Me.Frame7.Controls.Add(Me.OptOrd)
        Me.Frame7.Controls.Add(Me.OptBoth)
        Me.Frame7.Controls.Add(Me.OptQuote)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(45, 18)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(225, 176)
        Me.Frame7.TabIndex = 7
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Invoice Status Options"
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
        Me.OptInv.TabIndex = 11
        Me.OptInv.TabStop = True
        Me.OptInv.Text = "Invoices only"
        Me.OptInv.UseVisualStyleBackColor = False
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
        Me.OptOrd.TabIndex = 10
        Me.OptOrd.TabStop = True
        Me.OptOrd.Text = "Orders only"
        Me.OptOrd.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(53, 98)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(152, 28)
        Me.OptBoth.TabIndex = 9
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Invoices and Orders"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptQuote
        '
        Me.OptQuote.BackColor = System.Drawing.SystemColors.Control
        Me.OptQuote.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptQuote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptQuote.Location = New System.Drawing.Point(53, 133)
        Me.OptQuote.Name = "OptQuote"
        Me.OptQuote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptQuote.Size = New System.Drawing.Size(152, 28)
        Me.OptQuote.TabIndex = 8
        Me.OptQuote.TabStop = True
        Me.OptQuote.Text = "Quotes only"
        Me.OptQuote.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 345)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(787, 78)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(595, 26)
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
        Me.Frame1.Controls.Add(Me.SrtPrmDate)
        Me.Frame1.Controls.Add(Me.SrtDate)
        Me.Frame1.Controls.Add(Me.SrtName)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(336, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(225, 176)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtPrmDate
        '
        Me.SrtPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtPrmDate.Location = New System.Drawing.Point(44, 98)
        Me.SrtPrmDate.Name = "SrtPrmDate"
        Me.SrtPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtPrmDate.Size = New System.Drawing.Size(167, 28)
        Me.SrtPrmDate.TabIndex = 6
        Me.SrtPrmDate.TabStop = True
        Me.SrtPrmDate.Text = "Sort by Promised Date"
        Me.SrtPrmDate.UseVisualStyleBackColor = False
        '
        'SrtDate
        '
        Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDate.Location = New System.Drawing.Point(45, 27)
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
        Me.SrtName.Location = New System.Drawing.Point(45, 62)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(152, 28)
        Me.SrtName.TabIndex = 4
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Customer"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'FilterINVSUM
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(869, 448)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterINVSUM"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice/Order Report Options"
        Me.Frame5.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkMemo As System.Windows.Forms.CheckBox
    Public WithEvents ChkPDate As System.Windows.Forms.CheckBox
	Public WithEvents ChkStatus As System.Windows.Forms.CheckBox
	Public WithEvents ChkRetain As System.Windows.Forms.CheckBox
#End Region 
End Class
