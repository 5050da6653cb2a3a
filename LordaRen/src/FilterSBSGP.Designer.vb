<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSBSGP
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
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents CmbSP As System.Windows.Forms.ComboBox
	Public WithEvents ChkIncludeNoSP As System.Windows.Forms.CheckBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents OptSortNone As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat3 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat2 As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCat1 As System.Windows.Forms.RadioButton
	Public WithEvents FrameSort As System.Windows.Forms.GroupBox
	Public WithEvents CmbList3 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbList1 As System.Windows.Forms.ComboBox
	Public WithEvents OptSelectNone As System.Windows.Forms.RadioButton
    Public WithEvents Opt1 As System.Windows.Forms.RadioButton
    Public WithEvents Opt2 As System.Windows.Forms.RadioButton
	Public WithEvents Opt3 As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents LblList1 As System.Windows.Forms.Label
	Public WithEvents LblList2 As System.Windows.Forms.Label
	Public WithEvents LblList3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.CmbSP = New System.Windows.Forms.ComboBox()
        Me.ChkIncludeNoSP = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.FrameSort = New System.Windows.Forms.GroupBox()
        Me.OptSortNone = New System.Windows.Forms.RadioButton()
        Me.OptSortCat3 = New System.Windows.Forms.RadioButton()
        Me.OptSortCat2 = New System.Windows.Forms.RadioButton()
        Me.OptSortCat1 = New System.Windows.Forms.RadioButton()
        Me.CmbList3 = New System.Windows.Forms.ComboBox()
        Me.CmbList2 = New System.Windows.Forms.ComboBox()
        Me.CmbList1 = New System.Windows.Forms.ComboBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.OptSelectNone = New System.Windows.Forms.RadioButton()
        Me.Opt1 = New System.Windows.Forms.RadioButton()
        Me.Opt2 = New System.Windows.Forms.RadioButton()
        Me.Opt3 = New System.Windows.Forms.RadioButton()
        Me.LblList1 = New System.Windows.Forms.Label()
        Me.LblList2 = New System.Windows.Forms.Label()
        Me.LblList3 = New System.Windows.Forms.Label()
        Me.ChkTotalsOnly = New System.Windows.Forms.CheckBox()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.FrameSort.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkTotalsOnly)
        Me.Frame4.Controls.Add(Me.ChkNewPage)
        Me.Frame4.Controls.Add(Me.CmbSP)
        Me.Frame4.Controls.Add(Me.ChkIncludeNoSP)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(45, 27)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(567, 200)
        Me.Frame4.TabIndex = 19
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Salesperson Options"
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(212, 149)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(240, 28)
        Me.ChkNewPage.TabIndex = 23
        Me.ChkNewPage.Text = "New page for each SalesPerson"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'CmbSP
        '
        Me.CmbSP.BackColor = System.Drawing.SystemColors.Window
        Me.CmbSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbSP.Location = New System.Drawing.Point(212, 36)
        Me.CmbSP.Name = "CmbSP"
        Me.CmbSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSP.Size = New System.Drawing.Size(231, 24)
        Me.CmbSP.Sorted = True
        Me.CmbSP.TabIndex = 21
        '
        'ChkIncludeNoSP
        '
        Me.ChkIncludeNoSP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncludeNoSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncludeNoSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncludeNoSP.Location = New System.Drawing.Point(212, 115)
        Me.ChkIncludeNoSP.Name = "ChkIncludeNoSP"
        Me.ChkIncludeNoSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncludeNoSP.Size = New System.Drawing.Size(240, 28)
        Me.ChkIncludeNoSP.TabIndex = 20
        Me.ChkIncludeNoSP.Text = "Include sales with no Saleperson"
        Me.ChkIncludeNoSP.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(115, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Salesperson"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(45, 510)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(567, 72)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(416, 27)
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
        Me.Frame1.Controls.Add(Me.FrameSort)
        Me.Frame1.Controls.Add(Me.CmbList3)
        Me.Frame1.Controls.Add(Me.CmbList2)
        Me.Frame1.Controls.Add(Me.CmbList1)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.LblList1)
        Me.Frame1.Controls.Add(Me.LblList2)
        Me.Frame1.Controls.Add(Me.LblList3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(45, 259)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(567, 231)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Other options"
        '
        'FrameSort
        '
        Me.FrameSort.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSort.Controls.Add(Me.OptSortNone)
        Me.FrameSort.Controls.Add(Me.OptSortCat3)
        Me.FrameSort.Controls.Add(Me.OptSortCat2)
        Me.FrameSort.Controls.Add(Me.OptSortCat1)
        Me.FrameSort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameSort.Location = New System.Drawing.Point(451, 36)
        Me.FrameSort.Name = "FrameSort"
        Me.FrameSort.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSort.Size = New System.Drawing.Size(69, 178)
        Me.FrameSort.TabIndex = 14
        Me.FrameSort.TabStop = False
        Me.FrameSort.Text = "Sort by"
        '
        'OptSortNone
        '
        Me.OptSortNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortNone.Location = New System.Drawing.Point(21, 142)
        Me.OptSortNone.Name = "OptSortNone"
        Me.OptSortNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortNone.Size = New System.Drawing.Size(19, 28)
        Me.OptSortNone.TabIndex = 24
        Me.OptSortNone.TabStop = True
        Me.OptSortNone.UseVisualStyleBackColor = False
        '
        'OptSortCat3
        '
        Me.OptSortCat3.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCat3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCat3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCat3.Location = New System.Drawing.Point(21, 107)
        Me.OptSortCat3.Name = "OptSortCat3"
        Me.OptSortCat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCat3.Size = New System.Drawing.Size(19, 28)
        Me.OptSortCat3.TabIndex = 17
        Me.OptSortCat3.TabStop = True
        Me.OptSortCat3.UseVisualStyleBackColor = False
        '
        'OptSortCat2
        '
        Me.OptSortCat2.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCat2.Location = New System.Drawing.Point(21, 73)
        Me.OptSortCat2.Name = "OptSortCat2"
        Me.OptSortCat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCat2.Size = New System.Drawing.Size(19, 28)
        Me.OptSortCat2.TabIndex = 16
        Me.OptSortCat2.TabStop = True
        Me.OptSortCat2.UseVisualStyleBackColor = False
        '
        'OptSortCat1
        '
        Me.OptSortCat1.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCat1.Location = New System.Drawing.Point(21, 38)
        Me.OptSortCat1.Name = "OptSortCat1"
        Me.OptSortCat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCat1.Size = New System.Drawing.Size(19, 28)
        Me.OptSortCat1.TabIndex = 15
        Me.OptSortCat1.TabStop = True
        Me.OptSortCat1.UseVisualStyleBackColor = False
        '
        'CmbList3
        '
        Me.CmbList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList3.Location = New System.Drawing.Point(212, 142)
        Me.CmbList3.Name = "CmbList3"
        Me.CmbList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList3.Size = New System.Drawing.Size(214, 24)
        Me.CmbList3.Sorted = True
        Me.CmbList3.TabIndex = 10
        '
        'CmbList2
        '
        Me.CmbList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList2.Location = New System.Drawing.Point(212, 106)
        Me.CmbList2.Name = "CmbList2"
        Me.CmbList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList2.Size = New System.Drawing.Size(214, 24)
        Me.CmbList2.Sorted = True
        Me.CmbList2.TabIndex = 9
        '
        'CmbList1
        '
        Me.CmbList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList1.Location = New System.Drawing.Point(212, 71)
        Me.CmbList1.Name = "CmbList1"
        Me.CmbList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList1.Size = New System.Drawing.Size(214, 24)
        Me.CmbList1.Sorted = True
        Me.CmbList1.TabIndex = 8
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptSelectNone)
        Me.Frame6.Controls.Add(Me.Opt1)
        Me.Frame6.Controls.Add(Me.Opt2)
        Me.Frame6.Controls.Add(Me.Opt3)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(133, 36)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(64, 178)
        Me.Frame6.TabIndex = 4
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Select"
        '
        'OptSelectNone
        '
        Me.OptSelectNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelectNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelectNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelectNone.Location = New System.Drawing.Point(21, 142)
        Me.OptSelectNone.Name = "OptSelectNone"
        Me.OptSelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelectNone.Size = New System.Drawing.Size(19, 28)
        Me.OptSelectNone.TabIndex = 18
        Me.OptSelectNone.TabStop = True
        Me.OptSelectNone.UseVisualStyleBackColor = False
        '
        'Opt1
        '
        Me.Opt1.BackColor = System.Drawing.SystemColors.Control
        Me.Opt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt1.Location = New System.Drawing.Point(21, 33)
        Me.Opt1.Name = "Opt1"
        Me.Opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt1.Size = New System.Drawing.Size(19, 28)
        Me.Opt1.TabIndex = 7
        Me.Opt1.TabStop = True
        Me.Opt1.UseVisualStyleBackColor = False
        '
        'Opt2
        '
        Me.Opt2.BackColor = System.Drawing.SystemColors.Control
        Me.Opt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt2.Location = New System.Drawing.Point(21, 70)
        Me.Opt2.Name = "Opt2"
        Me.Opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt2.Size = New System.Drawing.Size(19, 28)
        Me.Opt2.TabIndex = 6
        Me.Opt2.TabStop = True
        Me.Opt2.UseVisualStyleBackColor = False
        '
        'Opt3
        '
        Me.Opt3.BackColor = System.Drawing.SystemColors.Control
        Me.Opt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt3.Location = New System.Drawing.Point(21, 104)
        Me.Opt3.Name = "Opt3"
        Me.Opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt3.Size = New System.Drawing.Size(19, 28)
        Me.Opt3.TabIndex = 5
        Me.Opt3.TabStop = True
        Me.Opt3.UseVisualStyleBackColor = False
        '
        'LblList1
        '
        Me.LblList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList1.Location = New System.Drawing.Point(18, 71)
        Me.LblList1.Name = "LblList1"
        Me.LblList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList1.Size = New System.Drawing.Size(108, 19)
        Me.LblList1.TabIndex = 13
        '
        'LblList2
        '
        Me.LblList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList2.Location = New System.Drawing.Point(18, 110)
        Me.LblList2.Name = "LblList2"
        Me.LblList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList2.Size = New System.Drawing.Size(108, 19)
        Me.LblList2.TabIndex = 12
        '
        'LblList3
        '
        Me.LblList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblList3.Location = New System.Drawing.Point(18, 146)
        Me.LblList3.Name = "LblList3"
        Me.LblList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblList3.Size = New System.Drawing.Size(108, 19)
        Me.LblList3.TabIndex = 11
        '
        'ChkTotalsOnly
        '
        Me.ChkTotalsOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotalsOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotalsOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotalsOnly.Location = New System.Drawing.Point(212, 81)
        Me.ChkTotalsOnly.Name = "ChkTotalsOnly"
        Me.ChkTotalsOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotalsOnly.Size = New System.Drawing.Size(240, 28)
        Me.ChkTotalsOnly.TabIndex = 24
        Me.ChkTotalsOnly.Text = "Print Group totals only"
        Me.ChkTotalsOnly.UseVisualStyleBackColor = False
        '
        'FilterSBSGP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(658, 616)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSBSGP"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.FrameSort.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
    Public WithEvents ChkTotalsOnly As System.Windows.Forms.CheckBox
End Class
