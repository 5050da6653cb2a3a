<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FilterBSPL
#Region "Windows Form Designer generated code"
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
    Public WithEvents ChkJobs As System.Windows.Forms.CheckBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptCustomer As System.Windows.Forms.RadioButton
    Public WithEvents OptPortrait As System.Windows.Forms.RadioButton
    Public WithEvents OptGST As System.Windows.Forms.RadioButton
    Public WithEvents OptBudget As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents ChkExcelFile As System.Windows.Forms.CheckBox
    Public WithEvents Choose_Renamed As System.Windows.Forms.CheckBox
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents BsAcs As System.Windows.Forms.RadioButton
    Public WithEvents PlAcs As System.Windows.Forms.RadioButton
    Public WithEvents BothAcs As System.Windows.Forms.RadioButton
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterBSPL))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkMemo = New System.Windows.Forms.CheckBox()
        Me.ChkPayee = New System.Windows.Forms.CheckBox()
        Me.ChkDescr = New System.Windows.Forms.CheckBox()
        Me.ChkJobs = New System.Windows.Forms.CheckBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptCustomer = New System.Windows.Forms.RadioButton()
        Me.OptPortrait = New System.Windows.Forms.RadioButton()
        Me.OptGST = New System.Windows.Forms.RadioButton()
        Me.OptBudget = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.ChkExcelFile = New System.Windows.Forms.CheckBox()
        Me.Choose_Renamed = New System.Windows.Forms.CheckBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.BsAcs = New System.Windows.Forms.RadioButton()
        Me.PlAcs = New System.Windows.Forms.RadioButton()
        Me.BothAcs = New System.Windows.Forms.RadioButton()
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Frame5)
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(53, 212)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(585, 214)
        Me.Frame3.TabIndex = 4
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Format Options"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkMemo)
        Me.Frame5.Controls.Add(Me.ChkPayee)
        Me.Frame5.Controls.Add(Me.ChkDescr)
        Me.Frame5.Controls.Add(Me.ChkJobs)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(302, 27)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(256, 161)
        Me.Frame5.TabIndex = 8
        Me.Frame5.TabStop = False
        '
        'ChkMemo
        '
        Me.ChkMemo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMemo.Location = New System.Drawing.Point(61, 18)
        Me.ChkMemo.Name = "ChkMemo"
        Me.ChkMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMemo.Size = New System.Drawing.Size(161, 37)
        Me.ChkMemo.TabIndex = 23
        Me.ChkMemo.Text = "Show Memo"
        Me.ChkMemo.UseVisualStyleBackColor = False
        '
        'ChkPayee
        '
        Me.ChkPayee.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPayee.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPayee.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPayee.Location = New System.Drawing.Point(61, 78)
        Me.ChkPayee.Name = "ChkPayee"
        Me.ChkPayee.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPayee.Size = New System.Drawing.Size(161, 37)
        Me.ChkPayee.TabIndex = 22
        Me.ChkPayee.Text = "Show Payee"
        Me.ChkPayee.UseVisualStyleBackColor = False
        '
        'ChkDescr
        '
        Me.ChkDescr.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDescr.Location = New System.Drawing.Point(61, 48)
        Me.ChkDescr.Name = "ChkDescr"
        Me.ChkDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDescr.Size = New System.Drawing.Size(161, 37)
        Me.ChkDescr.TabIndex = 21
        Me.ChkDescr.Text = "Show Line Memo"
        Me.ChkDescr.UseVisualStyleBackColor = False
        '
        'ChkJobs
        '
        Me.ChkJobs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkJobs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkJobs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkJobs.Location = New System.Drawing.Point(61, 110)
        Me.ChkJobs.Name = "ChkJobs"
        Me.ChkJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkJobs.Size = New System.Drawing.Size(161, 37)
        Me.ChkJobs.TabIndex = 18
        Me.ChkJobs.Text = "Show Job column"
        Me.ChkJobs.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptCustomer)
        Me.Frame4.Controls.Add(Me.OptPortrait)
        Me.Frame4.Controls.Add(Me.OptGST)
        Me.Frame4.Controls.Add(Me.OptBudget)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(36, 27)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(231, 161)
        Me.Frame4.TabIndex = 5
        Me.Frame4.TabStop = False
        '
        'OptCustomer
        '
        Me.OptCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustomer.Location = New System.Drawing.Point(35, 115)
        Me.OptCustomer.Name = "OptCustomer"
        Me.OptCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustomer.Size = New System.Drawing.Size(193, 24)
        Me.OptCustomer.TabIndex = 17
        Me.OptCustomer.TabStop = True
        Me.OptCustomer.Text = "Show Customer / Supplier"
        Me.OptCustomer.UseVisualStyleBackColor = False
        '
        'OptPortrait
        '
        Me.OptPortrait.BackColor = System.Drawing.SystemColors.Control
        Me.OptPortrait.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPortrait.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPortrait.Location = New System.Drawing.Point(36, 23)
        Me.OptPortrait.Name = "OptPortrait"
        Me.OptPortrait.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPortrait.Size = New System.Drawing.Size(153, 24)
        Me.OptPortrait.TabIndex = 16
        Me.OptPortrait.TabStop = True
        Me.OptPortrait.Text = "Portrait format"
        Me.OptPortrait.UseVisualStyleBackColor = False
        '
        'OptGST
        '
        Me.OptGST.BackColor = System.Drawing.SystemColors.Control
        Me.OptGST.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptGST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGST.Location = New System.Drawing.Point(36, 51)
        Me.OptGST.Name = "OptGST"
        Me.OptGST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptGST.Size = New System.Drawing.Size(144, 28)
        Me.OptGST.TabIndex = 7
        Me.OptGST.TabStop = True
        Me.OptGST.Text = "Show GST values"
        Me.OptGST.UseVisualStyleBackColor = False
        '
        'OptBudget
        '
        Me.OptBudget.BackColor = System.Drawing.SystemColors.Control
        Me.OptBudget.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBudget.Enabled = False
        Me.OptBudget.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBudget.Location = New System.Drawing.Point(36, 83)
        Me.OptBudget.Name = "OptBudget"
        Me.OptBudget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBudget.Size = New System.Drawing.Size(169, 24)
        Me.OptBudget.TabIndex = 6
        Me.OptBudget.TabStop = True
        Me.OptBudget.Text = "Show Budget balance"
        Me.OptBudget.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(52, 440)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(585, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(36, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(451, 27)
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
        Me.Frame1.Controls.Add(Me.Frame7)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(585, 178)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.ChkExcelFile)
        Me.Frame7.Controls.Add(Me.Choose_Renamed)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(363, 27)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(196, 125)
        Me.Frame7.TabIndex = 13
        Me.Frame7.TabStop = False
        '
        'ChkExcelFile
        '
        Me.ChkExcelFile.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExcelFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExcelFile.Enabled = False
        Me.ChkExcelFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExcelFile.Location = New System.Drawing.Point(27, 53)
        Me.ChkExcelFile.Name = "ChkExcelFile"
        Me.ChkExcelFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExcelFile.Size = New System.Drawing.Size(134, 37)
        Me.ChkExcelFile.TabIndex = 15
        Me.ChkExcelFile.Text = "Print to Excel"
        Me.ChkExcelFile.UseVisualStyleBackColor = False
        '
        'Choose_Renamed
        '
        Me.Choose_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Choose_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Choose_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Choose_Renamed.Location = New System.Drawing.Point(27, 18)
        Me.Choose_Renamed.Name = "Choose_Renamed"
        Me.Choose_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Choose_Renamed.Size = New System.Drawing.Size(134, 37)
        Me.Choose_Renamed.TabIndex = 14
        Me.Choose_Renamed.Text = "Select accounts"
        Me.Choose_Renamed.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.BsAcs)
        Me.Frame6.Controls.Add(Me.PlAcs)
        Me.Frame6.Controls.Add(Me.BothAcs)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(36, 27)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(293, 125)
        Me.Frame6.TabIndex = 9
        Me.Frame6.TabStop = False
        '
        'BsAcs
        '
        Me.BsAcs.BackColor = System.Drawing.SystemColors.Control
        Me.BsAcs.Cursor = System.Windows.Forms.Cursors.Default
        Me.BsAcs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BsAcs.Location = New System.Drawing.Point(27, 53)
        Me.BsAcs.Name = "BsAcs"
        Me.BsAcs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BsAcs.Size = New System.Drawing.Size(249, 28)
        Me.BsAcs.TabIndex = 12
        Me.BsAcs.TabStop = True
        Me.BsAcs.Text = "Balance Sheet accounts only"
        Me.BsAcs.UseVisualStyleBackColor = False
        '
        'PlAcs
        '
        Me.PlAcs.BackColor = System.Drawing.SystemColors.Control
        Me.PlAcs.Cursor = System.Windows.Forms.Cursors.Default
        Me.PlAcs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PlAcs.Location = New System.Drawing.Point(27, 18)
        Me.PlAcs.Name = "PlAcs"
        Me.PlAcs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PlAcs.Size = New System.Drawing.Size(222, 28)
        Me.PlAcs.TabIndex = 11
        Me.PlAcs.TabStop = True
        Me.PlAcs.Text = "Profit and Loss accounts only"
        Me.PlAcs.UseVisualStyleBackColor = False
        '
        'BothAcs
        '
        Me.BothAcs.BackColor = System.Drawing.SystemColors.Control
        Me.BothAcs.Cursor = System.Windows.Forms.Cursors.Default
        Me.BothAcs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BothAcs.Location = New System.Drawing.Point(27, 89)
        Me.BothAcs.Name = "BothAcs"
        Me.BothAcs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BothAcs.Size = New System.Drawing.Size(249, 28)
        Me.BothAcs.TabIndex = 10
        Me.BothAcs.TabStop = True
        Me.BothAcs.Text = "Balance Sheet and Profit and Loss"
        Me.BothAcs.UseVisualStyleBackColor = False
        '
        'FilterBSPL
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(691, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterBSPL"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.Frame3.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkMemo As CheckBox
    Public WithEvents ChkPayee As CheckBox
    Public WithEvents ChkDescr As CheckBox
#End Region
End Class
