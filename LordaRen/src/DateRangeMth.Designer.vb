<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeMth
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
    Public WithEvents CmbFinYear As System.Windows.Forms.ComboBox
    Public WithEvents ToMth As System.Windows.Forms.ComboBox
    Public WithEvents FromMth As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LblFrom As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeMth))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.CmdOkay = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmbFinYear = New System.Windows.Forms.ComboBox()
        Me.ToMth = New System.Windows.Forms.ComboBox()
        Me.FromMth = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblFrom = New System.Windows.Forms.Label()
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
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(36, 204)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(452, 72)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel.Location = New System.Drawing.Point(62, 23)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel.Size = New System.Drawing.Size(81, 34)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "C&ancel"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'CmdOkay
        '
        Me.CmdOkay.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOkay.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOkay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOkay.Location = New System.Drawing.Point(301, 23)
        Me.CmdOkay.Name = "CmdOkay"
        Me.CmdOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOkay.Size = New System.Drawing.Size(81, 34)
        Me.CmdOkay.TabIndex = 4
        Me.CmdOkay.Text = "&OK"
        Me.CmdOkay.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmbFinYear)
        Me.Frame1.Controls.Add(Me.ToMth)
        Me.Frame1.Controls.Add(Me.FromMth)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.LblFrom)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(36, 53)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(452, 134)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'CmbFinYear
        '
        Me.CmbFinYear.BackColor = System.Drawing.SystemColors.Window
        Me.CmbFinYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbFinYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFinYear.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFinYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbFinYear.Location = New System.Drawing.Point(177, 84)
        Me.CmbFinYear.Name = "CmbFinYear"
        Me.CmbFinYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbFinYear.Size = New System.Drawing.Size(222, 22)
        Me.CmbFinYear.TabIndex = 10
        '
        'ToMth
        '
        Me.ToMth.BackColor = System.Drawing.SystemColors.Window
        Me.ToMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.ToMth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToMth.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToMth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ToMth.Location = New System.Drawing.Point(301, 33)
        Me.ToMth.Name = "ToMth"
        Me.ToMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToMth.Size = New System.Drawing.Size(116, 22)
        Me.ToMth.TabIndex = 8
        '
        'FromMth
        '
        Me.FromMth.BackColor = System.Drawing.SystemColors.Window
        Me.FromMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.FromMth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FromMth.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromMth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FromMth.Location = New System.Drawing.Point(115, 33)
        Me.FromMth.Name = "FromMth"
        Me.FromMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FromMth.Size = New System.Drawing.Size(116, 22)
        Me.FromMth.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(62, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 19)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Financial Year"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(248, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(30, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "To"
        '
        'LblFrom
        '
        Me.LblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.LblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFrom.Font = New System.Drawing.Font("Verdana", 8.83!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFrom.Location = New System.Drawing.Point(62, 36)
        Me.LblFrom.Name = "LblFrom"
        Me.LblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFrom.Size = New System.Drawing.Size(46, 19)
        Me.LblFrom.TabIndex = 1
        Me.LblFrom.Text = "From"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(80, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(262, 32)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Enter the dates you require"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkCalendarDate
        '
        Me.ChkCalendarDate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCalendarDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCalendarDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCalendarDate.Location = New System.Drawing.Point(360, 21)
        Me.ChkCalendarDate.Name = "ChkCalendarDate"
        Me.ChkCalendarDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCalendarDate.Size = New System.Drawing.Size(140, 28)
        Me.ChkCalendarDate.TabIndex = 16
        Me.ChkCalendarDate.Text = "Use Calendar year"
        Me.ChkCalendarDate.UseVisualStyleBackColor = False
        '
        'DateRangeMth
        '
        Me.AcceptButton = Me.CmdOkay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(528, 308)
        Me.ControlBox = False
        Me.Controls.Add(Me.ChkCalendarDate)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateRangeMth"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Date Range"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkCalendarDate As System.Windows.Forms.CheckBox
#End Region 
End Class
