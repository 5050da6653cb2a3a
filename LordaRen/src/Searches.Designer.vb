<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Searches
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
	Public WithEvents MnuPrnSetup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuCompInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuMyobFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuPrefs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuReg As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuSetup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuContents As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents CmdSelect As System.Windows.Forms.Button
	Public WithEvents Notes As System.Windows.Forms.Button
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public CdlPrint As System.Windows.Forms.PrintDialog
	Public WithEvents LblUser As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents CmdExit As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Searches))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip
		Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuPrnSetup = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuSetup = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuCompInfo = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuMyobFile = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuPrefs = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuReg = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuContents = New System.Windows.Forms.ToolStripMenuItem
		Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.DGSearches = New System.Windows.Forms.DataGridView
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.CmdSelect = New System.Windows.Forms.Button
		Me.Notes = New System.Windows.Forms.Button
		Me.CdlPrint = New System.Windows.Forms.PrintDialog
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.LblUser = New System.Windows.Forms.Label
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.CmdExit = New System.Windows.Forms.Button
		Me.StatusBar1 = New System.Windows.Forms.StatusBar
		Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.MainMenu1.SuspendLayout()
		Me.Frame4.SuspendLayout()
		CType(Me.DGSearches, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame5.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame3.SuspendLayout()
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'MainMenu1
		'
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuSetup, Me.MnuHelp})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Size = New System.Drawing.Size(770, 27)
		Me.MainMenu1.TabIndex = 6
		'
		'MnuFile
		'
		Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPrnSetup, Me.MnuExit})
		Me.MnuFile.Name = "MnuFile"
		Me.MnuFile.Size = New System.Drawing.Size(41, 23)
		Me.MnuFile.Text = "File"
		'
		'MnuPrnSetup
		'
		Me.MnuPrnSetup.Name = "MnuPrnSetup"
		Me.MnuPrnSetup.Size = New System.Drawing.Size(146, 24)
		Me.MnuPrnSetup.Text = "Print Setup"
		'
		'MnuExit
		'
		Me.MnuExit.Name = "MnuExit"
		Me.MnuExit.Size = New System.Drawing.Size(146, 24)
		Me.MnuExit.Text = "Exit"
		'
		'MnuSetup
		'
		Me.MnuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCompInfo, Me.MnuMyobFile, Me.MnuPrefs, Me.MnuReg})
		Me.MnuSetup.Name = "MnuSetup"
		Me.MnuSetup.Size = New System.Drawing.Size(56, 23)
		Me.MnuSetup.Text = "Setup"
		'
		'MnuCompInfo
		'
		Me.MnuCompInfo.Name = "MnuCompInfo"
		Me.MnuCompInfo.Size = New System.Drawing.Size(213, 24)
		Me.MnuCompInfo.Text = "Company Information"
		'
		'MnuMyobFile
		'
		Me.MnuMyobFile.Enabled = False
		Me.MnuMyobFile.Name = "MnuMyobFile"
		Me.MnuMyobFile.Size = New System.Drawing.Size(213, 24)
		Me.MnuMyobFile.Text = "MYOB Data File"
		'
		'MnuPrefs
		'
		Me.MnuPrefs.Name = "MnuPrefs"
		Me.MnuPrefs.Size = New System.Drawing.Size(213, 24)
		Me.MnuPrefs.Text = "Preferences"
		'
		'MnuReg
		'
		Me.MnuReg.Enabled = False
		Me.MnuReg.Name = "MnuReg"
		Me.MnuReg.Size = New System.Drawing.Size(213, 24)
		Me.MnuReg.Text = "Registration"
		'
		'MnuHelp
		'
		Me.MnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuContents, Me.MnuAbout})
		Me.MnuHelp.Name = "MnuHelp"
		Me.MnuHelp.Size = New System.Drawing.Size(49, 23)
		Me.MnuHelp.Text = "Help"
		'
		'MnuContents
		'
		Me.MnuContents.Name = "MnuContents"
		Me.MnuContents.Size = New System.Drawing.Size(134, 24)
		Me.MnuContents.Text = "Contents"
		'
		'MnuAbout
		'
		Me.MnuAbout.Name = "MnuAbout"
		Me.MnuAbout.Size = New System.Drawing.Size(134, 24)
		Me.MnuAbout.Text = "About"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.DGSearches)
		Me.Frame4.Controls.Add(Me.Frame5)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(53, 106)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(645, 222)
		Me.Frame4.TabIndex = 5
		Me.Frame4.TabStop = False
		'
		'DGSearches
		'
		Me.DGSearches.AllowUserToAddRows = False
		Me.DGSearches.AllowUserToDeleteRows = False
		Me.DGSearches.AllowUserToResizeColumns = False
		Me.DGSearches.AllowUserToResizeRows = False
		Me.DGSearches.BackgroundColor = System.Drawing.SystemColors.ControlLight
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DGSearches.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.DGSearches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DGSearches.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.MenuBar
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.DGSearches.DefaultCellStyle = DataGridViewCellStyle2
		Me.DGSearches.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DGSearches.Location = New System.Drawing.Point(162, 30)
		Me.DGSearches.Name = "DGSearches"
		Me.DGSearches.ReadOnly = True
		Me.DGSearches.RowHeadersVisible = False
		Me.DGSearches.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightCyan
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
		Me.DGSearches.RowsDefaultCellStyle = DataGridViewCellStyle3
		Me.DGSearches.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.DGSearches.Size = New System.Drawing.Size(320, 163)
		Me.DGSearches.TabIndex = 31
		'
		'Column1
		'
		DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
		DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Gainsboro
		DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
		Me.Column1.DefaultCellStyle = DataGridViewCellStyle4
		Me.Column1.HeaderText = "Search Options"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
		Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
		Me.Column1.Width = 320
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.CmdSelect)
		Me.Frame5.Controls.Add(Me.Notes)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(513, 20)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(105, 185)
		Me.Frame5.TabIndex = 6
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Options"
		'
		'CmdSelect
		'
		Me.CmdSelect.BackColor = System.Drawing.SystemColors.Control
		Me.CmdSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdSelect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdSelect.Location = New System.Drawing.Point(15, 80)
		Me.CmdSelect.Name = "CmdSelect"
		Me.CmdSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdSelect.Size = New System.Drawing.Size(77, 28)
		Me.CmdSelect.TabIndex = 8
		Me.CmdSelect.Text = "Select"
		Me.CmdSelect.UseVisualStyleBackColor = False
		'
		'Notes
		'
		Me.Notes.BackColor = System.Drawing.SystemColors.Control
		Me.Notes.Cursor = System.Windows.Forms.Cursors.Default
		Me.Notes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Notes.Location = New System.Drawing.Point(15, 133)
		Me.Notes.Name = "Notes"
		Me.Notes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Notes.Size = New System.Drawing.Size(77, 28)
		Me.Notes.TabIndex = 7
		Me.Notes.Text = "Notes"
		Me.Notes.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.LblUser)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 35)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(645, 55)
		Me.Frame2.TabIndex = 2
		Me.Frame2.TabStop = False
		'
		'LblUser
		'
		Me.LblUser.BackColor = System.Drawing.SystemColors.Control
		Me.LblUser.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.22642!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.LblUser.Location = New System.Drawing.Point(18, 15)
		Me.LblUser.Name = "LblUser"
		Me.LblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblUser.Size = New System.Drawing.Size(604, 28)
		Me.LblUser.TabIndex = 4
		Me.LblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.CmdExit)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(53, 344)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(645, 90)
		Me.Frame3.TabIndex = 0
		Me.Frame3.TabStop = False
		'
		'CmdExit
		'
		Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdExit.Location = New System.Drawing.Point(274, 27)
		Me.CmdExit.Name = "CmdExit"
		Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdExit.Size = New System.Drawing.Size(99, 37)
		Me.CmdExit.TabIndex = 1
		Me.CmdExit.Text = "Close"
		Me.CmdExit.UseVisualStyleBackColor = False
		'
		'StatusBar1
		'
		Me.StatusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusBar1.Location = New System.Drawing.Point(0, 486)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4})
		Me.StatusBar1.ShowPanels = True
		Me.StatusBar1.Size = New System.Drawing.Size(770, 22)
		Me.StatusBar1.SizingGrip = False
		Me.StatusBar1.TabIndex = 35
		Me.StatusBar1.Text = "StatusBar1"
		'
		'StatusBarPanel1
		'
		Me.StatusBarPanel1.Name = "StatusBarPanel1"
		Me.StatusBarPanel1.Text = "Sidekick Reports"
		Me.StatusBarPanel1.Width = 250
		'
		'StatusBarPanel2
		'
		Me.StatusBarPanel2.Name = "StatusBarPanel2"
		Me.StatusBarPanel2.Text = "Press F1 for Help"
		Me.StatusBarPanel2.Width = 300
		'
		'StatusBarPanel3
		'
		Me.StatusBarPanel3.Name = "StatusBarPanel3"
		Me.StatusBarPanel3.Text = "Date"
		Me.StatusBarPanel3.Width = 120
		'
		'StatusBarPanel4
		'
		Me.StatusBarPanel4.Name = "StatusBarPanel4"
		Me.StatusBarPanel4.Text = "Time"
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		Me.Timer1.Interval = 1000
		'
		'Searches
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CmdExit
		Me.ClientSize = New System.Drawing.Size(770, 508)
		Me.ControlBox = False
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(10, 54)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Searches"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "SideKick Searches"
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		CType(Me.DGSearches, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame5.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents DGSearches As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region
End Class
