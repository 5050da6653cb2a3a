<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALSPL
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents CmbField As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents CmbCatList As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkAddress As System.Windows.Forms.CheckBox
    Public WithEvents OptSortItemCode As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSortItemName As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents ChkSubTots As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmbCatList = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSortItemName = New System.Windows.Forms.RadioButton()
        Me.ChkAddress = New System.Windows.Forms.CheckBox()
        Me.OptSortItemCode = New System.Windows.Forms.RadioButton()
        Me.OptSortCust = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ChkSubTots = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(29, 299)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(466, 72)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(38, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(317, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.CmbField)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(278, 121)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(217, 78)
        Me.GroupBox4.TabIndex = 42
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Item Barcode Field"
        '
        'CmbField
        '
        Me.CmbField.BackColor = System.Drawing.SystemColors.Window
        Me.CmbField.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbField.Location = New System.Drawing.Point(37, 33)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbField.Size = New System.Drawing.Size(145, 23)
        Me.CmbField.Sorted = True
        Me.CmbField.TabIndex = 49
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CmbCatList)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(278, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(217, 79)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Customer Category List"
        '
        'CmbCatList
        '
        Me.CmbCatList.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCatList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCatList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCatList.Location = New System.Drawing.Point(37, 33)
        Me.CmbCatList.Name = "CmbCatList"
        Me.CmbCatList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCatList.Size = New System.Drawing.Size(145, 23)
        Me.CmbCatList.Sorted = True
        Me.CmbCatList.TabIndex = 49
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptSortItemName)
        Me.GroupBox1.Controls.Add(Me.ChkAddress)
        Me.GroupBox1.Controls.Add(Me.OptSortItemCode)
        Me.GroupBox1.Controls.Add(Me.OptSortCust)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(29, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(214, 177)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort Options"
        '
        'OptSortItemName
        '
        Me.OptSortItemName.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortItemName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemName.Location = New System.Drawing.Point(38, 51)
        Me.OptSortItemName.Name = "OptSortItemName"
        Me.OptSortItemName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemName.Size = New System.Drawing.Size(152, 28)
        Me.OptSortItemName.TabIndex = 17
        Me.OptSortItemName.TabStop = True
        Me.OptSortItemName.Text = "Sort by Item Name"
        Me.OptSortItemName.UseVisualStyleBackColor = False
        '
        'ChkAddress
        '
        Me.ChkAddress.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAddress.Location = New System.Drawing.Point(73, 116)
        Me.ChkAddress.Name = "ChkAddress"
        Me.ChkAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAddress.Size = New System.Drawing.Size(138, 28)
        Me.ChkAddress.TabIndex = 16
        Me.ChkAddress.Text = "Include Addresses"
        Me.ChkAddress.UseVisualStyleBackColor = False
        '
        'OptSortItemCode
        '
        Me.OptSortItemCode.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItemCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItemCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortItemCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItemCode.Location = New System.Drawing.Point(38, 17)
        Me.OptSortItemCode.Name = "OptSortItemCode"
        Me.OptSortItemCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItemCode.Size = New System.Drawing.Size(152, 28)
        Me.OptSortItemCode.TabIndex = 14
        Me.OptSortItemCode.TabStop = True
        Me.OptSortItemCode.Text = "Sort by Item Number"
        Me.OptSortItemCode.UseVisualStyleBackColor = False
        '
        'OptSortCust
        '
        Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCust.Location = New System.Drawing.Point(38, 85)
        Me.OptSortCust.Name = "OptSortCust"
        Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCust.Size = New System.Drawing.Size(152, 28)
        Me.OptSortCust.TabIndex = 13
        Me.OptSortCust.TabStop = True
        Me.OptSortCust.Text = "Sort by Customer"
        Me.OptSortCust.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.ChkSubTots)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(29, 215)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(466, 72)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        '
        'ChkSubTots
        '
        Me.ChkSubTots.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSubTots.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSubTots.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSubTots.Location = New System.Drawing.Point(38, 25)
        Me.ChkSubTots.Name = "ChkSubTots"
        Me.ChkSubTots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSubTots.Size = New System.Drawing.Size(232, 28)
        Me.ChkSubTots.TabIndex = 17
        Me.ChkSubTots.Text = "Include Customer / Item Sub Totals"
        Me.ChkSubTots.UseVisualStyleBackColor = False
        '
        'FilterSALSPL
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(525, 394)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALSPL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales by Supplier Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
