<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEDTL
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CmbCustList1 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList2 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList3 = New System.Windows.Forms.ComboBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.OptCust3 = New System.Windows.Forms.RadioButton()
        Me.OptCust2 = New System.Windows.Forms.RadioButton()
        Me.OptCust1 = New System.Windows.Forms.RadioButton()
        Me.OptCustNone = New System.Windows.Forms.RadioButton()
        Me.LblCustList3 = New System.Windows.Forms.Label()
        Me.LblCustList2 = New System.Windows.Forms.Label()
        Me.LblCustList1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptStdCOS = New System.Windows.Forms.RadioButton()
        Me.OptSaleCOS = New System.Windows.Forms.RadioButton()
        Me.ChkCustTotals = New System.Windows.Forms.CheckBox()
        Me.GroupBox3.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.CmbCustList1)
        Me.GroupBox3.Controls.Add(Me.CmbCustList2)
        Me.GroupBox3.Controls.Add(Me.CmbCustList3)
        Me.GroupBox3.Controls.Add(Me.Frame8)
        Me.GroupBox3.Controls.Add(Me.LblCustList3)
        Me.GroupBox3.Controls.Add(Me.LblCustList2)
        Me.GroupBox3.Controls.Add(Me.LblCustList1)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(23, 162)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(648, 223)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Customer List selection"
        '
        'CmbCustList1
        '
        Me.CmbCustList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList1.Location = New System.Drawing.Point(372, 62)
        Me.CmbCustList1.Name = "CmbCustList1"
        Me.CmbCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList1.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList1.Sorted = True
        Me.CmbCustList1.TabIndex = 25
        '
        'CmbCustList2
        '
        Me.CmbCustList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList2.Location = New System.Drawing.Point(372, 98)
        Me.CmbCustList2.Name = "CmbCustList2"
        Me.CmbCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList2.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList2.Sorted = True
        Me.CmbCustList2.TabIndex = 24
        '
        'CmbCustList3
        '
        Me.CmbCustList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList3.Location = New System.Drawing.Point(372, 133)
        Me.CmbCustList3.Name = "CmbCustList3"
        Me.CmbCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList3.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList3.Sorted = True
        Me.CmbCustList3.TabIndex = 23
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.OptCust3)
        Me.Frame8.Controls.Add(Me.OptCust2)
        Me.Frame8.Controls.Add(Me.OptCust1)
        Me.Frame8.Controls.Add(Me.OptCustNone)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(272, 34)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(65, 169)
        Me.Frame8.TabIndex = 18
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Select"
        '
        'OptCust3
        '
        Me.OptCust3.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust3.Location = New System.Drawing.Point(23, 98)
        Me.OptCust3.Name = "OptCust3"
        Me.OptCust3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust3.Size = New System.Drawing.Size(19, 28)
        Me.OptCust3.TabIndex = 22
        Me.OptCust3.TabStop = True
        Me.OptCust3.UseVisualStyleBackColor = False
        '
        'OptCust2
        '
        Me.OptCust2.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust2.Location = New System.Drawing.Point(23, 62)
        Me.OptCust2.Name = "OptCust2"
        Me.OptCust2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust2.Size = New System.Drawing.Size(19, 28)
        Me.OptCust2.TabIndex = 21
        Me.OptCust2.TabStop = True
        Me.OptCust2.UseVisualStyleBackColor = False
        '
        'OptCust1
        '
        Me.OptCust1.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust1.Location = New System.Drawing.Point(23, 24)
        Me.OptCust1.Name = "OptCust1"
        Me.OptCust1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust1.Size = New System.Drawing.Size(19, 28)
        Me.OptCust1.TabIndex = 20
        Me.OptCust1.TabStop = True
        Me.OptCust1.UseVisualStyleBackColor = False
        '
        'OptCustNone
        '
        Me.OptCustNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustNone.Location = New System.Drawing.Point(23, 133)
        Me.OptCustNone.Name = "OptCustNone"
        Me.OptCustNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustNone.Size = New System.Drawing.Size(19, 28)
        Me.OptCustNone.TabIndex = 19
        Me.OptCustNone.TabStop = True
        Me.OptCustNone.UseVisualStyleBackColor = False
        '
        'LblCustList3
        '
        Me.LblCustList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList3.Location = New System.Drawing.Point(32, 141)
        Me.LblCustList3.Name = "LblCustList3"
        Me.LblCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList3.Size = New System.Drawing.Size(183, 24)
        Me.LblCustList3.TabIndex = 28
        Me.LblCustList3.Text = "3"
        '
        'LblCustList2
        '
        Me.LblCustList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList2.Location = New System.Drawing.Point(32, 104)
        Me.LblCustList2.Name = "LblCustList2"
        Me.LblCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList2.Size = New System.Drawing.Size(167, 21)
        Me.LblCustList2.TabIndex = 27
        Me.LblCustList2.Text = "2"
        '
        'LblCustList1
        '
        Me.LblCustList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList1.Location = New System.Drawing.Point(32, 65)
        Me.LblCustList1.Name = "LblCustList1"
        Me.LblCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList1.Size = New System.Drawing.Size(183, 24)
        Me.LblCustList1.TabIndex = 26
        Me.LblCustList1.Text = "1"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(23, 402)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(648, 72)
        Me.Frame2.TabIndex = 26
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(71, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(481, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ChkCustTotals)
        Me.GroupBox1.Controls.Add(Me.OptStdCOS)
        Me.GroupBox1.Controls.Add(Me.OptSaleCOS)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(23, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(648, 118)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cost of Sale Options"
        '
        'OptStdCOS
        '
        Me.OptStdCOS.BackColor = System.Drawing.SystemColors.Control
        Me.OptStdCOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptStdCOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptStdCOS.Location = New System.Drawing.Point(62, 64)
        Me.OptStdCOS.Name = "OptStdCOS"
        Me.OptStdCOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptStdCOS.Size = New System.Drawing.Size(275, 28)
        Me.OptStdCOS.TabIndex = 10
        Me.OptStdCOS.TabStop = True
        Me.OptStdCOS.Text = "Use Standard Cost from the Inventory Item"
        Me.OptStdCOS.UseVisualStyleBackColor = False
        '
        'OptSaleCOS
        '
        Me.OptSaleCOS.BackColor = System.Drawing.SystemColors.Control
        Me.OptSaleCOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSaleCOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaleCOS.Location = New System.Drawing.Point(62, 30)
        Me.OptSaleCOS.Name = "OptSaleCOS"
        Me.OptSaleCOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSaleCOS.Size = New System.Drawing.Size(169, 28)
        Me.OptSaleCOS.TabIndex = 9
        Me.OptSaleCOS.TabStop = True
        Me.OptSaleCOS.Text = "Use COS from each Sale"
        Me.OptSaleCOS.UseVisualStyleBackColor = False
        '
        'ChkCustTotals
        '
        Me.ChkCustTotals.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCustTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCustTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCustTotals.Location = New System.Drawing.Point(372, 30)
        Me.ChkCustTotals.Name = "ChkCustTotals"
        Me.ChkCustTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCustTotals.Size = New System.Drawing.Size(205, 28)
        Me.ChkCustTotals.TabIndex = 29
        Me.ChkCustTotals.Text = "Include Customer Totals"
        Me.ChkCustTotals.UseVisualStyleBackColor = False
        '
        'FilterSALEDTL
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(704, 517)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.GroupBox3)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALEDTL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sale s Report Options"
        Me.GroupBox3.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents CmbCustList1 As System.Windows.Forms.ComboBox
	Public WithEvents CmbCustList2 As System.Windows.Forms.ComboBox
	Public WithEvents CmbCustList3 As System.Windows.Forms.ComboBox
	Public WithEvents Frame8 As System.Windows.Forms.GroupBox
	Public WithEvents OptCust3 As System.Windows.Forms.RadioButton
	Public WithEvents OptCust2 As System.Windows.Forms.RadioButton
	Public WithEvents OptCust1 As System.Windows.Forms.RadioButton
    Public WithEvents OptCustNone As System.Windows.Forms.RadioButton
    Public WithEvents LblCustList3 As System.Windows.Forms.Label
    Public WithEvents LblCustList2 As System.Windows.Forms.Label
    Public WithEvents LblCustList1 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptStdCOS As System.Windows.Forms.RadioButton
    Public WithEvents OptSaleCOS As System.Windows.Forms.RadioButton
    Public WithEvents ChkCustTotals As System.Windows.Forms.CheckBox
#End Region
End Class
