<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCons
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
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents ChkExcludeIC As System.Windows.Forms.CheckBox
    Public WithEvents ChkGroupRight As System.Windows.Forms.CheckBox
    Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
    Public WithEvents ChkWhole As System.Windows.Forms.CheckBox
    Public WithEvents ChkAcNbr As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterCons))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkExcludeST = New System.Windows.Forms.CheckBox()
        Me.ChkTwoCols = New System.Windows.Forms.CheckBox()
        Me.ChkColumns = New System.Windows.Forms.CheckBox()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtGroup = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkExcludeIC = New System.Windows.Forms.CheckBox()
        Me.ChkGroupRight = New System.Windows.Forms.CheckBox()
        Me.CmbLevel = New System.Windows.Forms.ComboBox()
        Me.ChkWhole = New System.Windows.Forms.CheckBox()
        Me.ChkAcNbr = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(44, 513)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(549, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(389, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ChkExcludeST)
        Me.Frame1.Controls.Add(Me.ChkTwoCols)
        Me.Frame1.Controls.Add(Me.ChkColumns)
        Me.Frame1.Controls.Add(Me.TxtName)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.TxtGroup)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.TxtTitle)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.ChkExcludeIC)
        Me.Frame1.Controls.Add(Me.ChkGroupRight)
        Me.Frame1.Controls.Add(Me.CmbLevel)
        Me.Frame1.Controls.Add(Me.ChkWhole)
        Me.Frame1.Controls.Add(Me.ChkAcNbr)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(44, 30)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(549, 463)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkExcludeST
        '
        Me.ChkExcludeST.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExcludeST.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExcludeST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExcludeST.Location = New System.Drawing.Point(203, 303)
        Me.ChkExcludeST.Name = "ChkExcludeST"
        Me.ChkExcludeST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExcludeST.Size = New System.Drawing.Size(193, 29)
        Me.ChkExcludeST.TabIndex = 29
        Me.ChkExcludeST.Text = "Exclude Sub-Totals "
        Me.ChkExcludeST.UseVisualStyleBackColor = False
        '
        'ChkTwoCols
        '
        Me.ChkTwoCols.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTwoCols.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTwoCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTwoCols.Location = New System.Drawing.Point(203, 268)
        Me.ChkTwoCols.Name = "ChkTwoCols"
        Me.ChkTwoCols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTwoCols.Size = New System.Drawing.Size(258, 30)
        Me.ChkTwoCols.TabIndex = 28
        Me.ChkTwoCols.Text = "Show Two Columns for Trial Balance"
        Me.ChkTwoCols.UseVisualStyleBackColor = False
        '
        'ChkColumns
        '
        Me.ChkColumns.BackColor = System.Drawing.SystemColors.Control
        Me.ChkColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkColumns.Location = New System.Drawing.Point(203, 202)
        Me.ChkColumns.Name = "ChkColumns"
        Me.ChkColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkColumns.Size = New System.Drawing.Size(222, 19)
        Me.ChkColumns.TabIndex = 27
        Me.ChkColumns.Text = "Show a Column for each Company"
        Me.ChkColumns.UseVisualStyleBackColor = False
        '
        'TxtName
        '
        Me.TxtName.AcceptsReturn = True
        Me.TxtName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtName.Location = New System.Drawing.Point(203, 83)
        Me.TxtName.MaxLength = 0
        Me.TxtName.Name = "TxtName"
        Me.TxtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtName.Size = New System.Drawing.Size(312, 21)
        Me.TxtName.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(70, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(111, 28)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Holding Company"
        '
        'TxtGroup
        '
        Me.TxtGroup.AcceptsReturn = True
        Me.TxtGroup.BackColor = System.Drawing.SystemColors.Window
        Me.TxtGroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtGroup.Location = New System.Drawing.Point(419, 37)
        Me.TxtGroup.MaxLength = 0
        Me.TxtGroup.Name = "TxtGroup"
        Me.TxtGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtGroup.Size = New System.Drawing.Size(96, 21)
        Me.TxtGroup.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(317, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(79, 28)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Group Name"
        '
        'TxtTitle
        '
        Me.TxtTitle.AcceptsReturn = True
        Me.TxtTitle.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTitle.Location = New System.Drawing.Point(203, 125)
        Me.TxtTitle.MaxLength = 0
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTitle.Size = New System.Drawing.Size(312, 21)
        Me.TxtTitle.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(70, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(95, 28)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Report Title"
        '
        'ChkExcludeIC
        '
        Me.ChkExcludeIC.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExcludeIC.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExcludeIC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExcludeIC.Location = New System.Drawing.Point(203, 338)
        Me.ChkExcludeIC.Name = "ChkExcludeIC"
        Me.ChkExcludeIC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExcludeIC.Size = New System.Drawing.Size(275, 29)
        Me.ChkExcludeIC.TabIndex = 19
        Me.ChkExcludeIC.Text = "Exclude InterCompany accounts"
        Me.ChkExcludeIC.UseVisualStyleBackColor = False
        '
        'ChkGroupRight
        '
        Me.ChkGroupRight.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGroupRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGroupRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGroupRight.Location = New System.Drawing.Point(203, 232)
        Me.ChkGroupRight.Name = "ChkGroupRight"
        Me.ChkGroupRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGroupRight.Size = New System.Drawing.Size(258, 30)
        Me.ChkGroupRight.TabIndex = 18
        Me.ChkGroupRight.Text = "Show Group column on the right"
        Me.ChkGroupRight.UseVisualStyleBackColor = False
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(203, 417)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 16
        '
        'ChkWhole
        '
        Me.ChkWhole.BackColor = System.Drawing.SystemColors.Control
        Me.ChkWhole.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkWhole.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkWhole.Location = New System.Drawing.Point(203, 167)
        Me.ChkWhole.Name = "ChkWhole"
        Me.ChkWhole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkWhole.Size = New System.Drawing.Size(222, 19)
        Me.ChkWhole.TabIndex = 12
        Me.ChkWhole.Text = "Round to whole dollars"
        Me.ChkWhole.UseVisualStyleBackColor = False
        '
        'ChkAcNbr
        '
        Me.ChkAcNbr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAcNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAcNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAcNbr.Location = New System.Drawing.Point(203, 373)
        Me.ChkAcNbr.Name = "ChkAcNbr"
        Me.ChkAcNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAcNbr.Size = New System.Drawing.Size(222, 30)
        Me.ChkAcNbr.TabIndex = 4
        Me.ChkAcNbr.Text = "Print Account numbers"
        Me.ChkAcNbr.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(70, 418)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 19)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Report Level"
        '
        'FilterCons
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(639, 605)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCons"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents TxtTitle As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents TxtGroup As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents TxtName As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents ChkColumns As System.Windows.Forms.CheckBox
	Public WithEvents ChkTwoCols As System.Windows.Forms.CheckBox
	Public WithEvents ChkExcludeST As System.Windows.Forms.CheckBox
#End Region
End Class
