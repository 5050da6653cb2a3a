<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCSVarFile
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.CustFrame = New System.Windows.Forms.GroupBox()
        Me.LblCust = New System.Windows.Forms.Label()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.LblCustFile = New System.Windows.Forms.Label()
        Me.ItemFrame = New System.Windows.Forms.GroupBox()
        Me.LblItem = New System.Windows.Forms.Label()
        Me.CmdItemFile = New System.Windows.Forms.Button()
        Me.LblItemFile = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.CustFrame.SuspendLayout()
        Me.ItemFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(34, 277)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(523, 72)
        Me.Frame2.TabIndex = 12
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(54, 26)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 7
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(373, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 5
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'CustFrame
        '
        Me.CustFrame.BackColor = System.Drawing.SystemColors.Control
        Me.CustFrame.Controls.Add(Me.LblCust)
        Me.CustFrame.Controls.Add(Me.CmdFile2)
        Me.CustFrame.Controls.Add(Me.LblCustFile)
        Me.CustFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustFrame.Location = New System.Drawing.Point(34, 22)
        Me.CustFrame.Name = "CustFrame"
        Me.CustFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.CustFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CustFrame.Size = New System.Drawing.Size(523, 111)
        Me.CustFrame.TabIndex = 13
        Me.CustFrame.TabStop = False
        Me.CustFrame.Text = "Customer Sales File"
        '
        'LblCust
        '
        Me.LblCust.BackColor = System.Drawing.SystemColors.Control
        Me.LblCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCust.Location = New System.Drawing.Point(111, 25)
        Me.LblCust.Name = "LblCust"
        Me.LblCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCust.Size = New System.Drawing.Size(392, 22)
        Me.LblCust.TabIndex = 10
        Me.LblCust.Text = "Please select "
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(27, 54)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
        Me.CmdFile2.TabIndex = 8
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblCustFile
        '
        Me.LblCustFile.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustFile.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCustFile.ForeColor = System.Drawing.Color.Blue
        Me.LblCustFile.Location = New System.Drawing.Point(130, 60)
        Me.LblCustFile.Name = "LblCustFile"
        Me.LblCustFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustFile.Size = New System.Drawing.Size(356, 20)
        Me.LblCustFile.TabIndex = 9
        '
        'ItemFrame
        '
        Me.ItemFrame.BackColor = System.Drawing.SystemColors.Control
        Me.ItemFrame.Controls.Add(Me.LblItem)
        Me.ItemFrame.Controls.Add(Me.CmdItemFile)
        Me.ItemFrame.Controls.Add(Me.LblItemFile)
        Me.ItemFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ItemFrame.Location = New System.Drawing.Point(34, 149)
        Me.ItemFrame.Name = "ItemFrame"
        Me.ItemFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.ItemFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ItemFrame.Size = New System.Drawing.Size(523, 111)
        Me.ItemFrame.TabIndex = 14
        Me.ItemFrame.TabStop = False
        Me.ItemFrame.Text = "Item Sales File"
        '
        'LblItem
        '
        Me.LblItem.BackColor = System.Drawing.SystemColors.Control
        Me.LblItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblItem.Location = New System.Drawing.Point(111, 25)
        Me.LblItem.Name = "LblItem"
        Me.LblItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblItem.Size = New System.Drawing.Size(392, 22)
        Me.LblItem.TabIndex = 10
        Me.LblItem.Text = "Please select "
        '
        'CmdItemFile
        '
        Me.CmdItemFile.BackColor = System.Drawing.SystemColors.Control
        Me.CmdItemFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdItemFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdItemFile.Location = New System.Drawing.Point(27, 54)
        Me.CmdItemFile.Name = "CmdItemFile"
        Me.CmdItemFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdItemFile.Size = New System.Drawing.Size(80, 30)
        Me.CmdItemFile.TabIndex = 8
        Me.CmdItemFile.Text = "Excel File"
        Me.CmdItemFile.UseVisualStyleBackColor = False
        '
        'LblItemFile
        '
        Me.LblItemFile.BackColor = System.Drawing.SystemColors.Control
        Me.LblItemFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblItemFile.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemFile.ForeColor = System.Drawing.Color.Blue
        Me.LblItemFile.Location = New System.Drawing.Point(130, 60)
        Me.LblItemFile.Name = "LblItemFile"
        Me.LblItemFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblItemFile.Size = New System.Drawing.Size(356, 20)
        Me.LblItemFile.TabIndex = 9
        '
        'FilterCSVarFile
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(593, 373)
        Me.ControlBox = False
        Me.Controls.Add(Me.ItemFrame)
        Me.Controls.Add(Me.CustFrame)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCSVarFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Previous Sales"
        Me.Frame2.ResumeLayout(False)
        Me.CustFrame.ResumeLayout(False)
        Me.ItemFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents CustFrame As System.Windows.Forms.GroupBox
    Public WithEvents CmdFile2 As System.Windows.Forms.Button
    Public WithEvents LblCustFile As System.Windows.Forms.Label
    Public WithEvents LblCust As System.Windows.Forms.Label
    Public WithEvents ItemFrame As System.Windows.Forms.GroupBox
    Public WithEvents LblItem As System.Windows.Forms.Label
    Public WithEvents CmdItemFile As System.Windows.Forms.Button
    Public WithEvents LblItemFile As System.Windows.Forms.Label
End Class
