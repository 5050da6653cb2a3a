<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterSPCust
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
    Public WithEvents CmdAll As System.Windows.Forms.Button
    Public WithEvents CmdNone As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents LstGroup As System.Windows.Forms.CheckedListBox
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents LblSel As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents SrtSales As System.Windows.Forms.RadioButton
	Public WithEvents SrtName As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents LblHeading As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.CmdAll = New System.Windows.Forms.Button()
        Me.CmdNone = New System.Windows.Forms.Button()
        Me.LstGroup = New System.Windows.Forms.CheckedListBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.LblSel = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtSales = New System.Windows.Forms.RadioButton()
        Me.SrtName = New System.Windows.Forms.RadioButton()
        Me.LblHeading = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmbList = New System.Windows.Forms.ComboBox()
        Me.ChkSales = New System.Windows.Forms.CheckBox()
        Me.ChkCustList = New System.Windows.Forms.CheckBox()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.Controls.Add(Me.LstGroup)
        Me.Frame3.Controls.Add(Me.ChkNewPage)
        Me.Frame3.Controls.Add(Me.LblSel)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(45, 62)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(434, 301)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.CmdAll)
        Me.Frame4.Controls.Add(Me.CmdNone)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(301, 23)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(108, 116)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        '
        'CmdAll
        '
        Me.CmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAll.Location = New System.Drawing.Point(27, 27)
        Me.CmdAll.Name = "CmdAll"
        Me.CmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAll.Size = New System.Drawing.Size(55, 28)
        Me.CmdAll.TabIndex = 11
        Me.CmdAll.Text = "All"
        Me.CmdAll.UseVisualStyleBackColor = False
        '
        'CmdNone
        '
        Me.CmdNone.BackColor = System.Drawing.SystemColors.Control
        Me.CmdNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdNone.Location = New System.Drawing.Point(27, 71)
        Me.CmdNone.Name = "CmdNone"
        Me.CmdNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdNone.Size = New System.Drawing.Size(55, 28)
        Me.CmdNone.TabIndex = 10
        Me.CmdNone.Text = "None"
        Me.CmdNone.UseVisualStyleBackColor = False
        '
        'LstGroup
        '
        Me.LstGroup.BackColor = System.Drawing.SystemColors.Window
        Me.LstGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstGroup.Location = New System.Drawing.Point(36, 27)
        Me.LstGroup.Name = "LstGroup"
        Me.LstGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstGroup.Size = New System.Drawing.Size(231, 244)
        Me.LstGroup.Sorted = True
        Me.LstGroup.TabIndex = 8
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(310, 159)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(108, 28)
        Me.ChkNewPage.TabIndex = 7
        Me.ChkNewPage.Text = "New pages"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'LblSel
        '
        Me.LblSel.BackColor = System.Drawing.SystemColors.Control
        Me.LblSel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSel.Location = New System.Drawing.Point(283, 204)
        Me.LblSel.Name = "LblSel"
        Me.LblSel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSel.Size = New System.Drawing.Size(125, 28)
        Me.LblSel.TabIndex = 12
        Me.LblSel.Text = "selected"
        Me.LblSel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 382)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(814, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(70, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(615, 27)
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
        Me.Frame1.Controls.Add(Me.SrtSales)
        Me.Frame1.Controls.Add(Me.SrtName)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(516, 247)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(343, 116)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'SrtSales
        '
        Me.SrtSales.BackColor = System.Drawing.SystemColors.Control
        Me.SrtSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtSales.Location = New System.Drawing.Point(95, 64)
        Me.SrtSales.Name = "SrtSales"
        Me.SrtSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtSales.Size = New System.Drawing.Size(152, 28)
        Me.SrtSales.TabIndex = 5
        Me.SrtSales.TabStop = True
        Me.SrtSales.Text = "Sort by Sales"
        Me.SrtSales.UseVisualStyleBackColor = False
        '
        'SrtName
        '
        Me.SrtName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtName.Location = New System.Drawing.Point(95, 29)
        Me.SrtName.Name = "SrtName"
        Me.SrtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtName.Size = New System.Drawing.Size(152, 28)
        Me.SrtName.TabIndex = 4
        Me.SrtName.TabStop = True
        Me.SrtName.Text = "Sort by Name"
        Me.SrtName.UseVisualStyleBackColor = False
        '
        'LblHeading
        '
        Me.LblHeading.BackColor = System.Drawing.SystemColors.Control
        Me.LblHeading.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeading.ForeColor = System.Drawing.Color.Blue
        Me.LblHeading.Location = New System.Drawing.Point(133, 27)
        Me.LblHeading.Name = "LblHeading"
        Me.LblHeading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblHeading.Size = New System.Drawing.Size(275, 19)
        Me.LblHeading.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CmbList)
        Me.GroupBox2.Controls.Add(Me.ChkSales)
        Me.GroupBox2.Controls.Add(Me.ChkCustList)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(516, 68)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(343, 161)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Format Options"
        '
        'CmbList
        '
        Me.CmbList.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList.Location = New System.Drawing.Point(95, 67)
        Me.CmbList.Name = "CmbList"
        Me.CmbList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList.Size = New System.Drawing.Size(138, 23)
        Me.CmbList.Sorted = True
        Me.CmbList.TabIndex = 10
        '
        'ChkSales
        '
        Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSales.Location = New System.Drawing.Point(41, 105)
        Me.ChkSales.Name = "ChkSales"
        Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSales.Size = New System.Drawing.Size(108, 28)
        Me.ChkSales.TabIndex = 9
        Me.ChkSales.Text = "Include Sales"
        Me.ChkSales.UseVisualStyleBackColor = False
        '
        'ChkCustList
        '
        Me.ChkCustList.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCustList.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCustList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCustList.Location = New System.Drawing.Point(41, 33)
        Me.ChkCustList.Name = "ChkCustList"
        Me.ChkCustList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCustList.Size = New System.Drawing.Size(211, 28)
        Me.ChkCustList.TabIndex = 8
        Me.ChkCustList.Text = "Include a Customer Custom List"
        Me.ChkCustList.UseVisualStyleBackColor = False
        '
        'FilterSPCust
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(887, 483)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.LblHeading)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSPCust"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Salesperson Customer Options"
        Me.Frame3.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents ChkSales As CheckBox
    Public WithEvents ChkCustList As CheckBox
    Public WithEvents CmbList As ComboBox
End Class
