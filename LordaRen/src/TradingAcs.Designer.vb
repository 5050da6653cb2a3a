<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TradingAcs
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer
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
	Public WithEvents CmdFile2 As System.Windows.Forms.Button
	Public WithEvents TradingTerm As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents LblFile2 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TradingAcs))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.DG = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.CmdFile2 = New System.Windows.Forms.Button()
		Me.TradingTerm = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.LblFile2 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.CmdCancel = New System.Windows.Forms.Button()
		Me.Exit_Renamed = New System.Windows.Forms.Button()
		Me.Frame1.SuspendLayout()
		CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.DG)
		Me.Frame1.Controls.Add(Me.CmdFile2)
		Me.Frame1.Controls.Add(Me.TradingTerm)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.LblFile2)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(53, 18)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(908, 322)
		Me.Frame1.TabIndex = 1
		Me.Frame1.TabStop = False
		'
		'DG
		'
		Me.DG.AllowUserToAddRows = False
		Me.DG.AllowUserToDeleteRows = False
		Me.DG.AllowUserToResizeColumns = False
		Me.DG.AllowUserToResizeRows = False
		Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10})
		Me.DG.Location = New System.Drawing.Point(53, 138)
		Me.DG.Name = "DG"
		Me.DG.ReadOnly = True
		Me.DG.RowHeadersVisible = False
		Me.DG.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.DG.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.DG.Size = New System.Drawing.Size(811, 158)
		Me.DG.TabIndex = 15
		'
		'Column1
		'
		Me.Column1.HeaderText = "First Income"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		Me.Column1.Width = 80
		'
		'Column2
		'
		Me.Column2.HeaderText = "Last Income"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		Me.Column2.Width = 80
		'
		'Column3
		'
		Me.Column3.HeaderText = "First COS"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = True
		Me.Column3.Width = 80
		'
		'Column4
		'
		Me.Column4.HeaderText = "Last COS"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = True
		Me.Column4.Width = 80
		'
		'Column5
		'
		Me.Column5.HeaderText = "First Expense"
		Me.Column5.Name = "Column5"
		Me.Column5.ReadOnly = True
		Me.Column5.Width = 80
		'
		'Column6
		'
		Me.Column6.HeaderText = "Last Expense"
		Me.Column6.Name = "Column6"
		Me.Column6.ReadOnly = True
		Me.Column6.Width = 80
		'
		'Column7
		'
		Me.Column7.HeaderText = "First O-Income"
		Me.Column7.Name = "Column7"
		Me.Column7.ReadOnly = True
		Me.Column7.Width = 80
		'
		'Column8
		'
		Me.Column8.HeaderText = "Last O-Income"
		Me.Column8.Name = "Column8"
		Me.Column8.ReadOnly = True
		Me.Column8.Width = 80
		'
		'Column9
		'
		Me.Column9.HeaderText = "First O-Expense"
		Me.Column9.Name = "Column9"
		Me.Column9.ReadOnly = True
		Me.Column9.Width = 80
		'
		'Column10
		'
		Me.Column10.HeaderText = "Last O-Expense"
		Me.Column10.Name = "Column10"
		Me.Column10.ReadOnly = True
		Me.Column10.Width = 80
		'
		'CmdFile2
		'
		Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFile2.Location = New System.Drawing.Point(53, 27)
		Me.CmdFile2.Name = "CmdFile2"
		Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdFile2.Size = New System.Drawing.Size(80, 28)
		Me.CmdFile2.TabIndex = 12
		Me.CmdFile2.Text = "Excel File"
		Me.CmdFile2.UseVisualStyleBackColor = False
		'
		'TradingTerm
		'
		Me.TradingTerm.AcceptsReturn = True
		Me.TradingTerm.BackColor = System.Drawing.SystemColors.Window
		Me.TradingTerm.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TradingTerm.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TradingTerm.Location = New System.Drawing.Point(672, 95)
		Me.TradingTerm.MaxLength = 0
		Me.TradingTerm.Name = "TradingTerm"
		Me.TradingTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TradingTerm.Size = New System.Drawing.Size(161, 22)
		Me.TradingTerm.TabIndex = 3
		Me.TradingTerm.TabStop = False
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(62, 71)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(452, 19)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "Changes to these account numbers must be made in the Excel file"
		'
		'LblFile2
		'
		Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
		Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblFile2.ForeColor = System.Drawing.Color.Blue
		Me.LblFile2.Location = New System.Drawing.Point(159, 33)
		Me.LblFile2.Name = "LblFile2"
		Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblFile2.Size = New System.Drawing.Size(443, 19)
		Me.LblFile2.TabIndex = 13
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(407, 98)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(240, 19)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Term to use for account groups:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(62, 98)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(231, 19)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Account numbers for each group:"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.CmdCancel)
		Me.Frame2.Controls.Add(Me.Exit_Renamed)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(53, 358)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(908, 72)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		'
		'CmdCancel
		'
		Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancel.Location = New System.Drawing.Point(103, 27)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(62, 28)
		Me.CmdCancel.TabIndex = 11
		Me.CmdCancel.TabStop = False
		Me.CmdCancel.Text = "Cancel"
		Me.CmdCancel.UseVisualStyleBackColor = False
		'
		'Exit_Renamed
		'
		Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Exit_Renamed.Location = New System.Drawing.Point(698, 27)
		Me.Exit_Renamed.Name = "Exit_Renamed"
		Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Exit_Renamed.Size = New System.Drawing.Size(62, 28)
		Me.Exit_Renamed.TabIndex = 7
		Me.Exit_Renamed.TabStop = False
		Me.Exit_Renamed.Text = "&OK"
		Me.Exit_Renamed.UseVisualStyleBackColor = False
		'
		'TradingAcs
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1013, 466)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 32)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "TradingAcs"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Trading Account numbers"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents DG As DataGridView
	Friend WithEvents Column1 As DataGridViewTextBoxColumn
	Friend WithEvents Column2 As DataGridViewTextBoxColumn
	Friend WithEvents Column3 As DataGridViewTextBoxColumn
	Friend WithEvents Column4 As DataGridViewTextBoxColumn
	Friend WithEvents Column5 As DataGridViewTextBoxColumn
	Friend WithEvents Column6 As DataGridViewTextBoxColumn
	Friend WithEvents Column7 As DataGridViewTextBoxColumn
	Friend WithEvents Column8 As DataGridViewTextBoxColumn
	Friend WithEvents Column9 As DataGridViewTextBoxColumn
	Friend WithEvents Column10 As DataGridViewTextBoxColumn
#End Region
End Class
