<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTALVILIXIdent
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
	Public WithEvents TxtExclude As System.Windows.Forms.TextBox
	Public WithEvents TxtSecond As System.Windows.Forms.TextBox
	Public WithEvents TxtForThese As System.Windows.Forms.TextBox
    Public WithEvents OptIDAll As System.Windows.Forms.RadioButton
    Public WithEvents OptIDNone As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptSPAll As System.Windows.Forms.RadioButton
    Public WithEvents OptSPNone As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents TxtSpaces As System.Windows.Forms.TextBox
	Public WithEvents TxtIdents As System.Windows.Forms.TextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LblList As System.Windows.Forms.Label
	Public WithEvents LblIdent As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CmdOpt As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTALVILIXIdent))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.TxtExclude = New System.Windows.Forms.TextBox
        Me.TxtSecond = New System.Windows.Forms.TextBox
        Me.TxtForThese = New System.Windows.Forms.TextBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.OptIDAll = New System.Windows.Forms.RadioButton
        Me.OptIDNone = New System.Windows.Forms.RadioButton
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.OptSPAll = New System.Windows.Forms.RadioButton
        Me.OptSPNone = New System.Windows.Forms.RadioButton
        Me.TxtSpaces = New System.Windows.Forms.TextBox
        Me.TxtIdents = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblList = New System.Windows.Forms.Label
        Me.LblIdent = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.CmdOpt = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.TxtExclude)
        Me.Frame3.Controls.Add(Me.TxtSecond)
        Me.Frame3.Controls.Add(Me.TxtForThese)
        Me.Frame3.Controls.Add(Me.Frame5)
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.Controls.Add(Me.TxtSpaces)
        Me.Frame3.Controls.Add(Me.TxtIdents)
        Me.Frame3.Controls.Add(Me.Label5)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Controls.Add(Me.Label3)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.LblList)
        Me.Frame3.Controls.Add(Me.LblIdent)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(62, 18)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(482, 363)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Identifier Options"
        '
        'TxtExclude
        '
        Me.TxtExclude.AcceptsReturn = True
        Me.TxtExclude.BackColor = System.Drawing.SystemColors.Window
        Me.TxtExclude.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtExclude.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtExclude.Location = New System.Drawing.Point(183, 306)
        Me.TxtExclude.MaxLength = 0
        Me.TxtExclude.Name = "TxtExclude"
        Me.TxtExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtExclude.Size = New System.Drawing.Size(275, 22)
        Me.TxtExclude.TabIndex = 21
        '
        'TxtSecond
        '
        Me.TxtSecond.AcceptsReturn = True
        Me.TxtSecond.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSecond.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSecond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSecond.Location = New System.Drawing.Point(324, 178)
        Me.TxtSecond.MaxLength = 0
        Me.TxtSecond.Name = "TxtSecond"
        Me.TxtSecond.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSecond.Size = New System.Drawing.Size(134, 22)
        Me.TxtSecond.TabIndex = 2
        '
        'TxtForThese
        '
        Me.TxtForThese.AcceptsReturn = True
        Me.TxtForThese.BackColor = System.Drawing.SystemColors.Window
        Me.TxtForThese.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtForThese.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtForThese.Location = New System.Drawing.Point(183, 178)
        Me.TxtForThese.MaxLength = 0
        Me.TxtForThese.Name = "TxtForThese"
        Me.TxtForThese.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtForThese.Size = New System.Drawing.Size(125, 22)
        Me.TxtForThese.TabIndex = 1
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptIDAll)
        Me.Frame5.Controls.Add(Me.OptIDNone)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(24, 96)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(136, 45)
        Me.Frame5.TabIndex = 15
        Me.Frame5.TabStop = False
        '
        'OptIDAll
        '
        Me.OptIDAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptIDAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIDAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIDAll.Location = New System.Drawing.Point(18, 12)
        Me.OptIDAll.Name = "OptIDAll"
        Me.OptIDAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIDAll.Size = New System.Drawing.Size(46, 25)
        Me.OptIDAll.TabIndex = 17
        Me.OptIDAll.TabStop = True
        Me.OptIDAll.Text = "All"
        Me.OptIDAll.UseVisualStyleBackColor = False
        '
        'OptIDNone
        '
        Me.OptIDNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptIDNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIDNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIDNone.Location = New System.Drawing.Point(70, 12)
        Me.OptIDNone.Name = "OptIDNone"
        Me.OptIDNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIDNone.Size = New System.Drawing.Size(63, 25)
        Me.OptIDNone.TabIndex = 16
        Me.OptIDNone.TabStop = True
        Me.OptIDNone.Text = "None"
        Me.OptIDNone.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptSPAll)
        Me.Frame4.Controls.Add(Me.OptSPNone)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(21, 236)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(136, 45)
        Me.Frame4.TabIndex = 12
        Me.Frame4.TabStop = False
        '
        'OptSPAll
        '
        Me.OptSPAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPAll.Location = New System.Drawing.Point(18, 12)
        Me.OptSPAll.Name = "OptSPAll"
        Me.OptSPAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPAll.Size = New System.Drawing.Size(46, 25)
        Me.OptSPAll.TabIndex = 14
        Me.OptSPAll.TabStop = True
        Me.OptSPAll.Text = "All"
        Me.OptSPAll.UseVisualStyleBackColor = False
        '
        'OptSPNone
        '
        Me.OptSPNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptSPNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSPNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSPNone.Location = New System.Drawing.Point(70, 12)
        Me.OptSPNone.Name = "OptSPNone"
        Me.OptSPNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSPNone.Size = New System.Drawing.Size(63, 25)
        Me.OptSPNone.TabIndex = 13
        Me.OptSPNone.TabStop = True
        Me.OptSPNone.Text = "None"
        Me.OptSPNone.UseVisualStyleBackColor = False
        '
        'TxtSpaces
        '
        Me.TxtSpaces.AcceptsReturn = True
        Me.TxtSpaces.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSpaces.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSpaces.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSpaces.Location = New System.Drawing.Point(183, 252)
        Me.TxtSpaces.MaxLength = 0
        Me.TxtSpaces.Name = "TxtSpaces"
        Me.TxtSpaces.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSpaces.Size = New System.Drawing.Size(275, 22)
        Me.TxtSpaces.TabIndex = 3
        '
        'TxtIdents
        '
        Me.TxtIdents.AcceptsReturn = True
        Me.TxtIdents.BackColor = System.Drawing.SystemColors.Window
        Me.TxtIdents.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtIdents.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtIdents.Location = New System.Drawing.Point(183, 111)
        Me.TxtIdents.MaxLength = 0
        Me.TxtIdents.Name = "TxtIdents"
        Me.TxtIdents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtIdents.Size = New System.Drawing.Size(275, 22)
        Me.TxtIdents.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(53, 284)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(152, 19)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Identifiers to exclude"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(324, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(134, 19)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Print second level "
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(53, 151)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(116, 19)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "For these codes"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(53, 215)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(328, 19)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Print spaces between groups in the alphabet for"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(53, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(143, 19)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Identifiers to include"
        '
        'LblList
        '
        Me.LblList.BackColor = System.Drawing.SystemColors.Control
        Me.LblList.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList.Location = New System.Drawing.Point(133, 53)
        Me.LblList.Name = "LblList"
        Me.LblList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList.Size = New System.Drawing.Size(275, 19)
        Me.LblList.TabIndex = 9
        '
        'LblIdent
        '
        Me.LblIdent.BackColor = System.Drawing.SystemColors.Control
        Me.LblIdent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblIdent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblIdent.Location = New System.Drawing.Point(53, 27)
        Me.LblIdent.Name = "LblIdent"
        Me.LblIdent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblIdent.Size = New System.Drawing.Size(169, 19)
        Me.LblIdent.TabIndex = 8
        Me.LblIdent.Text = "Identifier list in Card File"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CmdOpt)
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(62, 387)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(482, 72)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        '
        'CmdOpt
        '
        Me.CmdOpt.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOpt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdOpt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOpt.Location = New System.Drawing.Point(193, 27)
        Me.CmdOpt.Name = "CmdOpt"
        Me.CmdOpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOpt.Size = New System.Drawing.Size(89, 28)
        Me.CmdOpt.TabIndex = 20
        Me.CmdOpt.Text = "Options"
        Me.CmdOpt.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(36, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(348, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 4
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FilterTALVILIXIdent
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(604, 495)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTALVILIXIdent"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Card List Options"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
