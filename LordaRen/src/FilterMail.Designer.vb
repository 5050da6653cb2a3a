<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterMail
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
	Public WithEvents LblList As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterMail))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.OptExcel = New System.Windows.Forms.RadioButton
		Me.OptComma = New System.Windows.Forms.RadioButton
		Me.OptTab = New System.Windows.Forms.RadioButton
		Me.LblList = New System.Windows.Forms.Label
		Me.FrmGroups = New System.Windows.Forms.GroupBox
		Me.CmbList1 = New System.Windows.Forms.ComboBox
		Me.CmbList2 = New System.Windows.Forms.ComboBox
		Me.CmbList3 = New System.Windows.Forms.ComboBox
		Me.Frame7 = New System.Windows.Forms.GroupBox
		Me.Opt3 = New System.Windows.Forms.RadioButton
		Me.Opt2 = New System.Windows.Forms.RadioButton
		Me.Opt1 = New System.Windows.Forms.RadioButton
		Me.OptNone = New System.Windows.Forms.RadioButton
		Me.LblList3 = New System.Windows.Forms.Label
		Me.LblList2 = New System.Windows.Forms.Label
		Me.LblList1 = New System.Windows.Forms.Label
		Me.Frame2.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.FrmGroups.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(66, 385)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(517, 72)
		Me.Frame2.TabIndex = 7
		Me.Frame2.TabStop = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(53, 27)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(89, 28)
		Me.Command1.TabIndex = 9
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(345, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 8
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.OptExcel)
		Me.Frame3.Controls.Add(Me.OptComma)
		Me.Frame3.Controls.Add(Me.OptTab)
		Me.Frame3.Controls.Add(Me.LblList)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(66, 12)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(517, 98)
		Me.Frame3.TabIndex = 0
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "File format"
		'
		'OptExcel
		'
		Me.OptExcel.BackColor = System.Drawing.SystemColors.Control
		Me.OptExcel.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptExcel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptExcel.Location = New System.Drawing.Point(63, 36)
		Me.OptExcel.Name = "OptExcel"
		Me.OptExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptExcel.Size = New System.Drawing.Size(89, 28)
		Me.OptExcel.TabIndex = 13
		Me.OptExcel.TabStop = True
		Me.OptExcel.Text = "Excel"
		Me.OptExcel.UseVisualStyleBackColor = False
		'
		'OptComma
		'
		Me.OptComma.BackColor = System.Drawing.SystemColors.Control
		Me.OptComma.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptComma.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptComma.Location = New System.Drawing.Point(331, 36)
		Me.OptComma.Name = "OptComma"
		Me.OptComma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptComma.Size = New System.Drawing.Size(142, 28)
		Me.OptComma.TabIndex = 12
		Me.OptComma.TabStop = True
		Me.OptComma.Text = "Comma delimited"
		Me.OptComma.UseVisualStyleBackColor = False
		'
		'OptTab
		'
		Me.OptTab.BackColor = System.Drawing.SystemColors.Control
		Me.OptTab.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptTab.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptTab.Location = New System.Drawing.Point(186, 36)
		Me.OptTab.Name = "OptTab"
		Me.OptTab.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptTab.Size = New System.Drawing.Size(139, 28)
		Me.OptTab.TabIndex = 11
		Me.OptTab.TabStop = True
		Me.OptTab.Text = "Tab Delimited"
		Me.OptTab.UseVisualStyleBackColor = False
		'
		'LblList
		'
		Me.LblList.BackColor = System.Drawing.SystemColors.Control
		Me.LblList.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList.ForeColor = System.Drawing.Color.Blue
		Me.LblList.Location = New System.Drawing.Point(204, 36)
		Me.LblList.Name = "LblList"
		Me.LblList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList.Size = New System.Drawing.Size(214, 19)
		Me.LblList.TabIndex = 3
		'
		'FrmGroups
		'
		Me.FrmGroups.BackColor = System.Drawing.SystemColors.Control
		Me.FrmGroups.Controls.Add(Me.CmbList1)
		Me.FrmGroups.Controls.Add(Me.CmbList2)
		Me.FrmGroups.Controls.Add(Me.CmbList3)
		Me.FrmGroups.Controls.Add(Me.Frame7)
		Me.FrmGroups.Controls.Add(Me.LblList3)
		Me.FrmGroups.Controls.Add(Me.LblList2)
		Me.FrmGroups.Controls.Add(Me.LblList1)
		Me.FrmGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrmGroups.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrmGroups.Location = New System.Drawing.Point(66, 134)
		Me.FrmGroups.Name = "FrmGroups"
		Me.FrmGroups.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrmGroups.Size = New System.Drawing.Size(517, 223)
		Me.FrmGroups.TabIndex = 18
		Me.FrmGroups.TabStop = False
		Me.FrmGroups.Text = "Customer Filters"
		'
		'CmbList1
		'
		Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList1.Location = New System.Drawing.Point(245, 53)
		Me.CmbList1.Name = "CmbList1"
		Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList1.Size = New System.Drawing.Size(199, 24)
		Me.CmbList1.Sorted = True
		Me.CmbList1.TabIndex = 25
		'
		'CmbList2
		'
		Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList2.Location = New System.Drawing.Point(245, 89)
		Me.CmbList2.Name = "CmbList2"
		Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList2.Size = New System.Drawing.Size(199, 24)
		Me.CmbList2.Sorted = True
		Me.CmbList2.TabIndex = 24
		'
		'CmbList3
		'
		Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
		Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbList3.Location = New System.Drawing.Point(245, 124)
		Me.CmbList3.Name = "CmbList3"
		Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbList3.Size = New System.Drawing.Size(199, 24)
		Me.CmbList3.Sorted = True
		Me.CmbList3.TabIndex = 23
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.Opt3)
		Me.Frame7.Controls.Add(Me.Opt2)
		Me.Frame7.Controls.Add(Me.Opt1)
		Me.Frame7.Controls.Add(Me.OptNone)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(159, 27)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(65, 169)
		Me.Frame7.TabIndex = 18
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Select"
		'
		'Opt3
		'
		Me.Opt3.BackColor = System.Drawing.SystemColors.Control
		Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt3.Location = New System.Drawing.Point(23, 98)
		Me.Opt3.Name = "Opt3"
		Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt3.Size = New System.Drawing.Size(19, 28)
		Me.Opt3.TabIndex = 22
		Me.Opt3.TabStop = True
		Me.Opt3.UseVisualStyleBackColor = False
		'
		'Opt2
		'
		Me.Opt2.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2.Location = New System.Drawing.Point(23, 62)
		Me.Opt2.Name = "Opt2"
		Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2.Size = New System.Drawing.Size(19, 28)
		Me.Opt2.TabIndex = 21
		Me.Opt2.TabStop = True
		Me.Opt2.UseVisualStyleBackColor = False
		'
		'Opt1
		'
		Me.Opt1.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1.Location = New System.Drawing.Point(23, 24)
		Me.Opt1.Name = "Opt1"
		Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1.Size = New System.Drawing.Size(19, 28)
		Me.Opt1.TabIndex = 20
		Me.Opt1.TabStop = True
		Me.Opt1.UseVisualStyleBackColor = False
		'
		'OptNone
		'
		Me.OptNone.BackColor = System.Drawing.SystemColors.Control
		Me.OptNone.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptNone.Location = New System.Drawing.Point(23, 133)
		Me.OptNone.Name = "OptNone"
		Me.OptNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptNone.Size = New System.Drawing.Size(19, 28)
		Me.OptNone.TabIndex = 19
		Me.OptNone.TabStop = True
		Me.OptNone.UseVisualStyleBackColor = False
		'
		'LblList3
		'
		Me.LblList3.BackColor = System.Drawing.SystemColors.Control
		Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList3.Location = New System.Drawing.Point(18, 129)
		Me.LblList3.Name = "LblList3"
		Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList3.Size = New System.Drawing.Size(134, 19)
		Me.LblList3.TabIndex = 28
		Me.LblList3.Text = "3"
		'
		'LblList2
		'
		Me.LblList2.BackColor = System.Drawing.SystemColors.Control
		Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList2.Location = New System.Drawing.Point(18, 92)
		Me.LblList2.Name = "LblList2"
		Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList2.Size = New System.Drawing.Size(134, 19)
		Me.LblList2.TabIndex = 27
		Me.LblList2.Text = "2"
		'
		'LblList1
		'
		Me.LblList1.BackColor = System.Drawing.SystemColors.Control
		Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblList1.Location = New System.Drawing.Point(18, 53)
		Me.LblList1.Name = "LblList1"
		Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblList1.Size = New System.Drawing.Size(134, 19)
		Me.LblList1.TabIndex = 26
		Me.LblList1.Text = "1"
		'
		'FilterMail
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(646, 490)
		Me.ControlBox = False
		Me.Controls.Add(Me.FrmGroups)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(4, 33)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterMail"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Format Options"
		Me.Frame2.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.FrmGroups.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents OptComma As System.Windows.Forms.RadioButton
	Public WithEvents OptTab As System.Windows.Forms.RadioButton
	Public WithEvents OptExcel As System.Windows.Forms.RadioButton
	Public WithEvents FrmGroups As System.Windows.Forms.GroupBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt1 As System.Windows.Forms.RadioButton
	Public WithEvents OptNone As System.Windows.Forms.RadioButton
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList1 As System.Windows.Forms.Label
#End Region
End Class
