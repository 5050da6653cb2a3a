<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preferences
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
	Public WithEvents BottomBox As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Preferences))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.BottomBox = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.FrameGen = New System.Windows.Forms.GroupBox
		Me.ChkRetainCurrency = New System.Windows.Forms.CheckBox
		Me.ChkConnection = New System.Windows.Forms.CheckBox
		Me.ChkRetainPW = New System.Windows.Forms.CheckBox
		Me.ChkLogin = New System.Windows.Forms.CheckBox
		Me.ChkSpaceZero = New System.Windows.Forms.CheckBox
		Me.ChkPConCOS = New System.Windows.Forms.CheckBox
		Me.ChkDate = New System.Windows.Forms.CheckBox
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.FrameLines = New System.Windows.Forms.GroupBox
		Me.TxtDecPC = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.TxtTM = New System.Windows.Forms.TextBox
		Me.TxtUT = New System.Windows.Forms.TextBox
		Me.TxtQD = New System.Windows.Forms.TextBox
		Me.TxtLS = New System.Windows.Forms.TextBox
		Me.TxtPT = New System.Windows.Forms.TextBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.TabPage4 = New System.Windows.Forms.TabPage
		Me.FrameMisc = New System.Windows.Forms.GroupBox
		Me.ChkRepeatHdgs = New System.Windows.Forms.CheckBox
		Me.ChkMonthName = New System.Windows.Forms.CheckBox
		Me.ChkAddress = New System.Windows.Forms.CheckBox
		Me.CmdCats = New System.Windows.Forms.Button
		Me.ChkPageNbr = New System.Windows.Forms.CheckBox
		Me.CmdJobs = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.TabPage5 = New System.Windows.Forms.TabPage
		Me.FrameOther = New System.Windows.Forms.GroupBox
		Me.ChkInclItems = New System.Windows.Forms.CheckBox
		Me.ChkWarnList = New System.Windows.Forms.CheckBox
		Me.ChkInclCust = New System.Windows.Forms.CheckBox
		Me.ChkIndents = New System.Windows.Forms.CheckBox
		Me.ChkTrdAc = New System.Windows.Forms.CheckBox
		Me.ChkExcelClosed = New System.Windows.Forms.CheckBox
		Me.TabPage6 = New System.Windows.Forms.TabPage
		Me.FrameMore = New System.Windows.Forms.GroupBox
		Me.TxtPortNo = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.ChkSamples = New System.Windows.Forms.CheckBox
		Me.OptOnce = New System.Windows.Forms.RadioButton
		Me.OptAlways = New System.Windows.Forms.RadioButton
		Me.ChkMyDot = New System.Windows.Forms.CheckBox
		Me.TxtServer = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.BottomBox.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.FrameGen.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.FrameLines.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.FrameMisc.SuspendLayout()
		Me.TabPage5.SuspendLayout()
		Me.FrameOther.SuspendLayout()
		Me.TabPage6.SuspendLayout()
		Me.FrameMore.SuspendLayout()
		Me.SuspendLayout()
		'
		'BottomBox
		'
		Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
		Me.BottomBox.Controls.Add(Me.Command1)
		Me.BottomBox.Controls.Add(Me.Exit_Renamed)
		Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BottomBox.Location = New System.Drawing.Point(53, 410)
		Me.BottomBox.Name = "BottomBox"
		Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
		Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BottomBox.Size = New System.Drawing.Size(461, 72)
		Me.BottomBox.TabIndex = 0
		Me.BottomBox.TabStop = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(53, 27)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(83, 28)
		Me.Command1.TabIndex = 2
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(310, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
		Me.Exit_Renamed.TabIndex = 1
		Me.Exit_Renamed.Text = "OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Controls.Add(Me.TabPage4)
		Me.TabControl1.Controls.Add(Me.TabPage5)
		Me.TabControl1.Controls.Add(Me.TabPage6)
		Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TabControl1.Location = New System.Drawing.Point(53, 27)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(461, 361)
		Me.TabControl1.TabIndex = 40
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.FrameGen)
		Me.TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(453, 333)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "General"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'FrameGen
		'
		Me.FrameGen.BackColor = System.Drawing.SystemColors.Control
		Me.FrameGen.Controls.Add(Me.ChkRetainCurrency)
		Me.FrameGen.Controls.Add(Me.ChkConnection)
		Me.FrameGen.Controls.Add(Me.ChkRetainPW)
		Me.FrameGen.Controls.Add(Me.ChkLogin)
		Me.FrameGen.Controls.Add(Me.ChkSpaceZero)
		Me.FrameGen.Controls.Add(Me.ChkPConCOS)
		Me.FrameGen.Controls.Add(Me.ChkDate)
		Me.FrameGen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameGen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameGen.Location = New System.Drawing.Point(39, 22)
		Me.FrameGen.Name = "FrameGen"
		Me.FrameGen.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameGen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameGen.Size = New System.Drawing.Size(376, 275)
		Me.FrameGen.TabIndex = 10
		Me.FrameGen.TabStop = False
		'
		'ChkRetainCurrency
		'
		Me.ChkRetainCurrency.BackColor = System.Drawing.SystemColors.Control
		Me.ChkRetainCurrency.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkRetainCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkRetainCurrency.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkRetainCurrency.Location = New System.Drawing.Point(53, 130)
		Me.ChkRetainCurrency.Name = "ChkRetainCurrency"
		Me.ChkRetainCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkRetainCurrency.Size = New System.Drawing.Size(222, 29)
		Me.ChkRetainCurrency.TabIndex = 45
		Me.ChkRetainCurrency.Text = "Retain Foreign Currency values"
		Me.ChkRetainCurrency.UseVisualStyleBackColor = False
		'
		'ChkConnection
		'
		Me.ChkConnection.BackColor = System.Drawing.SystemColors.Control
		Me.ChkConnection.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkConnection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkConnection.Location = New System.Drawing.Point(53, 164)
		Me.ChkConnection.Name = "ChkConnection"
		Me.ChkConnection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkConnection.Size = New System.Drawing.Size(284, 29)
		Me.ChkConnection.TabIndex = 44
		Me.ChkConnection.Text = "Show list of files for each session"
		Me.ChkConnection.UseVisualStyleBackColor = False
		'
		'ChkRetainPW
		'
		Me.ChkRetainPW.BackColor = System.Drawing.SystemColors.Control
		Me.ChkRetainPW.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkRetainPW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkRetainPW.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkRetainPW.Location = New System.Drawing.Point(53, 230)
		Me.ChkRetainPW.Name = "ChkRetainPW"
		Me.ChkRetainPW.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkRetainPW.Size = New System.Drawing.Size(284, 32)
		Me.ChkRetainPW.TabIndex = 43
		Me.ChkRetainPW.Text = "Retain password (Encrypted)"
		Me.ChkRetainPW.UseVisualStyleBackColor = False
		'
		'ChkLogin
		'
		Me.ChkLogin.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLogin.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkLogin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLogin.Location = New System.Drawing.Point(53, 199)
		Me.ChkLogin.Name = "ChkLogin"
		Me.ChkLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLogin.Size = New System.Drawing.Size(284, 29)
		Me.ChkLogin.TabIndex = 41
		Me.ChkLogin.Text = "Show login screen for each session"
		Me.ChkLogin.UseVisualStyleBackColor = False
		'
		'ChkSpaceZero
		'
		Me.ChkSpaceZero.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSpaceZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSpaceZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkSpaceZero.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSpaceZero.Location = New System.Drawing.Point(53, 95)
		Me.ChkSpaceZero.Name = "ChkSpaceZero"
		Me.ChkSpaceZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSpaceZero.Size = New System.Drawing.Size(222, 29)
		Me.ChkSpaceZero.TabIndex = 35
		Me.ChkSpaceZero.Text = "Print spaces for zero values"
		Me.ChkSpaceZero.UseVisualStyleBackColor = False
		'
		'ChkPConCOS
		'
		Me.ChkPConCOS.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPConCOS.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPConCOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkPConCOS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPConCOS.Location = New System.Drawing.Point(53, 59)
		Me.ChkPConCOS.Name = "ChkPConCOS"
		Me.ChkPConCOS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPConCOS.Size = New System.Drawing.Size(284, 29)
		Me.ChkPConCOS.TabIndex = 28
		Me.ChkPConCOS.Text = "Calculate Margin on Cost of Sales"
		Me.ChkPConCOS.UseVisualStyleBackColor = False
		'
		'ChkDate
		'
		Me.ChkDate.BackColor = System.Drawing.SystemColors.Control
		Me.ChkDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkDate.Location = New System.Drawing.Point(53, 27)
		Me.ChkDate.Name = "ChkDate"
		Me.ChkDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkDate.Size = New System.Drawing.Size(214, 18)
		Me.ChkDate.TabIndex = 27
		Me.ChkDate.Text = "Enter dates from keyboard"
		Me.ChkDate.UseVisualStyleBackColor = False
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.FrameLines)
		Me.TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(453, 333)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Lines / Sizes"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'FrameLines
		'
		Me.FrameLines.BackColor = System.Drawing.SystemColors.Control
		Me.FrameLines.Controls.Add(Me.TxtDecPC)
		Me.FrameLines.Controls.Add(Me.Label8)
		Me.FrameLines.Controls.Add(Me.TxtTM)
		Me.FrameLines.Controls.Add(Me.TxtUT)
		Me.FrameLines.Controls.Add(Me.TxtQD)
		Me.FrameLines.Controls.Add(Me.TxtLS)
		Me.FrameLines.Controls.Add(Me.TxtPT)
		Me.FrameLines.Controls.Add(Me.Label11)
		Me.FrameLines.Controls.Add(Me.Label1)
		Me.FrameLines.Controls.Add(Me.Label2)
		Me.FrameLines.Controls.Add(Me.Label4)
		Me.FrameLines.Controls.Add(Me.Label5)
		Me.FrameLines.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameLines.Location = New System.Drawing.Point(38, 26)
		Me.FrameLines.Name = "FrameLines"
		Me.FrameLines.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameLines.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameLines.Size = New System.Drawing.Size(376, 275)
		Me.FrameLines.TabIndex = 13
		Me.FrameLines.TabStop = False
		'
		'TxtDecPC
		'
		Me.TxtDecPC.AcceptsReturn = True
		Me.TxtDecPC.BackColor = System.Drawing.SystemColors.Window
		Me.TxtDecPC.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtDecPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtDecPC.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtDecPC.Location = New System.Drawing.Point(248, 171)
		Me.TxtDecPC.MaxLength = 0
		Me.TxtDecPC.Name = "TxtDecPC"
		Me.TxtDecPC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtDecPC.Size = New System.Drawing.Size(37, 21)
		Me.TxtDecPC.TabIndex = 40
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(27, 171)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(196, 19)
		Me.Label8.TabIndex = 39
		Me.Label8.Text = "Decimals for Percentage"
		'
		'TxtTM
		'
		Me.TxtTM.AcceptsReturn = True
		Me.TxtTM.BackColor = System.Drawing.SystemColors.Window
		Me.TxtTM.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtTM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtTM.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtTM.Location = New System.Drawing.Point(248, 98)
		Me.TxtTM.MaxLength = 0
		Me.TxtTM.Name = "TxtTM"
		Me.TxtTM.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTM.Size = New System.Drawing.Size(37, 21)
		Me.TxtTM.TabIndex = 37
		'
		'TxtUT
		'
		Me.TxtUT.AcceptsReturn = True
		Me.TxtUT.BackColor = System.Drawing.SystemColors.Window
		Me.TxtUT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtUT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtUT.Location = New System.Drawing.Point(248, 205)
		Me.TxtUT.MaxLength = 0
		Me.TxtUT.Name = "TxtUT"
		Me.TxtUT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtUT.Size = New System.Drawing.Size(37, 21)
		Me.TxtUT.TabIndex = 20
		'
		'TxtQD
		'
		Me.TxtQD.AcceptsReturn = True
		Me.TxtQD.BackColor = System.Drawing.SystemColors.Window
		Me.TxtQD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtQD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtQD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtQD.Location = New System.Drawing.Point(248, 135)
		Me.TxtQD.MaxLength = 0
		Me.TxtQD.Name = "TxtQD"
		Me.TxtQD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtQD.Size = New System.Drawing.Size(37, 21)
		Me.TxtQD.TabIndex = 19
		'
		'TxtLS
		'
		Me.TxtLS.AcceptsReturn = True
		Me.TxtLS.BackColor = System.Drawing.SystemColors.Window
		Me.TxtLS.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtLS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtLS.Location = New System.Drawing.Point(248, 63)
		Me.TxtLS.MaxLength = 0
		Me.TxtLS.Name = "TxtLS"
		Me.TxtLS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtLS.Size = New System.Drawing.Size(37, 21)
		Me.TxtLS.TabIndex = 18
		'
		'TxtPT
		'
		Me.TxtPT.AcceptsReturn = True
		Me.TxtPT.BackColor = System.Drawing.SystemColors.Window
		Me.TxtPT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtPT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtPT.Location = New System.Drawing.Point(248, 26)
		Me.TxtPT.MaxLength = 0
		Me.TxtPT.Name = "TxtPT"
		Me.TxtPT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPT.Size = New System.Drawing.Size(37, 21)
		Me.TxtPT.TabIndex = 17
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(27, 98)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(196, 19)
		Me.Label11.TabIndex = 38
		Me.Label11.Text = "Top Margin (Lines)"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(27, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(196, 28)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Lines per page (Portrait)"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(27, 63)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(196, 19)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Lines per page (Landscape)"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(27, 135)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(196, 19)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "Decimals for Quantities"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(27, 205)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(196, 19)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Underline thickness"
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.FrameMisc)
		Me.TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(453, 333)
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Text = "Miscellaneous"
		Me.TabPage4.UseVisualStyleBackColor = True
		'
		'FrameMisc
		'
		Me.FrameMisc.BackColor = System.Drawing.SystemColors.Control
		Me.FrameMisc.Controls.Add(Me.ChkRepeatHdgs)
		Me.FrameMisc.Controls.Add(Me.ChkMonthName)
		Me.FrameMisc.Controls.Add(Me.ChkAddress)
		Me.FrameMisc.Controls.Add(Me.CmdCats)
		Me.FrameMisc.Controls.Add(Me.ChkPageNbr)
		Me.FrameMisc.Controls.Add(Me.CmdJobs)
		Me.FrameMisc.Controls.Add(Me.Label3)
		Me.FrameMisc.Controls.Add(Me.Label6)
		Me.FrameMisc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameMisc.Location = New System.Drawing.Point(39, 26)
		Me.FrameMisc.Name = "FrameMisc"
		Me.FrameMisc.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameMisc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameMisc.Size = New System.Drawing.Size(376, 275)
		Me.FrameMisc.TabIndex = 26
		Me.FrameMisc.TabStop = False
		'
		'ChkRepeatHdgs
		'
		Me.ChkRepeatHdgs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkRepeatHdgs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkRepeatHdgs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkRepeatHdgs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkRepeatHdgs.Location = New System.Drawing.Point(53, 133)
		Me.ChkRepeatHdgs.Name = "ChkRepeatHdgs"
		Me.ChkRepeatHdgs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkRepeatHdgs.Size = New System.Drawing.Size(311, 29)
		Me.ChkRepeatHdgs.TabIndex = 36
		Me.ChkRepeatHdgs.Text = "Repeat headings in detail lines (Excel files)"
		Me.ChkRepeatHdgs.UseVisualStyleBackColor = False
		'
		'ChkMonthName
		'
		Me.ChkMonthName.BackColor = System.Drawing.SystemColors.Control
		Me.ChkMonthName.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkMonthName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkMonthName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkMonthName.Location = New System.Drawing.Point(53, 101)
		Me.ChkMonthName.Name = "ChkMonthName"
		Me.ChkMonthName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkMonthName.Size = New System.Drawing.Size(258, 18)
		Me.ChkMonthName.TabIndex = 34
		Me.ChkMonthName.Text = "Print Month name where relevant"
		Me.ChkMonthName.UseVisualStyleBackColor = False
		'
		'ChkAddress
		'
		Me.ChkAddress.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAddress.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkAddress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAddress.Location = New System.Drawing.Point(53, 27)
		Me.ChkAddress.Name = "ChkAddress"
		Me.ChkAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAddress.Size = New System.Drawing.Size(267, 30)
		Me.ChkAddress.TabIndex = 33
		Me.ChkAddress.Text = "Company address is not required"
		Me.ChkAddress.UseVisualStyleBackColor = False
		'
		'CmdCats
		'
		Me.CmdCats.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCats.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCats.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdCats.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCats.Location = New System.Drawing.Point(186, 168)
		Me.CmdCats.Name = "CmdCats"
		Me.CmdCats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCats.Size = New System.Drawing.Size(134, 28)
		Me.CmdCats.TabIndex = 32
		Me.CmdCats.UseVisualStyleBackColor = False
		'
		'ChkPageNbr
		'
		Me.ChkPageNbr.BackColor = System.Drawing.SystemColors.Control
		Me.ChkPageNbr.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkPageNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkPageNbr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkPageNbr.Location = New System.Drawing.Point(53, 63)
		Me.ChkPageNbr.Name = "ChkPageNbr"
		Me.ChkPageNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkPageNbr.Size = New System.Drawing.Size(258, 29)
		Me.ChkPageNbr.TabIndex = 26
		Me.ChkPageNbr.Text = "Page numbers are not required"
		Me.ChkPageNbr.UseVisualStyleBackColor = False
		'
		'CmdJobs
		'
		Me.CmdJobs.BackColor = System.Drawing.SystemColors.Control
		Me.CmdJobs.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdJobs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdJobs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdJobs.Location = New System.Drawing.Point(186, 204)
		Me.CmdJobs.Name = "CmdJobs"
		Me.CmdJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdJobs.Size = New System.Drawing.Size(134, 28)
		Me.CmdJobs.TabIndex = 25
		Me.CmdJobs.UseVisualStyleBackColor = False
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(28, 174)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(152, 28)
		Me.Label3.TabIndex = 31
		Me.Label3.Text = "Categories are called"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(27, 210)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(108, 28)
		Me.Label6.TabIndex = 30
		Me.Label6.Text = "Jobs are called"
		'
		'TabPage5
		'
		Me.TabPage5.Controls.Add(Me.FrameOther)
		Me.TabPage5.Location = New System.Drawing.Point(4, 24)
		Me.TabPage5.Name = "TabPage5"
		Me.TabPage5.Size = New System.Drawing.Size(453, 333)
		Me.TabPage5.TabIndex = 4
		Me.TabPage5.Text = "Other"
		Me.TabPage5.UseVisualStyleBackColor = True
		'
		'FrameOther
		'
		Me.FrameOther.BackColor = System.Drawing.SystemColors.Control
		Me.FrameOther.Controls.Add(Me.ChkInclItems)
		Me.FrameOther.Controls.Add(Me.ChkWarnList)
		Me.FrameOther.Controls.Add(Me.ChkInclCust)
		Me.FrameOther.Controls.Add(Me.ChkIndents)
		Me.FrameOther.Controls.Add(Me.ChkTrdAc)
		Me.FrameOther.Controls.Add(Me.ChkExcelClosed)
		Me.FrameOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameOther.Location = New System.Drawing.Point(38, 26)
		Me.FrameOther.Name = "FrameOther"
		Me.FrameOther.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameOther.Size = New System.Drawing.Size(376, 275)
		Me.FrameOther.TabIndex = 41
		Me.FrameOther.TabStop = False
		'
		'ChkInclItems
		'
		Me.ChkInclItems.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInclItems.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInclItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkInclItems.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInclItems.Location = New System.Drawing.Point(53, 168)
		Me.ChkInclItems.Name = "ChkInclItems"
		Me.ChkInclItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInclItems.Size = New System.Drawing.Size(215, 26)
		Me.ChkInclItems.TabIndex = 50
		Me.ChkInclItems.Text = "Include Inactive Items"
		Me.ChkInclItems.UseVisualStyleBackColor = False
		'
		'ChkWarnList
		'
		Me.ChkWarnList.BackColor = System.Drawing.SystemColors.Control
		Me.ChkWarnList.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkWarnList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkWarnList.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkWarnList.Location = New System.Drawing.Point(53, 200)
		Me.ChkWarnList.Name = "ChkWarnList"
		Me.ChkWarnList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkWarnList.Size = New System.Drawing.Size(215, 26)
		Me.ChkWarnList.TabIndex = 49
		Me.ChkWarnList.Text = "Warn if No Custom List Selected"
		Me.ChkWarnList.UseVisualStyleBackColor = False
		'
		'ChkInclCust
		'
		Me.ChkInclCust.BackColor = System.Drawing.SystemColors.Control
		Me.ChkInclCust.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkInclCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkInclCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkInclCust.Location = New System.Drawing.Point(53, 136)
		Me.ChkInclCust.Name = "ChkInclCust"
		Me.ChkInclCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkInclCust.Size = New System.Drawing.Size(267, 26)
		Me.ChkInclCust.TabIndex = 48
		Me.ChkInclCust.Text = "Include Inactive Customers"
		Me.ChkInclCust.UseVisualStyleBackColor = False
		'
		'ChkIndents
		'
		Me.ChkIndents.BackColor = System.Drawing.SystemColors.Control
		Me.ChkIndents.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkIndents.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkIndents.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkIndents.Location = New System.Drawing.Point(53, 97)
		Me.ChkIndents.Name = "ChkIndents"
		Me.ChkIndents.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkIndents.Size = New System.Drawing.Size(258, 33)
		Me.ChkIndents.TabIndex = 46
		Me.ChkIndents.Text = "Do not indent account levels"
		Me.ChkIndents.UseVisualStyleBackColor = False
		'
		'ChkTrdAc
		'
		Me.ChkTrdAc.BackColor = System.Drawing.SystemColors.Control
		Me.ChkTrdAc.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkTrdAc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkTrdAc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkTrdAc.Location = New System.Drawing.Point(53, 63)
		Me.ChkTrdAc.Name = "ChkTrdAc"
		Me.ChkTrdAc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkTrdAc.Size = New System.Drawing.Size(293, 29)
		Me.ChkTrdAc.TabIndex = 42
		Me.ChkTrdAc.Text = "Don't check Trading Accounts exist"
		Me.ChkTrdAc.UseVisualStyleBackColor = False
		'
		'ChkExcelClosed
		'
		Me.ChkExcelClosed.BackColor = System.Drawing.SystemColors.Control
		Me.ChkExcelClosed.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkExcelClosed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkExcelClosed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkExcelClosed.Location = New System.Drawing.Point(53, 27)
		Me.ChkExcelClosed.Name = "ChkExcelClosed"
		Me.ChkExcelClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkExcelClosed.Size = New System.Drawing.Size(241, 30)
		Me.ChkExcelClosed.TabIndex = 40
		Me.ChkExcelClosed.Text = "Leave Excel report files closed"
		Me.ChkExcelClosed.UseVisualStyleBackColor = False
		'
		'TabPage6
		'
		Me.TabPage6.Controls.Add(Me.FrameMore)
		Me.TabPage6.Location = New System.Drawing.Point(4, 24)
		Me.TabPage6.Name = "TabPage6"
		Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage6.Size = New System.Drawing.Size(453, 333)
		Me.TabPage6.TabIndex = 5
		Me.TabPage6.Text = "MYOB"
		Me.TabPage6.UseVisualStyleBackColor = True
		'
		'FrameMore
		'
		Me.FrameMore.BackColor = System.Drawing.SystemColors.Control
		Me.FrameMore.Controls.Add(Me.TxtPortNo)
		Me.FrameMore.Controls.Add(Me.Label9)
		Me.FrameMore.Controls.Add(Me.ChkSamples)
		Me.FrameMore.Controls.Add(Me.OptOnce)
		Me.FrameMore.Controls.Add(Me.OptAlways)
		Me.FrameMore.Controls.Add(Me.ChkMyDot)
		Me.FrameMore.Controls.Add(Me.TxtServer)
		Me.FrameMore.Controls.Add(Me.Label7)
		Me.FrameMore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameMore.Location = New System.Drawing.Point(38, 29)
		Me.FrameMore.Name = "FrameMore"
		Me.FrameMore.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameMore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameMore.Size = New System.Drawing.Size(376, 275)
		Me.FrameMore.TabIndex = 42
		Me.FrameMore.TabStop = False
		'
		'TxtPortNo
		'
		Me.TxtPortNo.Location = New System.Drawing.Point(245, 171)
		Me.TxtPortNo.Name = "TxtPortNo"
		Me.TxtPortNo.Size = New System.Drawing.Size(76, 21)
		Me.TxtPortNo.TabIndex = 51
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(33, 174)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(141, 28)
		Me.Label9.TabIndex = 50
		Me.Label9.Text = "Network Port Number"
		'
		'ChkSamples
		'
		Me.ChkSamples.BackColor = System.Drawing.SystemColors.Control
		Me.ChkSamples.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkSamples.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkSamples.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkSamples.Location = New System.Drawing.Point(66, 128)
		Me.ChkSamples.Name = "ChkSamples"
		Me.ChkSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkSamples.Size = New System.Drawing.Size(267, 18)
		Me.ChkSamples.TabIndex = 49
		Me.ChkSamples.Text = "Include files from Samples folder"
		Me.ChkSamples.UseVisualStyleBackColor = False
		'
		'OptOnce
		'
		Me.OptOnce.AutoSize = True
		Me.OptOnce.Location = New System.Drawing.Point(107, 85)
		Me.OptOnce.Name = "OptOnce"
		Me.OptOnce.Size = New System.Drawing.Size(131, 19)
		Me.OptOnce.TabIndex = 37
		Me.OptOnce.TabStop = True
		Me.OptOnce.Text = "Login just next time"
		Me.OptOnce.UseVisualStyleBackColor = True
		'
		'OptAlways
		'
		Me.OptAlways.AutoSize = True
		Me.OptAlways.Location = New System.Drawing.Point(107, 58)
		Me.OptAlways.Name = "OptAlways"
		Me.OptAlways.Size = New System.Drawing.Size(181, 19)
		Me.OptAlways.TabIndex = 36
		Me.OptAlways.TabStop = True
		Me.OptAlways.Text = "Login every Sidekick session"
		Me.OptAlways.UseVisualStyleBackColor = True
		'
		'ChkMyDot
		'
		Me.ChkMyDot.BackColor = System.Drawing.SystemColors.Control
		Me.ChkMyDot.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkMyDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkMyDot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkMyDot.Location = New System.Drawing.Point(66, 31)
		Me.ChkMyDot.Name = "ChkMyDot"
		Me.ChkMyDot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkMyDot.Size = New System.Drawing.Size(214, 24)
		Me.ChkMyDot.TabIndex = 35
		Me.ChkMyDot.Text = "Logging into My.MYOB"
		Me.ChkMyDot.UseVisualStyleBackColor = False
		'
		'TxtServer
		'
		Me.TxtServer.Location = New System.Drawing.Point(107, 229)
		Me.TxtServer.Name = "TxtServer"
		Me.TxtServer.Size = New System.Drawing.Size(214, 21)
		Me.TxtServer.TabIndex = 34
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(33, 202)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(207, 28)
		Me.Label7.TabIndex = 33
		Me.Label7.Text = "Name or IP of Network Server"
		'
		'Preferences
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(568, 509)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.BottomBox)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Preferences"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Preferences"
		Me.BottomBox.ResumeLayout(False)
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.FrameGen.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.FrameLines.ResumeLayout(False)
		Me.FrameLines.PerformLayout()
		Me.TabPage4.ResumeLayout(False)
		Me.FrameMisc.ResumeLayout(False)
		Me.TabPage5.ResumeLayout(False)
		Me.FrameOther.ResumeLayout(False)
		Me.TabPage6.ResumeLayout(False)
		Me.FrameMore.ResumeLayout(False)
		Me.FrameMore.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents FrameGen As System.Windows.Forms.GroupBox
	Public WithEvents ChkConnection As System.Windows.Forms.CheckBox
	Public WithEvents ChkRetainPW As System.Windows.Forms.CheckBox
	Public WithEvents ChkLogin As System.Windows.Forms.CheckBox
	Public WithEvents ChkSpaceZero As System.Windows.Forms.CheckBox
	Public WithEvents ChkPConCOS As System.Windows.Forms.CheckBox
	Public WithEvents ChkDate As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Public WithEvents FrameLines As System.Windows.Forms.GroupBox
	Public WithEvents TxtTM As System.Windows.Forms.TextBox
	Public WithEvents TxtUT As System.Windows.Forms.TextBox
	Public WithEvents TxtQD As System.Windows.Forms.TextBox
	Public WithEvents TxtLS As System.Windows.Forms.TextBox
	Public WithEvents TxtPT As System.Windows.Forms.TextBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents FrameMisc As System.Windows.Forms.GroupBox
	Public WithEvents ChkRepeatHdgs As System.Windows.Forms.CheckBox
	Public WithEvents ChkMonthName As System.Windows.Forms.CheckBox
	Public WithEvents ChkAddress As System.Windows.Forms.CheckBox
	Public WithEvents CmdCats As System.Windows.Forms.Button
	Public WithEvents ChkPageNbr As System.Windows.Forms.CheckBox
	Public WithEvents CmdJobs As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents FrameOther As System.Windows.Forms.GroupBox
	Public WithEvents ChkIndents As System.Windows.Forms.CheckBox
	Public WithEvents ChkTrdAc As System.Windows.Forms.CheckBox
	Public WithEvents ChkExcelClosed As System.Windows.Forms.CheckBox
	Public WithEvents ChkInclCust As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
	Public WithEvents FrameMore As System.Windows.Forms.GroupBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents TxtServer As System.Windows.Forms.TextBox
	Friend WithEvents OptOnce As System.Windows.Forms.RadioButton
	Friend WithEvents OptAlways As System.Windows.Forms.RadioButton
	Public WithEvents ChkMyDot As System.Windows.Forms.CheckBox
	Public WithEvents ChkSamples As System.Windows.Forms.CheckBox
	Public WithEvents TxtDecPC As System.Windows.Forms.TextBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents ChkRetainCurrency As System.Windows.Forms.CheckBox
	Public WithEvents ChkWarnList As System.Windows.Forms.CheckBox
	Friend WithEvents TxtPortNo As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents ChkInclItems As System.Windows.Forms.CheckBox
#End Region 
End Class
