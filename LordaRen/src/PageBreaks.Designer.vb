<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageBreaks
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
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents BottomBox As System.Windows.Forms.GroupBox
	Public WithEvents TxtBreaks As System.Windows.Forms.TextBox
	Public WithEvents Line1 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PageBreaks))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
		Me.Line1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
		Me.BottomBox = New System.Windows.Forms.GroupBox()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.TxtBreaks = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.BottomBox.SuspendLayout()
		Me.SuspendLayout()
		'
		'ShapeContainer1
		'
		Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
		Me.ShapeContainer1.Name = "ShapeContainer1"
		Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Line1})
		Me.ShapeContainer1.Size = New System.Drawing.Size(517, 253)
		Me.ShapeContainer1.TabIndex = 6
		Me.ShapeContainer1.TabStop = False
		'
		'Line1
		'
		Me.Line1.BorderColor = System.Drawing.SystemColors.WindowText
		Me.Line1.Name = "Line1"
		Me.Line1.X1 = 89
		Me.Line1.X2 = 416
		Me.Line1.Y1 = 71
		Me.Line1.Y2 = 71
		'
		'BottomBox
		'
		Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
		Me.BottomBox.Controls.Add(Me.Exit_Renamed)
		Me.BottomBox.Controls.Add(Me.Command1)
		Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BottomBox.Location = New System.Drawing.Point(53, 151)
		Me.BottomBox.Name = "BottomBox"
		Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
		Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BottomBox.Size = New System.Drawing.Size(408, 72)
		Me.BottomBox.TabIndex = 1
		Me.BottomBox.TabStop = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(265, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
		Me.Exit_Renamed.TabIndex = 3
		Me.Exit_Renamed.Text = "OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(53, 27)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(83, 28)
		Me.Command1.TabIndex = 2
		Me.Command1.Text = "Cancel"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'TxtBreaks
		'
		Me.TxtBreaks.AcceptsReturn = True
		Me.TxtBreaks.BackColor = System.Drawing.SystemColors.Window
		Me.TxtBreaks.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtBreaks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtBreaks.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtBreaks.Location = New System.Drawing.Point(53, 98)
		Me.TxtBreaks.MaxLength = 0
		Me.TxtBreaks.Name = "TxtBreaks"
		Me.TxtBreaks.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtBreaks.Size = New System.Drawing.Size(408, 22)
		Me.TxtBreaks.TabIndex = 0
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(45, 45)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(417, 19)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "For example:  6-1000,6-2000,6-3000,6-4000,6-5000"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(27, 18)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(461, 19)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Enter the accounts you want for page breaks, separated by commas."
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'PageBreaks
		'
		Me.AcceptButton = Me.Exit_Renamed
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Command1
		Me.ClientSize = New System.Drawing.Size(517, 253)
		Me.ControlBox = False
		Me.Controls.Add(Me.BottomBox)
		Me.Controls.Add(Me.TxtBreaks)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.ShapeContainer1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(5, 26)
		Me.Name = "PageBreaks"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Page Breaks"
		Me.BottomBox.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
