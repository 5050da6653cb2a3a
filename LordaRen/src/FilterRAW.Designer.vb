<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterRAW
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
    Public WithEvents OptSelectCust As System.Windows.Forms.RadioButton
    Public WithEvents OptAllCust As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents CmbFormat As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OptAll As System.Windows.Forms.RadioButton
    Public WithEvents OptDate As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptSelectCust = New System.Windows.Forms.RadioButton()
        Me.OptAllCust = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmbFormat = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.OptDate = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkFreight = New System.Windows.Forms.CheckBox()
        Me.ChkCash = New System.Windows.Forms.CheckBox()
        Me.ChkGJ = New System.Windows.Forms.CheckBox()
        Me.ChkBudgets = New System.Windows.Forms.CheckBox()
        Me.ChkBalances = New System.Windows.Forms.CheckBox()
        Me.ChkTotalOnly = New System.Windows.Forms.CheckBox()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptSelectCust)
        Me.Frame4.Controls.Add(Me.OptAllCust)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(59, 283)
        Me.Frame4.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(238, 128)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Customer Options"
        '
        'OptSelectCust
        '
        Me.OptSelectCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelectCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelectCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelectCust.Location = New System.Drawing.Point(44, 75)
        Me.OptSelectCust.Margin = New System.Windows.Forms.Padding(4)
        Me.OptSelectCust.Name = "OptSelectCust"
        Me.OptSelectCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelectCust.Size = New System.Drawing.Size(162, 34)
        Me.OptSelectCust.TabIndex = 11
        Me.OptSelectCust.TabStop = True
        Me.OptSelectCust.Text = "Select Customers"
        Me.OptSelectCust.UseVisualStyleBackColor = False
        '
        'OptAllCust
        '
        Me.OptAllCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptAllCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAllCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAllCust.Location = New System.Drawing.Point(44, 33)
        Me.OptAllCust.Margin = New System.Windows.Forms.Padding(4)
        Me.OptAllCust.Name = "OptAllCust"
        Me.OptAllCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAllCust.Size = New System.Drawing.Size(162, 34)
        Me.OptAllCust.TabIndex = 10
        Me.OptAllCust.TabStop = True
        Me.OptAllCust.Text = "Get all Customers"
        Me.OptAllCust.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmbFormat)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(55, 22)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(553, 96)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'CmbFormat
        '
        Me.CmbFormat.BackColor = System.Drawing.SystemColors.Window
        Me.CmbFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbFormat.Location = New System.Drawing.Point(186, 37)
        Me.CmbFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbFormat.Name = "CmbFormat"
        Me.CmbFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbFormat.Size = New System.Drawing.Size(303, 23)
        Me.CmbFormat.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 25)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Select the Format"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.OptAll)
        Me.Frame3.Controls.Add(Me.OptDate)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(55, 136)
        Me.Frame3.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(242, 128)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Date Options"
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(48, 33)
        Me.OptAll.Margin = New System.Windows.Forms.Padding(4)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(174, 34)
        Me.OptAll.TabIndex = 5
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Get all transactions"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptDate
        '
        Me.OptDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDate.Location = New System.Drawing.Point(48, 71)
        Me.OptDate.Margin = New System.Windows.Forms.Padding(4)
        Me.OptDate.Name = "OptDate"
        Me.OptDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDate.Size = New System.Drawing.Size(165, 34)
        Me.OptDate.TabIndex = 4
        Me.OptDate.TabStop = True
        Me.OptDate.Text = "Ask for a date range"
        Me.OptDate.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(55, 436)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(553, 89)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(81, 33)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(119, 34)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(370, 33)
        Me.Exit_Renamed.Margin = New System.Windows.Forms.Padding(4)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(119, 34)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.ChkTotalOnly)
        Me.GroupBox1.Controls.Add(Me.ChkFreight)
        Me.GroupBox1.Controls.Add(Me.ChkCash)
        Me.GroupBox1.Controls.Add(Me.ChkGJ)
        Me.GroupBox1.Controls.Add(Me.ChkBudgets)
        Me.GroupBox1.Controls.Add(Me.ChkBalances)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(353, 136)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(255, 275)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Other Options"
        '
        'ChkFreight
        '
        Me.ChkFreight.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFreight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkFreight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFreight.Location = New System.Drawing.Point(38, 113)
        Me.ChkFreight.Name = "ChkFreight"
        Me.ChkFreight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkFreight.Size = New System.Drawing.Size(185, 28)
        Me.ChkFreight.TabIndex = 25
        Me.ChkFreight.Text = "Include Freight"
        Me.ChkFreight.UseVisualStyleBackColor = False
        '
        'ChkCash
        '
        Me.ChkCash.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCash.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCash.Location = New System.Drawing.Point(38, 184)
        Me.ChkCash.Name = "ChkCash"
        Me.ChkCash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCash.Size = New System.Drawing.Size(185, 28)
        Me.ChkCash.TabIndex = 24
        Me.ChkCash.Text = "Cash Basis"
        Me.ChkCash.UseVisualStyleBackColor = False
        '
        'ChkGJ
        '
        Me.ChkGJ.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGJ.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGJ.Location = New System.Drawing.Point(38, 147)
        Me.ChkGJ.Name = "ChkGJ"
        Me.ChkGJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGJ.Size = New System.Drawing.Size(185, 28)
        Me.ChkGJ.TabIndex = 23
        Me.ChkGJ.Text = "Include Journal entries"
        Me.ChkGJ.UseVisualStyleBackColor = False
        '
        'ChkBudgets
        '
        Me.ChkBudgets.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBudgets.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBudgets.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBudgets.Location = New System.Drawing.Point(38, 75)
        Me.ChkBudgets.Name = "ChkBudgets"
        Me.ChkBudgets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBudgets.Size = New System.Drawing.Size(199, 28)
        Me.ChkBudgets.TabIndex = 18
        Me.ChkBudgets.Text = "Include Budgets"
        Me.ChkBudgets.UseVisualStyleBackColor = False
        '
        'ChkBalances
        '
        Me.ChkBalances.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBalances.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkBalances.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBalances.Location = New System.Drawing.Point(38, 37)
        Me.ChkBalances.Name = "ChkBalances"
        Me.ChkBalances.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkBalances.Size = New System.Drawing.Size(199, 28)
        Me.ChkBalances.TabIndex = 17
        Me.ChkBalances.Text = "Include Opening Balances"
        Me.ChkBalances.UseVisualStyleBackColor = False
        '
        'ChkTotalOnly
        '
        Me.ChkTotalOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTotalOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTotalOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTotalOnly.Location = New System.Drawing.Point(38, 218)
        Me.ChkTotalOnly.Name = "ChkTotalOnly"
        Me.ChkTotalOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTotalOnly.Size = New System.Drawing.Size(161, 28)
        Me.ChkTotalOnly.TabIndex = 26
        Me.ChkTotalOnly.Text = "Invoice Totals only"
        Me.ChkTotalOnly.UseVisualStyleBackColor = False
        '
        'FilterRAW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(665, 557)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterRAW"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Report Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ChkBudgets As System.Windows.Forms.CheckBox
    Public WithEvents ChkBalances As System.Windows.Forms.CheckBox
    Public WithEvents ChkGJ As System.Windows.Forms.CheckBox
    Public WithEvents ChkCash As System.Windows.Forms.CheckBox
    Public WithEvents ChkFreight As System.Windows.Forms.CheckBox
    Public WithEvents ChkTotalOnly As System.Windows.Forms.CheckBox
#End Region
End Class
