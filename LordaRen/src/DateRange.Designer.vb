<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRange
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
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents CmdOkay As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TxtToDate As System.Windows.Forms.TextBox
	Public WithEvents TxtFromDate As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LblFrom As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents LblEnter As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRange))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.Cancel = New System.Windows.Forms.Button()
		Me.CmdOkay = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.TxtToDate = New System.Windows.Forms.TextBox()
		Me.TxtFromDate = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.LblFrom = New System.Windows.Forms.Label()
		Me.LblEnter = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.ChkCalendarDate = New System.Windows.Forms.CheckBox()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Cancel)
		Me.Frame2.Controls.Add(Me.CmdOkay)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(36, 189)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(452, 72)
		Me.Frame2.TabIndex = 5
		Me.Frame2.TabStop = False
		'
		'Cancel
		'
		Me.Cancel.BackColor = System.Drawing.SystemColors.Control
		Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Cancel.Location = New System.Drawing.Point(62, 23)
		Me.Cancel.Name = "Cancel"
		Me.Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cancel.Size = New System.Drawing.Size(81, 34)
		Me.Cancel.TabIndex = 7
		Me.Cancel.Text = "C&ancel"
		Me.Cancel.UseVisualStyleBackColor = False
		'
		'CmdOkay
		'
		Me.CmdOkay.BackColor = System.Drawing.SystemColors.Control
		Me.CmdOkay.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdOkay.Location = New System.Drawing.Point(310, 23)
		Me.CmdOkay.Name = "CmdOkay"
		Me.CmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdOkay.Size = New System.Drawing.Size(81, 34)
		Me.CmdOkay.TabIndex = 6
		Me.CmdOkay.Text = "&OK"
		Me.CmdOkay.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.TxtToDate)
		Me.Frame1.Controls.Add(Me.TxtFromDate)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Controls.Add(Me.LblFrom)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(36, 84)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(452, 87)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		'
		'TxtToDate
		'
		Me.TxtToDate.AcceptsReturn = True
		Me.TxtToDate.BackColor = System.Drawing.Color.White
		Me.TxtToDate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtToDate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtToDate.Location = New System.Drawing.Point(292, 33)
		Me.TxtToDate.MaxLength = 0
		Me.TxtToDate.Name = "TxtToDate"
		Me.TxtToDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtToDate.Size = New System.Drawing.Size(99, 21)
		Me.TxtToDate.TabIndex = 4
		'
		'TxtFromDate
		'
		Me.TxtFromDate.AcceptsReturn = True
		Me.TxtFromDate.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFromDate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtFromDate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFromDate.Location = New System.Drawing.Point(115, 35)
		Me.TxtFromDate.MaxLength = 0
		Me.TxtFromDate.Name = "TxtFromDate"
		Me.TxtFromDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFromDate.Size = New System.Drawing.Size(99, 21)
		Me.TxtFromDate.TabIndex = 3
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(236, 35)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(38, 19)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "To"
		'
		'LblFrom
		'
		Me.LblFrom.BackColor = System.Drawing.SystemColors.Control
		Me.LblFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblFrom.Location = New System.Drawing.Point(62, 36)
		Me.LblFrom.Name = "LblFrom"
		Me.LblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblFrom.Size = New System.Drawing.Size(46, 19)
		Me.LblFrom.TabIndex = 1
		Me.LblFrom.Text = "From"
		'
		'LblEnter
		'
		Me.LblEnter.BackColor = System.Drawing.SystemColors.Control
		Me.LblEnter.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblEnter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LblEnter.Location = New System.Drawing.Point(95, 51)
		Me.LblEnter.Name = "LblEnter"
		Me.LblEnter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblEnter.Size = New System.Drawing.Size(355, 19)
		Me.LblEnter.TabIndex = 9
		Me.LblEnter.Text = "(Click OK to select today's date)"
		Me.LblEnter.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LblEnter.Visible = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(98, 18)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(212, 33)
		Me.Label2.TabIndex = 8
		Me.Label2.Text = "Enter the dates you require"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ChkCalendarDate
		'
		Me.ChkCalendarDate.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCalendarDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkCalendarDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCalendarDate.Location = New System.Drawing.Point(337, 21)
		Me.ChkCalendarDate.Name = "ChkCalendarDate"
		Me.ChkCalendarDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkCalendarDate.Size = New System.Drawing.Size(140, 28)
		Me.ChkCalendarDate.TabIndex = 15
		Me.ChkCalendarDate.Text = "Use Calendar year"
		Me.ChkCalendarDate.UseVisualStyleBackColor = False
		'
		'DateRange
		'
		Me.AcceptButton = Me.CmdOkay
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Cancel
		Me.ClientSize = New System.Drawing.Size(528, 296)
		Me.ControlBox = False
		Me.Controls.Add(Me.ChkCalendarDate)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.LblEnter)
		Me.Controls.Add(Me.Label2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 24)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DateRange"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Date Range"
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents ChkCalendarDate As CheckBox
#End Region 
End Class
