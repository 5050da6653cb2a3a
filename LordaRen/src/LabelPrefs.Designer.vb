<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabelPrefs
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
	Public WithEvents OptCentre As System.Windows.Forms.RadioButton
	Public WithEvents OptLeft As System.Windows.Forms.RadioButton
	Public WithEvents ChkFontBold As System.Windows.Forms.CheckBox
	Public WithEvents TxtFontSize As System.Windows.Forms.TextBox
	Public WithEvents TxtLblWidth As System.Windows.Forms.TextBox
	Public WithEvents TxtLblHeight As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents BottomBox As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label41 = New System.Windows.Forms.Label
		Me.TxtPSWidth = New System.Windows.Forms.TextBox
		Me.TxtPSHeight = New System.Windows.Forms.TextBox
		Me.Label40 = New System.Windows.Forms.Label
		Me.TxtPerRow = New System.Windows.Forms.TextBox
		Me.TxtPerColumn = New System.Windows.Forms.TextBox
		Me.Label22 = New System.Windows.Forms.Label
		Me.Label23 = New System.Windows.Forms.Label
		Me.OptCentre = New System.Windows.Forms.RadioButton
		Me.OptLeft = New System.Windows.Forms.RadioButton
		Me.ChkFontBold = New System.Windows.Forms.CheckBox
		Me.TxtFontSize = New System.Windows.Forms.TextBox
		Me.TxtLblWidth = New System.Windows.Forms.TextBox
		Me.TxtLblHeight = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.BottomBox = New System.Windows.Forms.GroupBox
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Label47 = New System.Windows.Forms.Label
		Me.Label48 = New System.Windows.Forms.Label
		Me.TxtItemPrice = New System.Windows.Forms.TextBox
		Me.Label39 = New System.Windows.Forms.Label
		Me.TxtBarcode = New System.Windows.Forms.TextBox
		Me.CmbBarcode = New System.Windows.Forms.ComboBox
		Me.Label38 = New System.Windows.Forms.Label
		Me.Label30 = New System.Windows.Forms.Label
		Me.TxtText2 = New System.Windows.Forms.TextBox
		Me.Label31 = New System.Windows.Forms.Label
		Me.TxtText1 = New System.Windows.Forms.TextBox
		Me.Label28 = New System.Windows.Forms.Label
		Me.TxtTxt2 = New System.Windows.Forms.TextBox
		Me.Label29 = New System.Windows.Forms.Label
		Me.TxtTxt1 = New System.Windows.Forms.TextBox
		Me.Label14 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.TxtFld3 = New System.Windows.Forms.TextBox
		Me.Label24 = New System.Windows.Forms.Label
		Me.Label25 = New System.Windows.Forms.Label
		Me.Label26 = New System.Windows.Forms.Label
		Me.Label27 = New System.Windows.Forms.Label
		Me.TxtFld1 = New System.Windows.Forms.TextBox
		Me.TxtFld2 = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.TxtCL3 = New System.Windows.Forms.TextBox
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.TxtItemName = New System.Windows.Forms.TextBox
		Me.TxtCL1 = New System.Windows.Forms.TextBox
		Me.TxtCL2 = New System.Windows.Forms.TextBox
		Me.TxtItemNbr = New System.Windows.Forms.TextBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.Label21 = New System.Windows.Forms.Label
		Me.TxtName = New System.Windows.Forms.TextBox
		Me.CmdNotes = New System.Windows.Forms.Button
		Me.Label35 = New System.Windows.Forms.Label
		Me.CmbFormat = New System.Windows.Forms.ComboBox
		Me.Label34 = New System.Windows.Forms.Label
		Me.TxtXLWidth = New System.Windows.Forms.TextBox
		Me.Label20 = New System.Windows.Forms.Label
		Me.ExcelGroupBox = New System.Windows.Forms.GroupBox
		Me.Label49 = New System.Windows.Forms.Label
		Me.Label50 = New System.Windows.Forms.Label
		Me.TxtXLLineIncr = New System.Windows.Forms.TextBox
		Me.Label37 = New System.Windows.Forms.Label
		Me.Label33 = New System.Windows.Forms.Label
		Me.Label32 = New System.Windows.Forms.Label
		Me.Label36 = New System.Windows.Forms.Label
		Me.TxtXLRowIncr = New System.Windows.Forms.TextBox
		Me.LblXlHeight = New System.Windows.Forms.Label
		Me.TxtXLHeight = New System.Windows.Forms.TextBox
		Me.GroupBox4 = New System.Windows.Forms.GroupBox
		Me.Label45 = New System.Windows.Forms.Label
		Me.TxtBCWidth = New System.Windows.Forms.TextBox
		Me.TxtBCHeight = New System.Windows.Forms.TextBox
		Me.Label46 = New System.Windows.Forms.Label
		Me.Label43 = New System.Windows.Forms.Label
		Me.TxtIndent = New System.Windows.Forms.TextBox
		Me.TxtGap = New System.Windows.Forms.TextBox
		Me.Label44 = New System.Windows.Forms.Label
		Me.TxtPrinterName = New System.Windows.Forms.TextBox
		Me.Label42 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.TxtPaperSize = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.OptLabel = New System.Windows.Forms.RadioButton
		Me.OptStandard = New System.Windows.Forms.RadioButton
		Me.ChkPriceIncl = New System.Windows.Forms.CheckBox
		Me.Frame1.SuspendLayout()
		Me.BottomBox.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.ExcelGroupBox.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.Label41)
		Me.Frame1.Controls.Add(Me.TxtPSWidth)
		Me.Frame1.Controls.Add(Me.TxtPSHeight)
		Me.Frame1.Controls.Add(Me.Label40)
		Me.Frame1.Controls.Add(Me.TxtPerRow)
		Me.Frame1.Controls.Add(Me.TxtPerColumn)
		Me.Frame1.Controls.Add(Me.Label22)
		Me.Frame1.Controls.Add(Me.Label23)
		Me.Frame1.Controls.Add(Me.OptCentre)
		Me.Frame1.Controls.Add(Me.OptLeft)
		Me.Frame1.Controls.Add(Me.ChkFontBold)
		Me.Frame1.Controls.Add(Me.TxtFontSize)
		Me.Frame1.Controls.Add(Me.TxtLblWidth)
		Me.Frame1.Controls.Add(Me.TxtLblHeight)
		Me.Frame1.Controls.Add(Me.Label9)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(20, 18)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(495, 199)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Label Sizes"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(46, 213)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(125, 20)
		Me.Label3.TabIndex = 34
		'
		'Label41
		'
		Me.Label41.BackColor = System.Drawing.SystemColors.Control
		Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label41.Location = New System.Drawing.Point(267, 158)
		Me.Label41.Name = "Label41"
		Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label41.Size = New System.Drawing.Size(112, 19)
		Me.Label41.TabIndex = 33
		Me.Label41.Text = "Paper Size Height"
		'
		'TxtPSWidth
		'
		Me.TxtPSWidth.AcceptsReturn = True
		Me.TxtPSWidth.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPSWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPSWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPSWidth.Location = New System.Drawing.Point(177, 158)
		Me.TxtPSWidth.MaxLength = 0
		Me.TxtPSWidth.Name = "TxtPSWidth"
		Me.TxtPSWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPSWidth.Size = New System.Drawing.Size(43, 21)
		Me.TxtPSWidth.TabIndex = 32
		'
		'TxtPSHeight
		'
		Me.TxtPSHeight.AcceptsReturn = True
		Me.TxtPSHeight.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPSHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPSHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPSHeight.Location = New System.Drawing.Point(395, 158)
		Me.TxtPSHeight.MaxLength = 0
		Me.TxtPSHeight.Name = "TxtPSHeight"
		Me.TxtPSHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPSHeight.Size = New System.Drawing.Size(43, 21)
		Me.TxtPSHeight.TabIndex = 31
		'
		'Label40
		'
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(47, 158)
		Me.Label40.Name = "Label40"
		Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label40.Size = New System.Drawing.Size(112, 19)
		Me.Label40.TabIndex = 30
		Me.Label40.Text = "Paper Size Width"
		'
		'TxtPerRow
		'
		Me.TxtPerRow.AcceptsReturn = True
		Me.TxtPerRow.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPerRow.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPerRow.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPerRow.Location = New System.Drawing.Point(177, 62)
		Me.TxtPerRow.MaxLength = 0
		Me.TxtPerRow.Name = "TxtPerRow"
		Me.TxtPerRow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPerRow.Size = New System.Drawing.Size(43, 21)
		Me.TxtPerRow.TabIndex = 28
		'
		'TxtPerColumn
		'
		Me.TxtPerColumn.AcceptsReturn = True
		Me.TxtPerColumn.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPerColumn.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPerColumn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPerColumn.Location = New System.Drawing.Point(394, 60)
		Me.TxtPerColumn.MaxLength = 0
		Me.TxtPerColumn.Name = "TxtPerColumn"
		Me.TxtPerColumn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPerColumn.Size = New System.Drawing.Size(43, 21)
		Me.TxtPerColumn.TabIndex = 27
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.SystemColors.Control
		Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(45, 63)
		Me.Label22.Name = "Label22"
		Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label22.Size = New System.Drawing.Size(113, 20)
		Me.Label22.TabIndex = 26
		Me.Label22.Text = "Labels per Row"
		'
		'Label23
		'
		Me.Label23.BackColor = System.Drawing.SystemColors.Control
		Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label23.Location = New System.Drawing.Point(264, 63)
		Me.Label23.Name = "Label23"
		Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label23.Size = New System.Drawing.Size(123, 20)
		Me.Label23.TabIndex = 25
		Me.Label23.Text = "Labels per Column"
		'
		'OptCentre
		'
		Me.OptCentre.BackColor = System.Drawing.SystemColors.Control
		Me.OptCentre.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptCentre.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptCentre.Location = New System.Drawing.Point(270, 23)
		Me.OptCentre.Name = "OptCentre"
		Me.OptCentre.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptCentre.Size = New System.Drawing.Size(70, 22)
		Me.OptCentre.TabIndex = 21
		Me.OptCentre.TabStop = True
		Me.OptCentre.Text = "Centre"
		Me.OptCentre.UseVisualStyleBackColor = False
		'
		'OptLeft
		'
		Me.OptLeft.BackColor = System.Drawing.SystemColors.Control
		Me.OptLeft.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLeft.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLeft.Location = New System.Drawing.Point(199, 23)
		Me.OptLeft.Name = "OptLeft"
		Me.OptLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLeft.Size = New System.Drawing.Size(53, 24)
		Me.OptLeft.TabIndex = 19
		Me.OptLeft.TabStop = True
		Me.OptLeft.Text = "Left"
		Me.OptLeft.UseVisualStyleBackColor = False
		'
		'ChkFontBold
		'
		Me.ChkFontBold.BackColor = System.Drawing.SystemColors.Control
		Me.ChkFontBold.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ChkFontBold.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkFontBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkFontBold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkFontBold.Location = New System.Drawing.Point(265, 121)
		Me.ChkFontBold.Name = "ChkFontBold"
		Me.ChkFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkFontBold.Size = New System.Drawing.Size(144, 28)
		Me.ChkFontBold.TabIndex = 13
		Me.ChkFontBold.Text = "Use bold font"
		Me.ChkFontBold.UseVisualStyleBackColor = False
		'
		'TxtFontSize
		'
		Me.TxtFontSize.AcceptsReturn = True
		Me.TxtFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFontSize.Location = New System.Drawing.Point(177, 127)
		Me.TxtFontSize.MaxLength = 0
		Me.TxtFontSize.Name = "TxtFontSize"
		Me.TxtFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFontSize.Size = New System.Drawing.Size(43, 21)
		Me.TxtFontSize.TabIndex = 8
		'
		'TxtLblWidth
		'
		Me.TxtLblWidth.AcceptsReturn = True
		Me.TxtLblWidth.BackColor = System.Drawing.SystemColors.Window
		Me.TxtLblWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtLblWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtLblWidth.Location = New System.Drawing.Point(177, 96)
		Me.TxtLblWidth.MaxLength = 0
		Me.TxtLblWidth.Name = "TxtLblWidth"
		Me.TxtLblWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtLblWidth.Size = New System.Drawing.Size(43, 21)
		Me.TxtLblWidth.TabIndex = 7
		'
		'TxtLblHeight
		'
		Me.TxtLblHeight.AcceptsReturn = True
		Me.TxtLblHeight.BackColor = System.Drawing.SystemColors.Window
		Me.TxtLblHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtLblHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtLblHeight.Location = New System.Drawing.Point(394, 94)
		Me.TxtLblHeight.MaxLength = 0
		Me.TxtLblHeight.Name = "TxtLblHeight"
		Me.TxtLblHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtLblHeight.Size = New System.Drawing.Size(43, 21)
		Me.TxtLblHeight.TabIndex = 6
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(44, 26)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(125, 20)
		Me.Label9.TabIndex = 18
		Me.Label9.Text = "Label Alignment"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(47, 127)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(124, 20)
		Me.Label8.TabIndex = 9
		Me.Label8.Text = "Label Font Size"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(46, 97)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(125, 20)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Label Width (mm)"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(264, 97)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(123, 20)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Label Height (mm)"
		'
		'BottomBox
		'
		Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
		Me.BottomBox.Controls.Add(Me.Exit_Renamed)
		Me.BottomBox.Controls.Add(Me.Command1)
		Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BottomBox.Location = New System.Drawing.Point(20, 563)
		Me.BottomBox.Name = "BottomBox"
		Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
		Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BottomBox.Size = New System.Drawing.Size(857, 72)
		Me.BottomBox.TabIndex = 0
		Me.BottomBox.TabStop = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(628, 28)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(67, 28)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(83, 28)
		Me.Command1.TabIndex = 1
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(Me.ChkPriceIncl)
		Me.GroupBox1.Controls.Add(Me.Label47)
		Me.GroupBox1.Controls.Add(Me.Label48)
		Me.GroupBox1.Controls.Add(Me.TxtItemPrice)
		Me.GroupBox1.Controls.Add(Me.Label39)
		Me.GroupBox1.Controls.Add(Me.TxtBarcode)
		Me.GroupBox1.Controls.Add(Me.CmbBarcode)
		Me.GroupBox1.Controls.Add(Me.Label38)
		Me.GroupBox1.Controls.Add(Me.Label30)
		Me.GroupBox1.Controls.Add(Me.TxtText2)
		Me.GroupBox1.Controls.Add(Me.Label31)
		Me.GroupBox1.Controls.Add(Me.TxtText1)
		Me.GroupBox1.Controls.Add(Me.Label28)
		Me.GroupBox1.Controls.Add(Me.TxtTxt2)
		Me.GroupBox1.Controls.Add(Me.Label29)
		Me.GroupBox1.Controls.Add(Me.TxtTxt1)
		Me.GroupBox1.Controls.Add(Me.Label14)
		Me.GroupBox1.Controls.Add(Me.Label16)
		Me.GroupBox1.Controls.Add(Me.TxtFld3)
		Me.GroupBox1.Controls.Add(Me.Label24)
		Me.GroupBox1.Controls.Add(Me.Label25)
		Me.GroupBox1.Controls.Add(Me.Label26)
		Me.GroupBox1.Controls.Add(Me.Label27)
		Me.GroupBox1.Controls.Add(Me.TxtFld1)
		Me.GroupBox1.Controls.Add(Me.TxtFld2)
		Me.GroupBox1.Controls.Add(Me.Label6)
		Me.GroupBox1.Controls.Add(Me.Label7)
		Me.GroupBox1.Controls.Add(Me.TxtCL3)
		Me.GroupBox1.Controls.Add(Me.Label19)
		Me.GroupBox1.Controls.Add(Me.Label18)
		Me.GroupBox1.Controls.Add(Me.Label17)
		Me.GroupBox1.Controls.Add(Me.Label15)
		Me.GroupBox1.Controls.Add(Me.Label13)
		Me.GroupBox1.Controls.Add(Me.Label12)
		Me.GroupBox1.Controls.Add(Me.Label11)
		Me.GroupBox1.Controls.Add(Me.Label10)
		Me.GroupBox1.Controls.Add(Me.TxtItemName)
		Me.GroupBox1.Controls.Add(Me.TxtCL1)
		Me.GroupBox1.Controls.Add(Me.TxtCL2)
		Me.GroupBox1.Controls.Add(Me.TxtItemNbr)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(20, 391)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(857, 166)
		Me.GroupBox1.TabIndex = 15
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Item Details"
		'
		'Label47
		'
		Me.Label47.BackColor = System.Drawing.SystemColors.Control
		Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label47.Location = New System.Drawing.Point(91, 106)
		Me.Label47.Name = "Label47"
		Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label47.Size = New System.Drawing.Size(94, 20)
		Me.Label47.TabIndex = 110
		Me.Label47.Text = "Item Price"
		'
		'Label48
		'
		Me.Label48.BackColor = System.Drawing.SystemColors.Control
		Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label48.Location = New System.Drawing.Point(21, 106)
		Me.Label48.Name = "Label48"
		Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label48.Size = New System.Drawing.Size(42, 20)
		Me.Label48.TabIndex = 109
		Me.Label48.Text = "Line"
		'
		'TxtItemPrice
		'
		Me.TxtItemPrice.AcceptsReturn = True
		Me.TxtItemPrice.BackColor = System.Drawing.SystemColors.Window
		Me.TxtItemPrice.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtItemPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtItemPrice.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtItemPrice.Location = New System.Drawing.Point(61, 103)
		Me.TxtItemPrice.MaxLength = 0
		Me.TxtItemPrice.Name = "TxtItemPrice"
		Me.TxtItemPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtItemPrice.Size = New System.Drawing.Size(20, 21)
		Me.TxtItemPrice.TabIndex = 108
		'
		'Label39
		'
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(566, 30)
		Me.Label39.Name = "Label39"
		Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label39.Size = New System.Drawing.Size(42, 20)
		Me.Label39.TabIndex = 106
		Me.Label39.Text = "Line"
		'
		'TxtBarcode
		'
		Me.TxtBarcode.AcceptsReturn = True
		Me.TxtBarcode.BackColor = System.Drawing.SystemColors.Window
		Me.TxtBarcode.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtBarcode.Enabled = False
		Me.TxtBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtBarcode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtBarcode.Location = New System.Drawing.Point(606, 27)
		Me.TxtBarcode.MaxLength = 0
		Me.TxtBarcode.Name = "TxtBarcode"
		Me.TxtBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtBarcode.Size = New System.Drawing.Size(20, 21)
		Me.TxtBarcode.TabIndex = 105
		'
		'CmbBarcode
		'
		Me.CmbBarcode.BackColor = System.Drawing.SystemColors.Window
		Me.CmbBarcode.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbBarcode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmbBarcode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbBarcode.Location = New System.Drawing.Point(694, 25)
		Me.CmbBarcode.Name = "CmbBarcode"
		Me.CmbBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbBarcode.Size = New System.Drawing.Size(116, 23)
		Me.CmbBarcode.TabIndex = 103
		'
		'Label38
		'
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(632, 31)
		Me.Label38.Name = "Label38"
		Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label38.Size = New System.Drawing.Size(56, 19)
		Me.Label38.TabIndex = 104
		Me.Label38.Text = "Barcode "
		'
		'Label30
		'
		Me.Label30.BackColor = System.Drawing.SystemColors.Control
		Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label30.Location = New System.Drawing.Point(636, 106)
		Me.Label30.Name = "Label30"
		Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label30.Size = New System.Drawing.Size(42, 20)
		Me.Label30.TabIndex = 102
		Me.Label30.Text = "Text2"
		'
		'TxtText2
		'
		Me.TxtText2.AcceptsReturn = True
		Me.TxtText2.BackColor = System.Drawing.SystemColors.Window
		Me.TxtText2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtText2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtText2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtText2.Location = New System.Drawing.Point(694, 103)
		Me.TxtText2.MaxLength = 0
		Me.TxtText2.Name = "TxtText2"
		Me.TxtText2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtText2.Size = New System.Drawing.Size(118, 21)
		Me.TxtText2.TabIndex = 101
		'
		'Label31
		'
		Me.Label31.BackColor = System.Drawing.SystemColors.Control
		Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label31.Location = New System.Drawing.Point(636, 68)
		Me.Label31.Name = "Label31"
		Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label31.Size = New System.Drawing.Size(42, 20)
		Me.Label31.TabIndex = 100
		Me.Label31.Text = "Text1"
		'
		'TxtText1
		'
		Me.TxtText1.AcceptsReturn = True
		Me.TxtText1.BackColor = System.Drawing.SystemColors.Window
		Me.TxtText1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtText1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtText1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtText1.Location = New System.Drawing.Point(694, 65)
		Me.TxtText1.MaxLength = 0
		Me.TxtText1.Name = "TxtText1"
		Me.TxtText1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtText1.Size = New System.Drawing.Size(118, 21)
		Me.TxtText1.TabIndex = 99
		'
		'Label28
		'
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(566, 106)
		Me.Label28.Name = "Label28"
		Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label28.Size = New System.Drawing.Size(42, 20)
		Me.Label28.TabIndex = 96
		Me.Label28.Text = "Line"
		'
		'TxtTxt2
		'
		Me.TxtTxt2.AcceptsReturn = True
		Me.TxtTxt2.BackColor = System.Drawing.SystemColors.Window
		Me.TxtTxt2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtTxt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtTxt2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtTxt2.Location = New System.Drawing.Point(606, 103)
		Me.TxtTxt2.MaxLength = 0
		Me.TxtTxt2.Name = "TxtTxt2"
		Me.TxtTxt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTxt2.Size = New System.Drawing.Size(20, 21)
		Me.TxtTxt2.TabIndex = 95
		'
		'Label29
		'
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label29.Location = New System.Drawing.Point(566, 68)
		Me.Label29.Name = "Label29"
		Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label29.Size = New System.Drawing.Size(42, 20)
		Me.Label29.TabIndex = 94
		Me.Label29.Text = "Line"
		'
		'TxtTxt1
		'
		Me.TxtTxt1.AcceptsReturn = True
		Me.TxtTxt1.BackColor = System.Drawing.SystemColors.Window
		Me.TxtTxt1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtTxt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtTxt1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtTxt1.Location = New System.Drawing.Point(606, 65)
		Me.TxtTxt1.MaxLength = 0
		Me.TxtTxt1.Name = "TxtTxt1"
		Me.TxtTxt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTxt1.Size = New System.Drawing.Size(20, 21)
		Me.TxtTxt1.TabIndex = 93
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(451, 106)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(103, 20)
		Me.Label14.TabIndex = 88
		Me.Label14.Text = "Custom Field 3"
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(381, 106)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(42, 20)
		Me.Label16.TabIndex = 87
		Me.Label16.Text = "Line"
		'
		'TxtFld3
		'
		Me.TxtFld3.AcceptsReturn = True
		Me.TxtFld3.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFld3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFld3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtFld3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFld3.Location = New System.Drawing.Point(421, 103)
		Me.TxtFld3.MaxLength = 0
		Me.TxtFld3.Name = "TxtFld3"
		Me.TxtFld3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFld3.Size = New System.Drawing.Size(20, 21)
		Me.TxtFld3.TabIndex = 86
		'
		'Label24
		'
		Me.Label24.BackColor = System.Drawing.SystemColors.Control
		Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(451, 30)
		Me.Label24.Name = "Label24"
		Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label24.Size = New System.Drawing.Size(103, 20)
		Me.Label24.TabIndex = 85
		Me.Label24.Text = "Custom Field 1"
		'
		'Label25
		'
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label25.Location = New System.Drawing.Point(451, 68)
		Me.Label25.Name = "Label25"
		Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label25.Size = New System.Drawing.Size(103, 20)
		Me.Label25.TabIndex = 84
		Me.Label25.Text = "Custom Field 2"
		'
		'Label26
		'
		Me.Label26.BackColor = System.Drawing.SystemColors.Control
		Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label26.Location = New System.Drawing.Point(381, 68)
		Me.Label26.Name = "Label26"
		Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label26.Size = New System.Drawing.Size(42, 20)
		Me.Label26.TabIndex = 83
		Me.Label26.Text = "Line"
		'
		'Label27
		'
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(381, 29)
		Me.Label27.Name = "Label27"
		Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label27.Size = New System.Drawing.Size(42, 20)
		Me.Label27.TabIndex = 82
		Me.Label27.Text = "Line"
		'
		'TxtFld1
		'
		Me.TxtFld1.AcceptsReturn = True
		Me.TxtFld1.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFld1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFld1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtFld1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFld1.Location = New System.Drawing.Point(421, 27)
		Me.TxtFld1.MaxLength = 0
		Me.TxtFld1.Name = "TxtFld1"
		Me.TxtFld1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFld1.Size = New System.Drawing.Size(20, 21)
		Me.TxtFld1.TabIndex = 81
		'
		'TxtFld2
		'
		Me.TxtFld2.AcceptsReturn = True
		Me.TxtFld2.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFld2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFld2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtFld2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFld2.Location = New System.Drawing.Point(421, 65)
		Me.TxtFld2.MaxLength = 0
		Me.TxtFld2.Name = "TxtFld2"
		Me.TxtFld2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFld2.Size = New System.Drawing.Size(20, 21)
		Me.TxtFld2.TabIndex = 80
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(266, 104)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(103, 20)
		Me.Label6.TabIndex = 70
		Me.Label6.Text = "Custom List 3"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(196, 104)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(42, 20)
		Me.Label7.TabIndex = 69
		Me.Label7.Text = "Line"
		'
		'TxtCL3
		'
		Me.TxtCL3.AcceptsReturn = True
		Me.TxtCL3.BackColor = System.Drawing.SystemColors.Window
		Me.TxtCL3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtCL3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtCL3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtCL3.Location = New System.Drawing.Point(236, 101)
		Me.TxtCL3.MaxLength = 0
		Me.TxtCL3.Name = "TxtCL3"
		Me.TxtCL3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtCL3.Size = New System.Drawing.Size(20, 21)
		Me.TxtCL3.TabIndex = 68
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(91, 68)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(94, 20)
		Me.Label19.TabIndex = 67
		Me.Label19.Text = "Item Name"
		'
		'Label18
		'
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(266, 32)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(94, 20)
		Me.Label18.TabIndex = 66
		Me.Label18.Text = "Custom List 1"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(266, 66)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(103, 20)
		Me.Label17.TabIndex = 65
		Me.Label17.Text = "Custom List 2"
		'
		'Label15
		'
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(91, 30)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(94, 20)
		Me.Label15.TabIndex = 63
		Me.Label15.Text = "Item Number"
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(196, 68)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(42, 20)
		Me.Label13.TabIndex = 61
		Me.Label13.Text = "Line"
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(196, 30)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(42, 20)
		Me.Label12.TabIndex = 60
		Me.Label12.Text = "Line"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(21, 68)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(42, 20)
		Me.Label11.TabIndex = 59
		Me.Label11.Text = "Line"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(21, 32)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(42, 20)
		Me.Label10.TabIndex = 58
		Me.Label10.Text = "Line"
		'
		'TxtItemName
		'
		Me.TxtItemName.AcceptsReturn = True
		Me.TxtItemName.BackColor = System.Drawing.SystemColors.Window
		Me.TxtItemName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtItemName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtItemName.Location = New System.Drawing.Point(61, 65)
		Me.TxtItemName.MaxLength = 0
		Me.TxtItemName.Name = "TxtItemName"
		Me.TxtItemName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtItemName.Size = New System.Drawing.Size(20, 21)
		Me.TxtItemName.TabIndex = 56
		'
		'TxtCL1
		'
		Me.TxtCL1.AcceptsReturn = True
		Me.TxtCL1.BackColor = System.Drawing.SystemColors.Window
		Me.TxtCL1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtCL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtCL1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtCL1.Location = New System.Drawing.Point(236, 29)
		Me.TxtCL1.MaxLength = 0
		Me.TxtCL1.Name = "TxtCL1"
		Me.TxtCL1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtCL1.Size = New System.Drawing.Size(20, 21)
		Me.TxtCL1.TabIndex = 55
		'
		'TxtCL2
		'
		Me.TxtCL2.AcceptsReturn = True
		Me.TxtCL2.BackColor = System.Drawing.SystemColors.Window
		Me.TxtCL2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtCL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtCL2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtCL2.Location = New System.Drawing.Point(236, 63)
		Me.TxtCL2.MaxLength = 0
		Me.TxtCL2.Name = "TxtCL2"
		Me.TxtCL2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtCL2.Size = New System.Drawing.Size(20, 21)
		Me.TxtCL2.TabIndex = 54
		'
		'TxtItemNbr
		'
		Me.TxtItemNbr.AcceptsReturn = True
		Me.TxtItemNbr.BackColor = System.Drawing.SystemColors.Window
		Me.TxtItemNbr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtItemNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtItemNbr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtItemNbr.Location = New System.Drawing.Point(61, 29)
		Me.TxtItemNbr.MaxLength = 0
		Me.TxtItemNbr.Name = "TxtItemNbr"
		Me.TxtItemNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtItemNbr.Size = New System.Drawing.Size(20, 21)
		Me.TxtItemNbr.TabIndex = 53
		'
		'GroupBox3
		'
		Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox3.Controls.Add(Me.Label21)
		Me.GroupBox3.Controls.Add(Me.TxtName)
		Me.GroupBox3.Controls.Add(Me.CmdNotes)
		Me.GroupBox3.Controls.Add(Me.Label35)
		Me.GroupBox3.Controls.Add(Me.CmbFormat)
		Me.GroupBox3.Controls.Add(Me.Label34)
		Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox3.Location = New System.Drawing.Point(553, 18)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox3.Size = New System.Drawing.Size(324, 199)
		Me.GroupBox3.TabIndex = 17
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Label Format"
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(22, 60)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(92, 20)
		Me.Label21.TabIndex = 102
		Me.Label21.Text = "Format Name"
		'
		'TxtName
		'
		Me.TxtName.AcceptsReturn = True
		Me.TxtName.BackColor = System.Drawing.SystemColors.Window
		Me.TxtName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtName.Location = New System.Drawing.Point(135, 60)
		Me.TxtName.MaxLength = 0
		Me.TxtName.Name = "TxtName"
		Me.TxtName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtName.Size = New System.Drawing.Size(119, 21)
		Me.TxtName.TabIndex = 101
		'
		'CmdNotes
		'
		Me.CmdNotes.BackColor = System.Drawing.SystemColors.Control
		Me.CmdNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdNotes.Location = New System.Drawing.Point(135, 99)
		Me.CmdNotes.Name = "CmdNotes"
		Me.CmdNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdNotes.Size = New System.Drawing.Size(119, 22)
		Me.CmdNotes.TabIndex = 20
		Me.CmdNotes.Text = "Notes"
		Me.CmdNotes.UseVisualStyleBackColor = False
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label35.Location = New System.Drawing.Point(22, 102)
		Me.Label35.Name = "Label35"
		Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label35.Size = New System.Drawing.Size(81, 19)
		Me.Label35.TabIndex = 19
		Me.Label35.Text = "Format Notes"
		'
		'CmbFormat
		'
		Me.CmbFormat.BackColor = System.Drawing.SystemColors.Window
		Me.CmbFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmbFormat.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbFormat.Location = New System.Drawing.Point(135, 23)
		Me.CmbFormat.Name = "CmbFormat"
		Me.CmbFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbFormat.Size = New System.Drawing.Size(119, 23)
		Me.CmbFormat.Sorted = True
		Me.CmbFormat.TabIndex = 17
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label34.Location = New System.Drawing.Point(22, 26)
		Me.Label34.Name = "Label34"
		Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label34.Size = New System.Drawing.Size(107, 19)
		Me.Label34.TabIndex = 18
		Me.Label34.Text = "Select Format"
		'
		'TxtXLWidth
		'
		Me.TxtXLWidth.AcceptsReturn = True
		Me.TxtXLWidth.BackColor = System.Drawing.SystemColors.Window
		Me.TxtXLWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtXLWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtXLWidth.Location = New System.Drawing.Point(190, 20)
		Me.TxtXLWidth.MaxLength = 0
		Me.TxtXLWidth.Name = "TxtXLWidth"
		Me.TxtXLWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtXLWidth.Size = New System.Drawing.Size(49, 21)
		Me.TxtXLWidth.TabIndex = 53
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(22, 22)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(125, 20)
		Me.Label20.TabIndex = 58
		Me.Label20.Text = "Excel Column Width"
		'
		'ExcelGroupBox
		'
		Me.ExcelGroupBox.BackColor = System.Drawing.SystemColors.Control
		Me.ExcelGroupBox.Controls.Add(Me.Label49)
		Me.ExcelGroupBox.Controls.Add(Me.Label50)
		Me.ExcelGroupBox.Controls.Add(Me.TxtXLLineIncr)
		Me.ExcelGroupBox.Controls.Add(Me.Label37)
		Me.ExcelGroupBox.Controls.Add(Me.Label33)
		Me.ExcelGroupBox.Controls.Add(Me.Label32)
		Me.ExcelGroupBox.Controls.Add(Me.Label36)
		Me.ExcelGroupBox.Controls.Add(Me.TxtXLRowIncr)
		Me.ExcelGroupBox.Controls.Add(Me.LblXlHeight)
		Me.ExcelGroupBox.Controls.Add(Me.TxtXLHeight)
		Me.ExcelGroupBox.Controls.Add(Me.Label20)
		Me.ExcelGroupBox.Controls.Add(Me.TxtXLWidth)
		Me.ExcelGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ExcelGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ExcelGroupBox.Location = New System.Drawing.Point(551, 231)
		Me.ExcelGroupBox.Name = "ExcelGroupBox"
		Me.ExcelGroupBox.Padding = New System.Windows.Forms.Padding(0)
		Me.ExcelGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ExcelGroupBox.Size = New System.Drawing.Size(329, 145)
		Me.ExcelGroupBox.TabIndex = 16
		Me.ExcelGroupBox.TabStop = False
		Me.ExcelGroupBox.Text = "Excel sizes"
		'
		'Label49
		'
		Me.Label49.BackColor = System.Drawing.SystemColors.Control
		Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label49.Location = New System.Drawing.Point(260, 106)
		Me.Label49.Name = "Label49"
		Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label49.Size = New System.Drawing.Size(56, 20)
		Me.Label49.TabIndex = 68
		Me.Label49.Text = "(20 pts)"
		'
		'Label50
		'
		Me.Label50.BackColor = System.Drawing.SystemColors.Control
		Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label50.Location = New System.Drawing.Point(22, 110)
		Me.Label50.Name = "Label50"
		Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label50.Size = New System.Drawing.Size(125, 20)
		Me.Label50.TabIndex = 67
		Me.Label50.Text = "Excel Line Increment"
		'
		'TxtXLLineIncr
		'
		Me.TxtXLLineIncr.AcceptsReturn = True
		Me.TxtXLLineIncr.BackColor = System.Drawing.SystemColors.Window
		Me.TxtXLLineIncr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtXLLineIncr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtXLLineIncr.Location = New System.Drawing.Point(190, 107)
		Me.TxtXLLineIncr.MaxLength = 0
		Me.TxtXLLineIncr.Name = "TxtXLLineIncr"
		Me.TxtXLLineIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtXLLineIncr.Size = New System.Drawing.Size(49, 21)
		Me.TxtXLLineIncr.TabIndex = 66
		'
		'Label37
		'
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(260, 78)
		Me.Label37.Name = "Label37"
		Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label37.Size = New System.Drawing.Size(56, 20)
		Me.Label37.TabIndex = 65
		Me.Label37.Text = "(5 rows)"
		'
		'Label33
		'
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label33.Location = New System.Drawing.Point(260, 49)
		Me.Label33.Name = "Label33"
		Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label33.Size = New System.Drawing.Size(56, 20)
		Me.Label33.TabIndex = 64
		Me.Label33.Text = "(12 pts)"
		'
		'Label32
		'
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(260, 20)
		Me.Label32.Name = "Label32"
		Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label32.Size = New System.Drawing.Size(66, 20)
		Me.Label32.TabIndex = 63
		Me.Label32.Text = "(40 pts)"
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label36.Location = New System.Drawing.Point(24, 81)
		Me.Label36.Name = "Label36"
		Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label36.Size = New System.Drawing.Size(125, 20)
		Me.Label36.TabIndex = 62
		Me.Label36.Text = "Excel Row Increment"
		'
		'TxtXLRowIncr
		'
		Me.TxtXLRowIncr.AcceptsReturn = True
		Me.TxtXLRowIncr.BackColor = System.Drawing.SystemColors.Window
		Me.TxtXLRowIncr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtXLRowIncr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtXLRowIncr.Location = New System.Drawing.Point(190, 78)
		Me.TxtXLRowIncr.MaxLength = 0
		Me.TxtXLRowIncr.Name = "TxtXLRowIncr"
		Me.TxtXLRowIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtXLRowIncr.Size = New System.Drawing.Size(49, 21)
		Me.TxtXLRowIncr.TabIndex = 61
		'
		'LblXlHeight
		'
		Me.LblXlHeight.BackColor = System.Drawing.SystemColors.Control
		Me.LblXlHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblXlHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblXlHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblXlHeight.Location = New System.Drawing.Point(22, 50)
		Me.LblXlHeight.Name = "LblXlHeight"
		Me.LblXlHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblXlHeight.Size = New System.Drawing.Size(125, 20)
		Me.LblXlHeight.TabIndex = 60
		Me.LblXlHeight.Text = "Excel Row Height"
		'
		'TxtXLHeight
		'
		Me.TxtXLHeight.AcceptsReturn = True
		Me.TxtXLHeight.BackColor = System.Drawing.SystemColors.Window
		Me.TxtXLHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtXLHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtXLHeight.Location = New System.Drawing.Point(190, 49)
		Me.TxtXLHeight.MaxLength = 0
		Me.TxtXLHeight.Name = "TxtXLHeight"
		Me.TxtXLHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtXLHeight.Size = New System.Drawing.Size(49, 21)
		Me.TxtXLHeight.TabIndex = 59
		'
		'GroupBox4
		'
		Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox4.Controls.Add(Me.Label45)
		Me.GroupBox4.Controls.Add(Me.TxtBCWidth)
		Me.GroupBox4.Controls.Add(Me.TxtBCHeight)
		Me.GroupBox4.Controls.Add(Me.Label46)
		Me.GroupBox4.Controls.Add(Me.Label43)
		Me.GroupBox4.Controls.Add(Me.TxtIndent)
		Me.GroupBox4.Controls.Add(Me.TxtGap)
		Me.GroupBox4.Controls.Add(Me.Label44)
		Me.GroupBox4.Controls.Add(Me.TxtPrinterName)
		Me.GroupBox4.Controls.Add(Me.Label42)
		Me.GroupBox4.Controls.Add(Me.Label5)
		Me.GroupBox4.Controls.Add(Me.TxtPaperSize)
		Me.GroupBox4.Controls.Add(Me.Label4)
		Me.GroupBox4.Controls.Add(Me.OptLabel)
		Me.GroupBox4.Controls.Add(Me.OptStandard)
		Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox4.Location = New System.Drawing.Point(20, 229)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox4.Size = New System.Drawing.Size(495, 147)
		Me.GroupBox4.TabIndex = 18
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Printer Details"
		'
		'Label45
		'
		Me.Label45.BackColor = System.Drawing.SystemColors.Control
		Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label45.Location = New System.Drawing.Point(216, 112)
		Me.Label45.Name = "Label45"
		Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label45.Size = New System.Drawing.Size(96, 19)
		Me.Label45.TabIndex = 121
		Me.Label45.Text = "Barcode Height"
		'
		'TxtBCWidth
		'
		Me.TxtBCWidth.AcceptsReturn = True
		Me.TxtBCWidth.BackColor = System.Drawing.SystemColors.Window
		Me.TxtBCWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtBCWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtBCWidth.Location = New System.Drawing.Point(160, 109)
		Me.TxtBCWidth.MaxLength = 0
		Me.TxtBCWidth.Name = "TxtBCWidth"
		Me.TxtBCWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtBCWidth.Size = New System.Drawing.Size(43, 21)
		Me.TxtBCWidth.TabIndex = 120
		'
		'TxtBCHeight
		'
		Me.TxtBCHeight.AcceptsReturn = True
		Me.TxtBCHeight.BackColor = System.Drawing.SystemColors.Window
		Me.TxtBCHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtBCHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtBCHeight.Location = New System.Drawing.Point(322, 109)
		Me.TxtBCHeight.MaxLength = 0
		Me.TxtBCHeight.Name = "TxtBCHeight"
		Me.TxtBCHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtBCHeight.Size = New System.Drawing.Size(43, 21)
		Me.TxtBCHeight.TabIndex = 119
		'
		'Label46
		'
		Me.Label46.BackColor = System.Drawing.SystemColors.Control
		Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label46.Location = New System.Drawing.Point(64, 112)
		Me.Label46.Name = "Label46"
		Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label46.Size = New System.Drawing.Size(92, 19)
		Me.Label46.TabIndex = 118
		Me.Label46.Text = "Barcode Width"
		'
		'Label43
		'
		Me.Label43.BackColor = System.Drawing.SystemColors.Control
		Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label43.Location = New System.Drawing.Point(216, 81)
		Me.Label43.Name = "Label43"
		Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label43.Size = New System.Drawing.Size(73, 19)
		Me.Label43.TabIndex = 117
		Me.Label43.Text = "Label Gap"
		'
		'TxtIndent
		'
		Me.TxtIndent.AcceptsReturn = True
		Me.TxtIndent.BackColor = System.Drawing.SystemColors.Window
		Me.TxtIndent.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtIndent.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtIndent.Location = New System.Drawing.Point(160, 78)
		Me.TxtIndent.MaxLength = 0
		Me.TxtIndent.Name = "TxtIndent"
		Me.TxtIndent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtIndent.Size = New System.Drawing.Size(43, 21)
		Me.TxtIndent.TabIndex = 116
		'
		'TxtGap
		'
		Me.TxtGap.AcceptsReturn = True
		Me.TxtGap.BackColor = System.Drawing.SystemColors.Window
		Me.TxtGap.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtGap.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtGap.Location = New System.Drawing.Point(322, 78)
		Me.TxtGap.MaxLength = 0
		Me.TxtGap.Name = "TxtGap"
		Me.TxtGap.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtGap.Size = New System.Drawing.Size(43, 21)
		Me.TxtGap.TabIndex = 115
		'
		'Label44
		'
		Me.Label44.BackColor = System.Drawing.SystemColors.Control
		Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label44.Location = New System.Drawing.Point(64, 83)
		Me.Label44.Name = "Label44"
		Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label44.Size = New System.Drawing.Size(84, 19)
		Me.Label44.TabIndex = 114
		Me.Label44.Text = "Label Indent"
		'
		'TxtPrinterName
		'
		Me.TxtPrinterName.AcceptsReturn = True
		Me.TxtPrinterName.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPrinterName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPrinterName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtPrinterName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPrinterName.Location = New System.Drawing.Point(322, 24)
		Me.TxtPrinterName.MaxLength = 0
		Me.TxtPrinterName.Name = "TxtPrinterName"
		Me.TxtPrinterName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPrinterName.Size = New System.Drawing.Size(122, 21)
		Me.TxtPrinterName.TabIndex = 113
		'
		'Label42
		'
		Me.Label42.BackColor = System.Drawing.SystemColors.Control
		Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label42.Location = New System.Drawing.Point(216, 24)
		Me.Label42.Name = "Label42"
		Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label42.Size = New System.Drawing.Size(84, 20)
		Me.Label42.TabIndex = 112
		Me.Label42.Text = "Printer Name"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(377, 74)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(99, 20)
		Me.Label5.TabIndex = 111
		Me.Label5.Text = "(From Printer Prefs)"
		'
		'TxtPaperSize
		'
		Me.TxtPaperSize.AcceptsReturn = True
		Me.TxtPaperSize.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPaperSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPaperSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtPaperSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPaperSize.Location = New System.Drawing.Point(322, 50)
		Me.TxtPaperSize.MaxLength = 0
		Me.TxtPaperSize.Name = "TxtPaperSize"
		Me.TxtPaperSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPaperSize.Size = New System.Drawing.Size(122, 21)
		Me.TxtPaperSize.TabIndex = 110
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(216, 52)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(76, 20)
		Me.Label4.TabIndex = 109
		Me.Label4.Text = "Paper Size"
		'
		'OptLabel
		'
		Me.OptLabel.BackColor = System.Drawing.SystemColors.Control
		Me.OptLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptLabel.Location = New System.Drawing.Point(50, 50)
		Me.OptLabel.Name = "OptLabel"
		Me.OptLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptLabel.Size = New System.Drawing.Size(100, 22)
		Me.OptLabel.TabIndex = 108
		Me.OptLabel.TabStop = True
		Me.OptLabel.Text = "Label Printer"
		Me.OptLabel.UseVisualStyleBackColor = False
		'
		'OptStandard
		'
		Me.OptStandard.BackColor = System.Drawing.SystemColors.Control
		Me.OptStandard.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptStandard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptStandard.Location = New System.Drawing.Point(50, 20)
		Me.OptStandard.Name = "OptStandard"
		Me.OptStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptStandard.Size = New System.Drawing.Size(121, 24)
		Me.OptStandard.TabIndex = 107
		Me.OptStandard.TabStop = True
		Me.OptStandard.Text = "Standard Printer"
		Me.OptStandard.UseVisualStyleBackColor = False
		'
		'ChkPriceIncl
		'
		Me.ChkPriceIncl.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPriceIncl.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPriceIncl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPriceIncl.Location = New System.Drawing.Point(65, 130)
		Me.ChkPriceIncl.Name = "ChkPriceIncl"
		Me.ChkPriceIncl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPriceIncl.Size = New System.Drawing.Size(138, 28)
		Me.ChkPriceIncl.TabIndex = 112
		Me.ChkPriceIncl.Text = "Price includes GST"
		Me.ChkPriceIncl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ChkPriceIncl.UseVisualStyleBackColor = False
		'
		'LabelPrefs
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(901, 655)
		Me.ControlBox = False
		Me.Controls.Add(Me.GroupBox4)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.ExcelGroupBox)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.BottomBox)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 32)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "LabelPrefs"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Label Design"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.BottomBox.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.ExcelGroupBox.ResumeLayout(False)
		Me.ExcelGroupBox.PerformLayout()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents TxtCL1 As System.Windows.Forms.TextBox
	Public WithEvents TxtCL2 As System.Windows.Forms.TextBox
	Public WithEvents TxtItemNbr As System.Windows.Forms.TextBox
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents TxtFld3 As System.Windows.Forms.TextBox
	Public WithEvents Label24 As System.Windows.Forms.Label
	Public WithEvents Label25 As System.Windows.Forms.Label
	Public WithEvents Label26 As System.Windows.Forms.Label
	Public WithEvents Label27 As System.Windows.Forms.Label
	Public WithEvents TxtFld1 As System.Windows.Forms.TextBox
	Public WithEvents TxtFld2 As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents TxtCL3 As System.Windows.Forms.TextBox
	Public WithEvents Label30 As System.Windows.Forms.Label
	Public WithEvents TxtText2 As System.Windows.Forms.TextBox
	Public WithEvents Label31 As System.Windows.Forms.Label
	Public WithEvents TxtText1 As System.Windows.Forms.TextBox
	Public WithEvents Label28 As System.Windows.Forms.Label
	Public WithEvents TxtTxt2 As System.Windows.Forms.TextBox
	Public WithEvents Label29 As System.Windows.Forms.Label
	Public WithEvents TxtTxt1 As System.Windows.Forms.TextBox
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents Label35 As System.Windows.Forms.Label
	Public WithEvents CmbFormat As System.Windows.Forms.ComboBox
	Public WithEvents Label34 As System.Windows.Forms.Label
	Public WithEvents CmdNotes As System.Windows.Forms.Button
	Public WithEvents TxtXLWidth As System.Windows.Forms.TextBox
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents ExcelGroupBox As System.Windows.Forms.GroupBox
	Public WithEvents LblXlHeight As System.Windows.Forms.Label
	Public WithEvents TxtXLHeight As System.Windows.Forms.TextBox
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents TxtName As System.Windows.Forms.TextBox
	Public WithEvents TxtPerRow As System.Windows.Forms.TextBox
	Public WithEvents TxtPerColumn As System.Windows.Forms.TextBox
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents Label23 As System.Windows.Forms.Label
	Public WithEvents Label36 As System.Windows.Forms.Label
	Public WithEvents TxtXLRowIncr As System.Windows.Forms.TextBox
	Public WithEvents Label37 As System.Windows.Forms.Label
	Public WithEvents Label33 As System.Windows.Forms.Label
	Public WithEvents Label32 As System.Windows.Forms.Label
	Public WithEvents CmbBarcode As System.Windows.Forms.ComboBox
	Public WithEvents Label38 As System.Windows.Forms.Label
	Public WithEvents Label39 As System.Windows.Forms.Label
	Public WithEvents TxtBarcode As System.Windows.Forms.TextBox
	Public WithEvents Label40 As System.Windows.Forms.Label
	Public WithEvents Label41 As System.Windows.Forms.Label
	Public WithEvents TxtPSWidth As System.Windows.Forms.TextBox
	Public WithEvents TxtPSHeight As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Public WithEvents TxtPrinterName As System.Windows.Forms.TextBox
	Public WithEvents Label42 As System.Windows.Forms.Label
	Public WithEvents TxtPaperSize As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents OptLabel As System.Windows.Forms.RadioButton
	Public WithEvents OptStandard As System.Windows.Forms.RadioButton
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label43 As System.Windows.Forms.Label
	Public WithEvents TxtIndent As System.Windows.Forms.TextBox
	Public WithEvents TxtGap As System.Windows.Forms.TextBox
	Public WithEvents Label44 As System.Windows.Forms.Label
	Public WithEvents Label45 As System.Windows.Forms.Label
	Public WithEvents TxtBCWidth As System.Windows.Forms.TextBox
	Public WithEvents TxtBCHeight As System.Windows.Forms.TextBox
	Public WithEvents Label46 As System.Windows.Forms.Label
	Public WithEvents TxtItemPrice As System.Windows.Forms.TextBox
	Public WithEvents Label47 As System.Windows.Forms.Label
	Public WithEvents Label48 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents TxtItemName As System.Windows.Forms.TextBox
	Public WithEvents Label49 As System.Windows.Forms.Label
	Public WithEvents Label50 As System.Windows.Forms.Label
	Public WithEvents TxtXLLineIncr As System.Windows.Forms.TextBox
	Public WithEvents ChkPriceIncl As System.Windows.Forms.CheckBox
#End Region
End Class
