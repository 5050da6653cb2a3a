<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterITMSHIP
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
        Public WithEvents Frame2 As System.Windows.Forms.GroupBox
        Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortItemName As System.Windows.Forms.RadioButton
    Public WithEvents OptSortShipVia As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
    Public WithEvents OptSortShipAddr As System.Windows.Forms.RadioButton
    Public WithEvents ChkInclAddr As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSortShipAddr = New System.Windows.Forms.RadioButton()
        Me.OptSortItemName = New System.Windows.Forms.RadioButton()
        Me.OptSortShipVia = New System.Windows.Forms.RadioButton()
        Me.OptSortCust = New System.Windows.Forms.RadioButton()
        Me.OptSortDate = New System.Windows.Forms.RadioButton()
        Me.ChkInclAddr = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(36, 182)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(476, 72)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(43, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(320, 27)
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
        Me.GroupBox1.Controls.Add(Me.ChkInclAddr)
        Me.GroupBox1.Controls.Add(Me.OptSortShipAddr)
        Me.GroupBox1.Controls.Add(Me.OptSortItemName)
        Me.GroupBox1.Controls.Add(Me.OptSortShipVia)
        Me.GroupBox1.Controls.Add(Me.OptSortCust)
        Me.GroupBox1.Controls.Add(Me.OptSortDate)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(36, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(476, 146)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sorting"
        '
        'OptSortShipAddr
        '
        Me.OptSortShipAddr.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortShipAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortShipAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortShipAddr.Location = New System.Drawing.Point(235, 62)
        Me.OptSortShipAddr.Name = "OptSortShipAddr"
        Me.OptSortShipAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortShipAddr.Size = New System.Drawing.Size(186, 28)
        Me.OptSortShipAddr.TabIndex = 40
        Me.OptSortShipAddr.TabStop = True
        Me.OptSortShipAddr.Text = "Sort by Shipping Address"
        Me.OptSortShipAddr.UseVisualStyleBackColor = False
        '
        'OptSortItemName
        '
        Me.OptSortItemName.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemName.Location = New System.Drawing.Point(43, 96)
        Me.OptSortItemName.Name = "OptSortItemName"
        Me.OptSortItemName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemName.Size = New System.Drawing.Size(152, 28)
        Me.OptSortItemName.TabIndex = 39
        Me.OptSortItemName.TabStop = True
        Me.OptSortItemName.Text = "Sort by Item Name"
        Me.OptSortItemName.UseVisualStyleBackColor = False
        '
        'OptSortShipVia
        '
        Me.OptSortShipVia.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortShipVia.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortShipVia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortShipVia.Location = New System.Drawing.Point(235, 28)
        Me.OptSortShipVia.Name = "OptSortShipVia"
        Me.OptSortShipVia.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortShipVia.Size = New System.Drawing.Size(152, 28)
        Me.OptSortShipVia.TabIndex = 30
        Me.OptSortShipVia.TabStop = True
        Me.OptSortShipVia.Text = "Sort by Ship Via"
        Me.OptSortShipVia.UseVisualStyleBackColor = False
        '
        'OptSortCust
        '
        Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCust.Location = New System.Drawing.Point(43, 28)
        Me.OptSortCust.Name = "OptSortCust"
        Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCust.Size = New System.Drawing.Size(177, 28)
        Me.OptSortCust.TabIndex = 29
        Me.OptSortCust.TabStop = True
        Me.OptSortCust.Text = "Sort by Customer"
        Me.OptSortCust.UseVisualStyleBackColor = False
        '
        'OptSortDate
        '
        Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortDate.Location = New System.Drawing.Point(43, 61)
        Me.OptSortDate.Name = "OptSortDate"
        Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortDate.Size = New System.Drawing.Size(152, 28)
        Me.OptSortDate.TabIndex = 27
        Me.OptSortDate.TabStop = True
        Me.OptSortDate.Text = "Sort by Date"
        Me.OptSortDate.UseVisualStyleBackColor = False
        '
        'ChkInclAddr
        '
        Me.ChkInclAddr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclAddr.Location = New System.Drawing.Point(235, 97)
        Me.ChkInclAddr.Name = "ChkInclAddr"
        Me.ChkInclAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclAddr.Size = New System.Drawing.Size(209, 28)
        Me.ChkInclAddr.TabIndex = 49
        Me.ChkInclAddr.Text = "Include Shipping Address"
        Me.ChkInclAddr.UseVisualStyleBackColor = False
        '
        'FilterITMSHIP
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(546, 284)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterITMSHIP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Shipping Summary Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
