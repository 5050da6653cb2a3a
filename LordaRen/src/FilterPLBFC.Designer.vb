<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPLBFC
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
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
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.Exit_Renamed = New System.Windows.Forms.Button
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.CmbLevel = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.ChkLastYear = New System.Windows.Forms.CheckBox
		Me.ChkAcNbrs = New System.Windows.Forms.CheckBox
		Me.ChkConsolidate = New System.Windows.Forms.CheckBox
		Frame2.SuspendLayout()
		GroupBox3.SuspendLayout()
		Frame5.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Command1)
		Me.Frame2.Controls.Add(Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(34, 296)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(474, 72)
		Me.Frame2.TabIndex = 3
		Me.Frame2.TabStop = False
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
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(314, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
		Me.Exit_Renamed.TabIndex = 2
		Me.Exit_Renamed.Text = "OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox3.Controls.Add(CmbLevel)
		Me.GroupBox3.Controls.Add(Label1)
		Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox3.Location = New System.Drawing.Point(34, 189)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox3.Size = New System.Drawing.Size(474, 87)
		Me.GroupBox3.TabIndex = 27
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Report Level"
		Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
		Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbLevel.Location = New System.Drawing.Point(211, 32)
		Me.CmbLevel.Name = "CmbLevel"
		Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
		Me.CmbLevel.Sorted = True
		Me.CmbLevel.TabIndex = 39
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(99, 35)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(99, 20)
		Me.Label1.TabIndex = 40
		Me.Label1.Text = "Report Level"
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(ChkConsolidate)
		Me.Frame5.Controls.Add(ChkLastYear)
		Me.Frame5.Controls.Add(ChkAcNbrs)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(34, 24)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(474, 150)
		Me.Frame5.TabIndex = 29
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Column options"
		Me.ChkLastYear.BackColor = System.Drawing.SystemColors.Control
		Me.ChkLastYear.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkLastYear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkLastYear.Location = New System.Drawing.Point(155, 22)
		Me.ChkLastYear.Name = "ChkLastYear"
		Me.ChkLastYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkLastYear.Size = New System.Drawing.Size(172, 31)
		Me.ChkLastYear.TabIndex = 31
		Me.ChkLastYear.Text = "Include Last Year"
		Me.ChkLastYear.UseVisualStyleBackColor = False
		Me.ChkAcNbrs.BackColor = System.Drawing.SystemColors.Control
		Me.ChkAcNbrs.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkAcNbrs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkAcNbrs.Location = New System.Drawing.Point(155, 59)
		Me.ChkAcNbrs.Name = "ChkAcNbrs"
		Me.ChkAcNbrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkAcNbrs.Size = New System.Drawing.Size(172, 31)
		Me.ChkAcNbrs.TabIndex = 30
		Me.ChkAcNbrs.Text = "Print Account Numbers"
		Me.ChkAcNbrs.UseVisualStyleBackColor = False
		Me.ChkConsolidate.BackColor = System.Drawing.SystemColors.Control
		Me.ChkConsolidate.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkConsolidate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkConsolidate.Location = New System.Drawing.Point(155, 96)
		Me.ChkConsolidate.Name = "ChkConsolidate"
		Me.ChkConsolidate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkConsolidate.Size = New System.Drawing.Size(258, 28)
		Me.ChkConsolidate.TabIndex = 41
		Me.ChkConsolidate.Text = "Consolidate MYOB files"
		Me.ChkConsolidate.UseVisualStyleBackColor = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(550, 394)
		Me.ControlBox = False
		Me.Controls.Add(Frame5)
		Me.Controls.Add(GroupBox3)
		Me.Controls.Add(Frame2)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FilterPLBFC"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Budget Comparison Options"
		Frame2.ResumeLayout(False)
		GroupBox3.ResumeLayout(False)
		Frame5.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents ChkAcNbrs As System.Windows.Forms.CheckBox
	Public WithEvents ChkLastYear As System.Windows.Forms.CheckBox
	Public WithEvents ChkConsolidate As System.Windows.Forms.CheckBox
#End Region 
End Class
