<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterVerify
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
	Public WithEvents OptHdr As System.Windows.Forms.RadioButton
	Public WithEvents OptData As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptTAB As System.Windows.Forms.RadioButton
	Public WithEvents OptCSV As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CmdFile2 As System.Windows.Forms.Button
	Public WithEvents LblFile2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents OptServSale As System.Windows.Forms.RadioButton
	Public WithEvents OptServPurch As System.Windows.Forms.RadioButton
	Public WithEvents OptItemPurch As System.Windows.Forms.RadioButton
	Public WithEvents OptItemSale As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.OptHdr = New System.Windows.Forms.RadioButton
		Me.OptData = New System.Windows.Forms.RadioButton
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.OptTAB = New System.Windows.Forms.RadioButton
		Me.OptCSV = New System.Windows.Forms.RadioButton
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.CmdFile2 = New System.Windows.Forms.Button
		Me.LblFile2 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.CmdCancel = New System.Windows.Forms.Button
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.OptServSale = New System.Windows.Forms.RadioButton
		Me.OptServPurch = New System.Windows.Forms.RadioButton
		Me.OptItemPurch = New System.Windows.Forms.RadioButton
		Me.OptItemSale = New System.Windows.Forms.RadioButton
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(OptHdr)
		Me.Frame4.Controls.Add(OptData)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(319, 147)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(225, 116)
		Me.Frame4.TabIndex = 12
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "First Record"
		Me.OptHdr.BackColor = System.Drawing.SystemColors.Control
		Me.OptHdr.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptHdr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptHdr.Location = New System.Drawing.Point(61, 35)
		Me.OptHdr.Name = "OptHdr"
		Me.OptHdr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptHdr.Size = New System.Drawing.Size(136, 19)
		Me.OptHdr.TabIndex = 14
		Me.OptHdr.TabStop = True
		Me.OptHdr.Text = "Header Record"
		Me.OptHdr.UseVisualStyleBackColor = False
		Me.OptData.BackColor = System.Drawing.SystemColors.Control
		Me.OptData.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptData.Location = New System.Drawing.Point(61, 69)
		Me.OptData.Name = "OptData"
		Me.OptData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptData.Size = New System.Drawing.Size(136, 19)
		Me.OptData.TabIndex = 13
		Me.OptData.TabStop = True
		Me.OptData.Text = "Data Record"
		Me.OptData.UseVisualStyleBackColor = False
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(OptTAB)
		Me.Frame3.Controls.Add(OptCSV)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(52, 147)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(225, 116)
		Me.Frame3.TabIndex = 7
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "File Delimiter"
		Me.OptTAB.BackColor = System.Drawing.SystemColors.Control
		Me.OptTAB.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptTAB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptTAB.Location = New System.Drawing.Point(61, 69)
		Me.OptTAB.Name = "OptTAB"
		Me.OptTAB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptTAB.Size = New System.Drawing.Size(136, 19)
		Me.OptTAB.TabIndex = 9
		Me.OptTAB.TabStop = True
		Me.OptTAB.Text = "Tab delimited"
		Me.OptTAB.UseVisualStyleBackColor = False
		Me.OptCSV.BackColor = System.Drawing.SystemColors.Control
		Me.OptCSV.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCSV.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCSV.Location = New System.Drawing.Point(61, 35)
		Me.OptCSV.Name = "OptCSV"
		Me.OptCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCSV.Size = New System.Drawing.Size(136, 19)
		Me.OptCSV.TabIndex = 8
		Me.OptCSV.TabStop = True
		Me.OptCSV.Text = "Comma separated "
		Me.OptCSV.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(CmdFile2)
		Me.Frame1.Controls.Add(LblFile2)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(52, 276)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(492, 108)
		Me.Frame1.TabIndex = 6
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Import File name"
		Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFile2.Location = New System.Drawing.Point(35, 35)
		Me.CmdFile2.Name = "CmdFile2"
		Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
		Me.CmdFile2.TabIndex = 10
		Me.CmdFile2.Text = "Import File"
		Me.CmdFile2.UseVisualStyleBackColor = False
		Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
		Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblFile2.ForeColor = System.Drawing.Color.Blue
		Me.LblFile2.Location = New System.Drawing.Point(138, 41)
		Me.LblFile2.Name = "LblFile2"
		Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblFile2.Size = New System.Drawing.Size(334, 20)
		Me.LblFile2.TabIndex = 11
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Exit_Renamed)
		Me.Frame2.Controls.Add(CmdCancel)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(52, 397)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(492, 72)
		Me.Frame2.TabIndex = 3
		Me.Frame2.TabStop = False
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(328, 26)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 5
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancel.Location = New System.Drawing.Point(69, 26)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(89, 28)
		Me.CmdCancel.TabIndex = 4
		Me.CmdCancel.Text = "Cancel"
		Me.CmdCancel.UseVisualStyleBackColor = False
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(OptServSale)
		Me.Frame6.Controls.Add(OptServPurch)
		Me.Frame6.Controls.Add(OptItemPurch)
		Me.Frame6.Controls.Add(OptItemSale)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(52, 18)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(492, 116)
		Me.Frame6.TabIndex = 0
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Import File Type"
		Me.OptServSale.BackColor = System.Drawing.SystemColors.Control
		Me.OptServSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptServSale.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptServSale.Location = New System.Drawing.Point(302, 69)
		Me.OptServSale.Name = "OptServSale"
		Me.OptServSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptServSale.Size = New System.Drawing.Size(162, 19)
		Me.OptServSale.TabIndex = 16
		Me.OptServSale.TabStop = True
		Me.OptServSale.Text = "Service Sales"
		Me.OptServSale.UseVisualStyleBackColor = False
		Me.OptServPurch.BackColor = System.Drawing.SystemColors.Control
		Me.OptServPurch.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptServPurch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptServPurch.Location = New System.Drawing.Point(61, 69)
		Me.OptServPurch.Name = "OptServPurch"
		Me.OptServPurch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptServPurch.Size = New System.Drawing.Size(179, 19)
		Me.OptServPurch.TabIndex = 15
		Me.OptServPurch.TabStop = True
		Me.OptServPurch.Text = "Service Purchases"
		Me.OptServPurch.UseVisualStyleBackColor = False
		Me.OptItemPurch.BackColor = System.Drawing.SystemColors.Control
		Me.OptItemPurch.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItemPurch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItemPurch.Location = New System.Drawing.Point(61, 35)
		Me.OptItemPurch.Name = "OptItemPurch"
		Me.OptItemPurch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItemPurch.Size = New System.Drawing.Size(162, 19)
		Me.OptItemPurch.TabIndex = 2
		Me.OptItemPurch.TabStop = True
		Me.OptItemPurch.Text = "Item Purchases"
		Me.OptItemPurch.UseVisualStyleBackColor = False
		Me.OptItemSale.BackColor = System.Drawing.SystemColors.Control
		Me.OptItemSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptItemSale.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptItemSale.Location = New System.Drawing.Point(302, 35)
		Me.OptItemSale.Name = "OptItemSale"
		Me.OptItemSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptItemSale.Size = New System.Drawing.Size(136, 19)
		Me.OptItemSale.TabIndex = 1
		Me.OptItemSale.TabStop = True
		Me.OptItemSale.Text = "Item Sales"
		Me.OptItemSale.UseVisualStyleBackColor = False
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 13)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CmdCancel
		Me.ClientSize = New System.Drawing.Size(597, 500)
		Me.Controls.Add(Frame4)
		Me.Controls.Add(Frame3)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Frame6)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(8, 31)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterVerify"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Verify Options"
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
