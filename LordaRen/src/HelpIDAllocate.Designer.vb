<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpIDAllocate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents MnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents File As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuCompany As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuMyobFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuPrefs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuReg As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Setup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Help As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public CDLOpen As System.Windows.Forms.OpenFileDialog
    Public CDLSave As System.Windows.Forms.SaveFileDialog
    Public CDLFont As System.Windows.Forms.FontDialog
    Public CDLColor As System.Windows.Forms.ColorDialog
    Public CDLPrint As System.Windows.Forms.PrintDialog
    Public WithEvents Sample As System.Windows.Forms.Button
    Public WithEvents CmdHelp As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents FrmHdg As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents ChkFile3 As System.Windows.Forms.CheckBox
    Public WithEvents ChkFile2 As System.Windows.Forms.CheckBox
    Public WithEvents CmdFile3 As System.Windows.Forms.Button
    Public WithEvents CmdFile2 As System.Windows.Forms.Button
    Public WithEvents CmdFile1 As System.Windows.Forms.Button
    Public WithEvents CmdRpt As System.Windows.Forms.Button
    Public WithEvents LblFile4 As System.Windows.Forms.Label
    Public WithEvents LblFile3 As System.Windows.Forms.Label
    Public WithEvents LblFile2 As System.Windows.Forms.Label
    Public WithEvents LblFile1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.File = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Setup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCompany = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMyobFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrefs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.CDLOpen = New System.Windows.Forms.OpenFileDialog()
        Me.CDLSave = New System.Windows.Forms.SaveFileDialog()
        Me.CDLFont = New System.Windows.Forms.FontDialog()
        Me.CDLColor = New System.Windows.Forms.ColorDialog()
        Me.CDLPrint = New System.Windows.Forms.PrintDialog()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Sample = New System.Windows.Forms.Button()
        Me.CmdHelp = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.FrmHdg = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkFile3 = New System.Windows.Forms.CheckBox()
        Me.ChkFile2 = New System.Windows.Forms.CheckBox()
        Me.CmdFile3 = New System.Windows.Forms.Button()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.CmdFile1 = New System.Windows.Forms.Button()
        Me.CmdRpt = New System.Windows.Forms.Button()
        Me.LblFile4 = New System.Windows.Forms.Label()
        Me.LblFile3 = New System.Windows.Forms.Label()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.LblFile1 = New System.Windows.Forms.Label()
        Me.MainMenu1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File, Me.Setup, Me.Help})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(693, 24)
        Me.MainMenu1.TabIndex = 5
        '
        'File
        '
        Me.File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuExit})
        Me.File.Name = "File"
        Me.File.Size = New System.Drawing.Size(37, 20)
        Me.File.Text = "File"
        '
        'MnuExit
        '
        Me.MnuExit.Name = "MnuExit"
        Me.MnuExit.Size = New System.Drawing.Size(93, 22)
        Me.MnuExit.Text = "Exit"
        '
        'Setup
        '
        Me.Setup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCompany, Me.MnuMyobFile, Me.MnuPrefs, Me.MnuReg})
        Me.Setup.Name = "Setup"
        Me.Setup.Size = New System.Drawing.Size(49, 20)
        Me.Setup.Text = "Setup"
        '
        'MnuCompany
        '
        Me.MnuCompany.Name = "MnuCompany"
        Me.MnuCompany.Size = New System.Drawing.Size(192, 22)
        Me.MnuCompany.Text = "Company Information"
        '
        'MnuMyobFile
        '
        Me.MnuMyobFile.Enabled = False
        Me.MnuMyobFile.Name = "MnuMyobFile"
        Me.MnuMyobFile.Size = New System.Drawing.Size(192, 22)
        Me.MnuMyobFile.Text = "MYOB Data File"
        '
        'MnuPrefs
        '
        Me.MnuPrefs.Name = "MnuPrefs"
        Me.MnuPrefs.Size = New System.Drawing.Size(192, 22)
        Me.MnuPrefs.Text = "Preferences"
        '
        'MnuReg
        '
        Me.MnuReg.Enabled = False
        Me.MnuReg.Name = "MnuReg"
        Me.MnuReg.Size = New System.Drawing.Size(192, 22)
        Me.MnuReg.Text = "Registration"
        '
        'Help
        '
        Me.Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuContents, Me.MnuAbout})
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(44, 20)
        Me.Help.Text = "Help"
        '
        'MnuContents
        '
        Me.MnuContents.Name = "MnuContents"
        Me.MnuContents.Size = New System.Drawing.Size(153, 22)
        Me.MnuContents.Text = "Contents"
        '
        'MnuAbout
        '
        Me.MnuAbout.Name = "MnuAbout"
        Me.MnuAbout.Size = New System.Drawing.Size(153, 22)
        Me.MnuAbout.Text = "About Sidekick"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.Sample)
        Me.Frame5.Controls.Add(Me.CmdHelp)
        Me.Frame5.Controls.Add(Me.Exit_Renamed)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(53, 344)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(593, 90)
        Me.Frame5.TabIndex = 4
        Me.Frame5.TabStop = False
        '
        'Sample
        '
        Me.Sample.BackColor = System.Drawing.SystemColors.Control
        Me.Sample.Cursor = System.Windows.Forms.Cursors.Default
        Me.Sample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sample.Location = New System.Drawing.Point(451, 27)
        Me.Sample.Name = "Sample"
        Me.Sample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Sample.Size = New System.Drawing.Size(72, 37)
        Me.Sample.TabIndex = 15
        Me.Sample.Text = "Sample"
        Me.Sample.UseVisualStyleBackColor = False
        '
        'CmdHelp
        '
        Me.CmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdHelp.Location = New System.Drawing.Point(53, 27)
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHelp.Size = New System.Drawing.Size(72, 37)
        Me.CmdHelp.TabIndex = 14
        Me.CmdHelp.Text = "Help"
        Me.CmdHelp.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(248, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(98, 37)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "Close"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.FrmHdg)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(53, 35)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(593, 55)
        Me.Frame4.TabIndex = 2
        Me.Frame4.TabStop = False
        '
        'FrmHdg
        '
        Me.FrmHdg.BackColor = System.Drawing.SystemColors.Control
        Me.FrmHdg.Cursor = System.Windows.Forms.Cursors.Default
        Me.FrmHdg.Font = New System.Drawing.Font("Arial", 12.23!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmHdg.ForeColor = System.Drawing.Color.Blue
        Me.FrmHdg.Location = New System.Drawing.Point(98, 18)
        Me.FrmHdg.Name = "FrmHdg"
        Me.FrmHdg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmHdg.Size = New System.Drawing.Size(452, 24)
        Me.FrmHdg.TabIndex = 3
        Me.FrmHdg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ChkFile3)
        Me.Frame1.Controls.Add(Me.ChkFile2)
        Me.Frame1.Controls.Add(Me.CmdFile3)
        Me.Frame1.Controls.Add(Me.CmdFile2)
        Me.Frame1.Controls.Add(Me.CmdFile1)
        Me.Frame1.Controls.Add(Me.CmdRpt)
        Me.Frame1.Controls.Add(Me.LblFile4)
        Me.Frame1.Controls.Add(Me.LblFile3)
        Me.Frame1.Controls.Add(Me.LblFile2)
        Me.Frame1.Controls.Add(Me.LblFile1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 106)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(593, 222)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'ChkFile3
        '
        Me.ChkFile3.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFile3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkFile3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFile3.Location = New System.Drawing.Point(45, 142)
        Me.ChkFile3.Name = "ChkFile3"
        Me.ChkFile3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkFile3.Size = New System.Drawing.Size(90, 28)
        Me.ChkFile3.TabIndex = 16
        Me.ChkFile3.Text = "Required"
        Me.ChkFile3.UseVisualStyleBackColor = False
        Me.ChkFile3.Visible = False
        '
        'ChkFile2
        '
        Me.ChkFile2.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFile2.Location = New System.Drawing.Point(45, 106)
        Me.ChkFile2.Name = "ChkFile2"
        Me.ChkFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkFile2.Size = New System.Drawing.Size(90, 28)
        Me.ChkFile2.TabIndex = 13
        Me.ChkFile2.Text = "Required"
        Me.ChkFile2.UseVisualStyleBackColor = False
        Me.ChkFile2.Visible = False
        '
        'CmdFile3
        '
        Me.CmdFile3.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile3.Location = New System.Drawing.Point(195, 151)
        Me.CmdFile3.Name = "CmdFile3"
        Me.CmdFile3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile3.Size = New System.Drawing.Size(98, 30)
        Me.CmdFile3.TabIndex = 11
        Me.CmdFile3.Text = "File 3"
        Me.CmdFile3.UseVisualStyleBackColor = False
        Me.CmdFile3.Visible = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(195, 115)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(98, 30)
        Me.CmdFile2.TabIndex = 9
        Me.CmdFile2.Text = "File 2"
        Me.CmdFile2.UseVisualStyleBackColor = False
        Me.CmdFile2.Visible = False
        '
        'CmdFile1
        '
        Me.CmdFile1.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile1.Location = New System.Drawing.Point(195, 80)
        Me.CmdFile1.Name = "CmdFile1"
        Me.CmdFile1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile1.Size = New System.Drawing.Size(98, 30)
        Me.CmdFile1.TabIndex = 7
        Me.CmdFile1.Text = "Report File"
        Me.CmdFile1.UseVisualStyleBackColor = False
        '
        'CmdRpt
        '
        Me.CmdRpt.BackColor = System.Drawing.SystemColors.Control
        Me.CmdRpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdRpt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdRpt.Location = New System.Drawing.Point(178, 36)
        Me.CmdRpt.Name = "CmdRpt"
        Me.CmdRpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdRpt.Size = New System.Drawing.Size(284, 30)
        Me.CmdRpt.TabIndex = 6
        Me.CmdRpt.UseVisualStyleBackColor = False
        '
        'LblFile4
        '
        Me.LblFile4.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile4.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile4.ForeColor = System.Drawing.Color.Blue
        Me.LblFile4.Location = New System.Drawing.Point(318, 192)
        Me.LblFile4.Name = "LblFile4"
        Me.LblFile4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile4.Size = New System.Drawing.Size(267, 19)
        Me.LblFile4.TabIndex = 17
        Me.LblFile4.Visible = False
        '
        'LblFile3
        '
        Me.LblFile3.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile3.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile3.ForeColor = System.Drawing.Color.Blue
        Me.LblFile3.Location = New System.Drawing.Point(318, 155)
        Me.LblFile3.Name = "LblFile3"
        Me.LblFile3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile3.Size = New System.Drawing.Size(267, 19)
        Me.LblFile3.TabIndex = 12
        Me.LblFile3.Visible = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(318, 118)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(267, 19)
        Me.LblFile2.TabIndex = 10
        Me.LblFile2.Visible = False
        '
        'LblFile1
        '
        Me.LblFile1.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile1.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile1.ForeColor = System.Drawing.Color.Blue
        Me.LblFile1.Location = New System.Drawing.Point(318, 87)
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile1.Size = New System.Drawing.Size(267, 19)
        Me.LblFile1.TabIndex = 8
        '
        'HelpIDAllocate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Exit_Renamed
        Me.ClientSize = New System.Drawing.Size(693, 462)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Location = New System.Drawing.Point(15, 59)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HelpIDAllocate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Sidekick Reports"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
