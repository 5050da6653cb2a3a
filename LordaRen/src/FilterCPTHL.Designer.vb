<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCPTHL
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
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents TxtTHold As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.OptSortDate = New System.Windows.Forms.RadioButton
		Me.OptSortCust = New System.Windows.Forms.RadioButton
		Me.OptSortSalesPerson = New System.Windows.Forms.RadioButton
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.TxtTHold = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.ChkLocal = New System.Windows.Forms.CheckBox
		Me.ChkJobs = New System.Windows.Forms.CheckBox
		Me.ChkAddress = New System.Windows.Forms.CheckBox
		Me.ChkClosed = New System.Windows.Forms.CheckBox
		Me.Frame3.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.OptSortDate)
		Me.Frame3.Controls.Add(Me.OptSortCust)
		Me.Frame3.Controls.Add(Me.OptSortSalesPerson)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(39, 16)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(211, 172)
		Me.Frame3.TabIndex = 6
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Sort Options"
		'
		'OptSortDate
		'
		Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortDate.Location = New System.Drawing.Point(34, 60)
		Me.OptSortDate.Name = "OptSortDate"
		Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortDate.Size = New System.Drawing.Size(142, 28)
		Me.OptSortDate.TabIndex = 16
		Me.OptSortDate.TabStop = True
		Me.OptSortDate.Text = "Sort by Date"
		Me.OptSortDate.UseVisualStyleBackColor = False
		'
		'OptSortCust
		'
		Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortCust.Location = New System.Drawing.Point(34, 26)
		Me.OptSortCust.Name = "OptSortCust"
		Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortCust.Size = New System.Drawing.Size(131, 28)
		Me.OptSortCust.TabIndex = 15
		Me.OptSortCust.TabStop = True
		Me.OptSortCust.Text = "Sort by Customer"
		Me.OptSortCust.UseVisualStyleBackColor = False
		'
		'OptSortSalesPerson
		'
		Me.OptSortSalesPerson.BackColor = System.Drawing.SystemColors.Control
		Me.OptSortSalesPerson.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSortSalesPerson.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSortSalesPerson.Location = New System.Drawing.Point(34, 94)
		Me.OptSortSalesPerson.Name = "OptSortSalesPerson"
		Me.OptSortSalesPerson.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSortSalesPerson.Size = New System.Drawing.Size(142, 28)
		Me.OptSortSalesPerson.TabIndex = 14
		Me.OptSortSalesPerson.TabStop = True
		Me.OptSortSalesPerson.Text = "Sort by Salesperson"
		Me.OptSortSalesPerson.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.TxtTHold)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(39, 204)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(513, 79)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Threshold"
		'
		'TxtTHold
		'
		Me.TxtTHold.AcceptsReturn = True
		Me.TxtTHold.BackColor = System.Drawing.SystemColors.Window
		Me.TxtTHold.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtTHold.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtTHold.Location = New System.Drawing.Point(263, 32)
		Me.TxtTHold.MaxLength = 0
		Me.TxtTHold.Name = "TxtTHold"
		Me.TxtTHold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTHold.Size = New System.Drawing.Size(85, 21)
		Me.TxtTHold.TabIndex = 5
		Me.TxtTHold.Text = "0"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(46, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(198, 25)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Total Payment per Customer"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Controls.Add(Me.Command1)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(39, 298)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(513, 65)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(376, 24)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(80, 25)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(32, 24)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(80, 25)
		Me.Command1.TabIndex = 1
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox1.Controls.Add(Me.ChkClosed)
		Me.GroupBox1.Controls.Add(Me.ChkLocal)
		Me.GroupBox1.Controls.Add(Me.ChkJobs)
		Me.GroupBox1.Controls.Add(Me.ChkAddress)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox1.Location = New System.Drawing.Point(312, 16)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox1.Size = New System.Drawing.Size(240, 172)
		Me.GroupBox1.TabIndex = 7
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Report Options"
		'
		'ChkLocal
		'
		Me.ChkLocal.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLocal.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLocal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLocal.Location = New System.Drawing.Point(49, 125)
		Me.ChkLocal.Name = "ChkLocal"
		Me.ChkLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLocal.Size = New System.Drawing.Size(180, 28)
		Me.ChkLocal.TabIndex = 43
		Me.ChkLocal.Text = "Convert Currencies to Local"
		Me.ChkLocal.UseVisualStyleBackColor = False
		'
		'ChkJobs
		'
		Me.ChkJobs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkJobs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkJobs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkJobs.Location = New System.Drawing.Point(49, 60)
		Me.ChkJobs.Name = "ChkJobs"
		Me.ChkJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkJobs.Size = New System.Drawing.Size(148, 30)
		Me.ChkJobs.TabIndex = 12
		Me.ChkJobs.Text = "Include Jobs"
		Me.ChkJobs.UseVisualStyleBackColor = False
		'
		'ChkAddress
		'
		Me.ChkAddress.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAddress.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAddress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAddress.Location = New System.Drawing.Point(49, 27)
		Me.ChkAddress.Name = "ChkAddress"
		Me.ChkAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAddress.Size = New System.Drawing.Size(134, 30)
		Me.ChkAddress.TabIndex = 11
		Me.ChkAddress.Text = "Include Address"
		Me.ChkAddress.UseVisualStyleBackColor = False
		'
		'ChkClosed
		'
		Me.ChkClosed.BackColor = System.Drawing.SystemColors.Control
		Me.ChkClosed.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkClosed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkClosed.Location = New System.Drawing.Point(49, 92)
		Me.ChkClosed.Name = "ChkClosed"
		Me.ChkClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkClosed.Size = New System.Drawing.Size(180, 30)
		Me.ChkClosed.TabIndex = 44
		Me.ChkClosed.Text = "Include Closed Invoices only"
		Me.ChkClosed.UseVisualStyleBackColor = False
		'
		'FilterCPTHL
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(587, 385)
		Me.ControlBox = False
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(7, 28)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterCPTHL"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Customer Payment Options"
		Me.Frame3.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents ChkJobs As System.Windows.Forms.CheckBox
	Public WithEvents ChkAddress As System.Windows.Forms.CheckBox
	Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
	Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
	Public WithEvents OptSortSalesPerson As System.Windows.Forms.RadioButton
	Public WithEvents ChkLocal As System.Windows.Forms.CheckBox
	Public WithEvents ChkClosed As System.Windows.Forms.CheckBox
#End Region
End Class
