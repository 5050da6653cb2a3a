<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterJBCOL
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
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents SrtJBName As System.Windows.Forms.RadioButton
	Public WithEvents SrtJBNbr As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrmRptLevel = New System.Windows.Forms.GroupBox()
        Me.CmbLevel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkPercent = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtJBName = New System.Windows.Forms.RadioButton()
        Me.SrtJBNbr = New System.Windows.Forms.RadioButton()
        Me.FrmRptLevel.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmRptLevel
        '
        Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmRptLevel.Controls.Add(Me.CmbLevel)
        Me.FrmRptLevel.Controls.Add(Me.Label2)
        Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmRptLevel.Location = New System.Drawing.Point(53, 265)
        Me.FrmRptLevel.Name = "FrmRptLevel"
        Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmRptLevel.Size = New System.Drawing.Size(399, 90)
        Me.FrmRptLevel.TabIndex = 8
        Me.FrmRptLevel.TabStop = False
        Me.FrmRptLevel.Text = "Report Level"
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(168, 36)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 24)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(62, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Report Level"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkPercent)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(53, 142)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(399, 108)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Print Options"
        '
        'ChkPercent
        '
        Me.ChkPercent.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPercent.Location = New System.Drawing.Point(142, 27)
        Me.ChkPercent.Name = "ChkPercent"
        Me.ChkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPercent.Size = New System.Drawing.Size(214, 28)
        Me.ChkPercent.TabIndex = 18
        Me.ChkPercent.Text = "Include Percentage columns"
        Me.ChkPercent.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 371)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(399, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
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
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(274, 27)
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
        Me.Frame1.Controls.Add(Me.SrtJBName)
        Me.Frame1.Controls.Add(Me.SrtJBNbr)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(399, 108)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtJBName
        '
        Me.SrtJBName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJBName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJBName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJBName.Location = New System.Drawing.Point(142, 62)
        Me.SrtJBName.Name = "SrtJBName"
        Me.SrtJBName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJBName.Size = New System.Drawing.Size(152, 28)
        Me.SrtJBName.TabIndex = 5
        Me.SrtJBName.TabStop = True
        Me.SrtJBName.Text = "Sort by Job Name"
        Me.SrtJBName.UseVisualStyleBackColor = False
        '
        'SrtJBNbr
        '
        Me.SrtJBNbr.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJBNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJBNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJBNbr.Location = New System.Drawing.Point(142, 27)
        Me.SrtJBNbr.Name = "SrtJBNbr"
        Me.SrtJBNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJBNbr.Size = New System.Drawing.Size(196, 28)
        Me.SrtJBNbr.TabIndex = 4
        Me.SrtJBNbr.TabStop = True
        Me.SrtJBNbr.Text = "Sort by Job Number"
        Me.SrtJBNbr.UseVisualStyleBackColor = False
        '
        'FilterJBCOL
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(506, 475)
        Me.ControlBox = False
        Me.Controls.Add(Me.FrmRptLevel)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBCOL"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.FrmRptLevel.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkPercent As System.Windows.Forms.CheckBox
#End Region 
End Class
