<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterTALVILIX2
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
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkHdgs As System.Windows.Forms.CheckBox
	Public WithEvents ChkContact As System.Windows.Forms.CheckBox
	Public WithEvents ChkColumns As System.Windows.Forms.CheckBox
	Public WithEvents ChkEmail As System.Windows.Forms.CheckBox
	Public WithEvents ChkPhone2 As System.Windows.Forms.CheckBox
	Public WithEvents ChkPhone1 As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTALVILIX2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SrtState = New System.Windows.Forms.RadioButton()
        Me.SrtCustomer = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptAddress2 = New System.Windows.Forms.RadioButton()
        Me.OptAddress1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptContact2 = New System.Windows.Forms.RadioButton()
        Me.OptContact1 = New System.Windows.Forms.RadioButton()
        Me.ChkPrintLists = New System.Windows.Forms.CheckBox()
        Me.ChkIDents = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkHdgs = New System.Windows.Forms.CheckBox()
        Me.ChkContact = New System.Windows.Forms.CheckBox()
        Me.ChkColumns = New System.Windows.Forms.CheckBox()
        Me.ChkEmail = New System.Windows.Forms.CheckBox()
        Me.ChkPhone2 = New System.Windows.Forms.CheckBox()
        Me.ChkPhone1 = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(30, 311)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(773, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(79, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(602, 27)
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
        Me.Frame1.Controls.Add(Me.GroupBox3)
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Controls.Add(Me.ChkPrintLists)
        Me.Frame1.Controls.Add(Me.ChkIDents)
        Me.Frame1.Controls.Add(Me.ChkNewPage)
        Me.Frame1.Controls.Add(Me.ChkHdgs)
        Me.Frame1.Controls.Add(Me.ChkContact)
        Me.Frame1.Controls.Add(Me.ChkColumns)
        Me.Frame1.Controls.Add(Me.ChkEmail)
        Me.Frame1.Controls.Add(Me.ChkPhone2)
        Me.Frame1.Controls.Add(Me.ChkPhone1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(30, 21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(773, 275)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Select Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.SrtState)
        Me.GroupBox3.Controls.Add(Me.SrtCustomer)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(296, 154)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(177, 101)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sort Options"
        '
        'SrtState
        '
        Me.SrtState.BackColor = System.Drawing.SystemColors.Control
        Me.SrtState.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtState.Location = New System.Drawing.Point(31, 52)
        Me.SrtState.Name = "SrtState"
        Me.SrtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtState.Size = New System.Drawing.Size(122, 28)
        Me.SrtState.TabIndex = 13
        Me.SrtState.TabStop = True
        Me.SrtState.Text = "Sort by State"
        Me.SrtState.UseVisualStyleBackColor = False
        '
        'SrtCustomer
        '
        Me.SrtCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.SrtCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtCustomer.Location = New System.Drawing.Point(31, 18)
        Me.SrtCustomer.Name = "SrtCustomer"
        Me.SrtCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtCustomer.Size = New System.Drawing.Size(122, 28)
        Me.SrtCustomer.TabIndex = 12
        Me.SrtCustomer.TabStop = True
        Me.SrtCustomer.Text = "Sort by Customer"
        Me.SrtCustomer.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptAddress2)
        Me.GroupBox2.Controls.Add(Me.OptAddress1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(559, 154)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(177, 101)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Address"
        '
        'OptAddress2
        '
        Me.OptAddress2.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddress2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddress2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddress2.Location = New System.Drawing.Point(31, 52)
        Me.OptAddress2.Name = "OptAddress2"
        Me.OptAddress2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddress2.Size = New System.Drawing.Size(122, 28)
        Me.OptAddress2.TabIndex = 13
        Me.OptAddress2.TabStop = True
        Me.OptAddress2.Text = "Use Address2"
        Me.OptAddress2.UseVisualStyleBackColor = False
        '
        'OptAddress1
        '
        Me.OptAddress1.BackColor = System.Drawing.SystemColors.Control
        Me.OptAddress1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAddress1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAddress1.Location = New System.Drawing.Point(31, 18)
        Me.OptAddress1.Name = "OptAddress1"
        Me.OptAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAddress1.Size = New System.Drawing.Size(122, 28)
        Me.OptAddress1.TabIndex = 12
        Me.OptAddress1.TabStop = True
        Me.OptAddress1.Text = "Use Address1"
        Me.OptAddress1.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptContact2)
        Me.GroupBox1.Controls.Add(Me.OptContact1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(560, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(176, 96)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Phone and Email"
        '
        'OptContact2
        '
        Me.OptContact2.BackColor = System.Drawing.SystemColors.Control
        Me.OptContact2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptContact2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptContact2.Location = New System.Drawing.Point(31, 52)
        Me.OptContact2.Name = "OptContact2"
        Me.OptContact2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptContact2.Size = New System.Drawing.Size(122, 28)
        Me.OptContact2.TabIndex = 13
        Me.OptContact2.TabStop = True
        Me.OptContact2.Text = "Use Address2"
        Me.OptContact2.UseVisualStyleBackColor = False
        '
        'OptContact1
        '
        Me.OptContact1.BackColor = System.Drawing.SystemColors.Control
        Me.OptContact1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptContact1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptContact1.Location = New System.Drawing.Point(31, 18)
        Me.OptContact1.Name = "OptContact1"
        Me.OptContact1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptContact1.Size = New System.Drawing.Size(122, 28)
        Me.OptContact1.TabIndex = 12
        Me.OptContact1.TabStop = True
        Me.OptContact1.Text = "Use Address1"
        Me.OptContact1.UseVisualStyleBackColor = False
        '
        'ChkPrintLists
        '
        Me.ChkPrintLists.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPrintLists.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPrintLists.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPrintLists.Location = New System.Drawing.Point(79, 227)
        Me.ChkPrintLists.Name = "ChkPrintLists"
        Me.ChkPrintLists.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPrintLists.Size = New System.Drawing.Size(172, 29)
        Me.ChkPrintLists.TabIndex = 13
        Me.ChkPrintLists.Text = "Include Custom Lists"
        Me.ChkPrintLists.UseVisualStyleBackColor = False
        '
        'ChkIDents
        '
        Me.ChkIDents.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIDents.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIDents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIDents.Location = New System.Drawing.Point(79, 191)
        Me.ChkIDents.Name = "ChkIDents"
        Me.ChkIDents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIDents.Size = New System.Drawing.Size(134, 29)
        Me.ChkIDents.TabIndex = 11
        Me.ChkIDents.Text = "Include Identifiers"
        Me.ChkIDents.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(296, 73)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(215, 29)
        Me.ChkNewPage.TabIndex = 10
        Me.ChkNewPage.Text = "Print New page for each Group"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkHdgs
        '
        Me.ChkHdgs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkHdgs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkHdgs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkHdgs.Location = New System.Drawing.Point(296, 110)
        Me.ChkHdgs.Name = "ChkHdgs"
        Me.ChkHdgs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkHdgs.Size = New System.Drawing.Size(215, 26)
        Me.ChkHdgs.TabIndex = 9
        Me.ChkHdgs.Text = "Suppress page headings"
        Me.ChkHdgs.UseVisualStyleBackColor = False
        '
        'ChkContact
        '
        Me.ChkContact.BackColor = System.Drawing.SystemColors.Control
        Me.ChkContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkContact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkContact.Location = New System.Drawing.Point(79, 114)
        Me.ChkContact.Name = "ChkContact"
        Me.ChkContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkContact.Size = New System.Drawing.Size(190, 30)
        Me.ChkContact.TabIndex = 8
        Me.ChkContact.Text = "Include Contact Name"
        Me.ChkContact.UseVisualStyleBackColor = False
        '
        'ChkColumns
        '
        Me.ChkColumns.BackColor = System.Drawing.SystemColors.Control
        Me.ChkColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkColumns.Location = New System.Drawing.Point(296, 35)
        Me.ChkColumns.Name = "ChkColumns"
        Me.ChkColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkColumns.Size = New System.Drawing.Size(233, 30)
        Me.ChkColumns.TabIndex = 7
        Me.ChkColumns.Text = "Use Columns for Name and Address"
        Me.ChkColumns.UseVisualStyleBackColor = False
        '
        'ChkEmail
        '
        Me.ChkEmail.BackColor = System.Drawing.SystemColors.Control
        Me.ChkEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkEmail.Location = New System.Drawing.Point(79, 154)
        Me.ChkEmail.Name = "ChkEmail"
        Me.ChkEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkEmail.Size = New System.Drawing.Size(157, 29)
        Me.ChkEmail.TabIndex = 6
        Me.ChkEmail.Text = "Include Email Address"
        Me.ChkEmail.UseVisualStyleBackColor = False
        '
        'ChkPhone2
        '
        Me.ChkPhone2.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPhone2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPhone2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPhone2.Location = New System.Drawing.Point(79, 76)
        Me.ChkPhone2.Name = "ChkPhone2"
        Me.ChkPhone2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPhone2.Size = New System.Drawing.Size(201, 29)
        Me.ChkPhone2.TabIndex = 5
        Me.ChkPhone2.Text = "Include Phone 2"
        Me.ChkPhone2.UseVisualStyleBackColor = False
        '
        'ChkPhone1
        '
        Me.ChkPhone1.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPhone1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPhone1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPhone1.Location = New System.Drawing.Point(79, 36)
        Me.ChkPhone1.Name = "ChkPhone1"
        Me.ChkPhone1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPhone1.Size = New System.Drawing.Size(172, 29)
        Me.ChkPhone1.TabIndex = 4
        Me.ChkPhone1.Text = "Include Phone 1"
        Me.ChkPhone1.UseVisualStyleBackColor = False
        '
        'FilterTALVILIX2
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(840, 409)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTALVILIX2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkIDents As System.Windows.Forms.CheckBox
    Public WithEvents ChkPrintLists As Windows.Forms.CheckBox
    Public WithEvents GroupBox1 As Windows.Forms.GroupBox
    Public WithEvents GroupBox2 As Windows.Forms.GroupBox
    Public WithEvents OptAddress2 As Windows.Forms.RadioButton
    Public WithEvents OptAddress1 As Windows.Forms.RadioButton
    Public WithEvents OptContact2 As Windows.Forms.RadioButton
    Public WithEvents OptContact1 As Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As Windows.Forms.GroupBox
    Public WithEvents SrtState As Windows.Forms.RadioButton
    Public WithEvents SrtCustomer As Windows.Forms.RadioButton
#End Region
End Class
