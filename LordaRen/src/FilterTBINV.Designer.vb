<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTBINV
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
    Public WithEvents OptHours As System.Windows.Forms.RadioButton
    Public WithEvents OptValue As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptDaily As System.Windows.Forms.RadioButton
    Public WithEvents OptWeekly As System.Windows.Forms.RadioButton
    Public WithEvents OptMonthly As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterTBINV))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.UseActNames = New System.Windows.Forms.CheckBox()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptHours = New System.Windows.Forms.RadioButton()
        Me.OptValue = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptDaily = New System.Windows.Forms.RadioButton()
        Me.OptWeekly = New System.Windows.Forms.RadioButton()
        Me.OptMonthly = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SSDate = New System.Windows.Forms.RadioButton()
        Me.SSCust = New System.Windows.Forms.RadioButton()
        Me.SSAct = New System.Windows.Forms.RadioButton()
        Me.SSJob = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SrtDate = New System.Windows.Forms.RadioButton()
        Me.SrtJob = New System.Windows.Forms.RadioButton()
        Me.SrtAct = New System.Windows.Forms.RadioButton()
        Me.SrtCust = New System.Windows.Forms.RadioButton()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.GroupBox1)
        Me.Frame3.Controls.Add(Me.Frame5)
        Me.Frame3.Controls.Add(Me.Frame4)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(32, 18)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(737, 178)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Report Options"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.UseActNames)
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(35, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(196, 130)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'UseActNames
        '
        Me.UseActNames.BackColor = System.Drawing.SystemColors.Control
        Me.UseActNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseActNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseActNames.Location = New System.Drawing.Point(26, 84)
        Me.UseActNames.Name = "UseActNames"
        Me.UseActNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseActNames.Size = New System.Drawing.Size(138, 28)
        Me.UseActNames.TabIndex = 17
        Me.UseActNames.Text = "Use Activity Names"
        Me.UseActNames.UseVisualStyleBackColor = False
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(26, 51)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(152, 28)
        Me.OptDetail.TabIndex = 12
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Use Detail Format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(26, 18)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(159, 28)
        Me.OptSummary.TabIndex = 11
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Use Summary Format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptHours)
        Me.Frame5.Controls.Add(Me.OptValue)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(509, 27)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(196, 130)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        '
        'OptHours
        '
        Me.OptHours.BackColor = System.Drawing.SystemColors.Control
        Me.OptHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptHours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptHours.Location = New System.Drawing.Point(27, 51)
        Me.OptHours.Name = "OptHours"
        Me.OptHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptHours.Size = New System.Drawing.Size(152, 28)
        Me.OptHours.TabIndex = 14
        Me.OptHours.TabStop = True
        Me.OptHours.Text = "Show Hours worked"
        Me.OptHours.UseVisualStyleBackColor = False
        '
        'OptValue
        '
        Me.OptValue.BackColor = System.Drawing.SystemColors.Control
        Me.OptValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptValue.Location = New System.Drawing.Point(27, 18)
        Me.OptValue.Name = "OptValue"
        Me.OptValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptValue.Size = New System.Drawing.Size(152, 28)
        Me.OptValue.TabIndex = 13
        Me.OptValue.TabStop = True
        Me.OptValue.Text = "Show Dollar Value"
        Me.OptValue.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptDaily)
        Me.Frame4.Controls.Add(Me.OptWeekly)
        Me.Frame4.Controls.Add(Me.OptMonthly)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(273, 27)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(196, 130)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        '
        'OptDaily
        '
        Me.OptDaily.BackColor = System.Drawing.SystemColors.Control
        Me.OptDaily.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDaily.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDaily.Location = New System.Drawing.Point(18, 18)
        Me.OptDaily.Name = "OptDaily"
        Me.OptDaily.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDaily.Size = New System.Drawing.Size(152, 28)
        Me.OptDaily.TabIndex = 12
        Me.OptDaily.TabStop = True
        Me.OptDaily.Text = "Print Daily columns"
        Me.OptDaily.UseVisualStyleBackColor = False
        '
        'OptWeekly
        '
        Me.OptWeekly.BackColor = System.Drawing.SystemColors.Control
        Me.OptWeekly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptWeekly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptWeekly.Location = New System.Drawing.Point(18, 51)
        Me.OptWeekly.Name = "OptWeekly"
        Me.OptWeekly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptWeekly.Size = New System.Drawing.Size(152, 28)
        Me.OptWeekly.TabIndex = 11
        Me.OptWeekly.TabStop = True
        Me.OptWeekly.Text = "Print Weekly columns"
        Me.OptWeekly.UseVisualStyleBackColor = False
        '
        'OptMonthly
        '
        Me.OptMonthly.BackColor = System.Drawing.SystemColors.Control
        Me.OptMonthly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMonthly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMonthly.Location = New System.Drawing.Point(18, 84)
        Me.OptMonthly.Name = "OptMonthly"
        Me.OptMonthly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMonthly.Size = New System.Drawing.Size(152, 28)
        Me.OptMonthly.TabIndex = 10
        Me.OptMonthly.TabStop = True
        Me.OptMonthly.Text = "Print Monthly columns"
        Me.OptMonthly.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(32, 396)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(737, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(574, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.SSDate)
        Me.GroupBox2.Controls.Add(Me.SSCust)
        Me.GroupBox2.Controls.Add(Me.SSAct)
        Me.GroupBox2.Controls.Add(Me.SSJob)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(32, 310)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(737, 68)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Seconday Sort Options"
        '
        'SSDate
        '
        Me.SSDate.BackColor = System.Drawing.SystemColors.Control
        Me.SSDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSDate.Location = New System.Drawing.Point(569, 23)
        Me.SSDate.Name = "SSDate"
        Me.SSDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSDate.Size = New System.Drawing.Size(120, 28)
        Me.SSDate.TabIndex = 24
        Me.SSDate.TabStop = True
        Me.SSDate.Text = "Sort by Date "
        Me.SSDate.UseVisualStyleBackColor = False
        '
        'SSCust
        '
        Me.SSCust.BackColor = System.Drawing.SystemColors.Control
        Me.SSCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSCust.Location = New System.Drawing.Point(234, 23)
        Me.SSCust.Name = "SSCust"
        Me.SSCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSCust.Size = New System.Drawing.Size(138, 28)
        Me.SSCust.TabIndex = 22
        Me.SSCust.TabStop = True
        Me.SSCust.Text = "Sort by Customer"
        Me.SSCust.UseVisualStyleBackColor = False
        '
        'SSAct
        '
        Me.SSAct.BackColor = System.Drawing.SystemColors.Control
        Me.SSAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSAct.Location = New System.Drawing.Point(55, 23)
        Me.SSAct.Name = "SSAct"
        Me.SSAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSAct.Size = New System.Drawing.Size(120, 28)
        Me.SSAct.TabIndex = 7
        Me.SSAct.TabStop = True
        Me.SSAct.Text = "Sort by Activity "
        Me.SSAct.UseVisualStyleBackColor = False
        '
        'SSJob
        '
        Me.SSJob.BackColor = System.Drawing.SystemColors.Control
        Me.SSJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSJob.Location = New System.Drawing.Point(424, 23)
        Me.SSJob.Name = "SSJob"
        Me.SSJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSJob.Size = New System.Drawing.Size(116, 28)
        Me.SSJob.TabIndex = 4
        Me.SSJob.TabStop = True
        Me.SSJob.Text = "Sort by Job"
        Me.SSJob.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.SrtDate)
        Me.GroupBox3.Controls.Add(Me.SrtJob)
        Me.GroupBox3.Controls.Add(Me.SrtAct)
        Me.GroupBox3.Controls.Add(Me.SrtCust)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(32, 222)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(737, 68)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Primary Sort Options"
        '
        'SrtDate
        '
        Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDate.Location = New System.Drawing.Point(569, 23)
        Me.SrtDate.Name = "SrtDate"
        Me.SrtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDate.Size = New System.Drawing.Size(120, 28)
        Me.SrtDate.TabIndex = 24
        Me.SrtDate.TabStop = True
        Me.SrtDate.Text = "Sort by Date "
        Me.SrtDate.UseVisualStyleBackColor = False
        '
        'SrtJob
        '
        Me.SrtJob.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJob.Location = New System.Drawing.Point(424, 23)
        Me.SrtJob.Name = "SrtJob"
        Me.SrtJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJob.Size = New System.Drawing.Size(116, 28)
        Me.SrtJob.TabIndex = 23
        Me.SrtJob.TabStop = True
        Me.SrtJob.Text = "Sort by Job"
        Me.SrtJob.UseVisualStyleBackColor = False
        '
        'SrtAct
        '
        Me.SrtAct.BackColor = System.Drawing.SystemColors.Control
        Me.SrtAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtAct.Location = New System.Drawing.Point(55, 23)
        Me.SrtAct.Name = "SrtAct"
        Me.SrtAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtAct.Size = New System.Drawing.Size(120, 28)
        Me.SrtAct.TabIndex = 7
        Me.SrtAct.TabStop = True
        Me.SrtAct.Text = "Sort by Activity "
        Me.SrtAct.UseVisualStyleBackColor = False
        '
        'SrtCust
        '
        Me.SrtCust.BackColor = System.Drawing.SystemColors.Control
        Me.SrtCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtCust.Location = New System.Drawing.Point(234, 23)
        Me.SrtCust.Name = "SrtCust"
        Me.SrtCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtCust.Size = New System.Drawing.Size(138, 28)
        Me.SrtCust.TabIndex = 4
        Me.SrtCust.TabStop = True
        Me.SrtCust.Text = "Sort by Customer "
        Me.SrtCust.UseVisualStyleBackColor = False
        '
        'FilterTBINV
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(799, 495)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTBINV"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TimeBilling Invoice Summary Options"
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents UseActNames As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents SSDate As System.Windows.Forms.RadioButton
    Public WithEvents SSCust As System.Windows.Forms.RadioButton
    Public WithEvents SSAct As System.Windows.Forms.RadioButton
    Public WithEvents SSJob As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents SrtDate As System.Windows.Forms.RadioButton
    Public WithEvents SrtJob As System.Windows.Forms.RadioButton
    Public WithEvents SrtAct As System.Windows.Forms.RadioButton
    Public WithEvents SrtCust As System.Windows.Forms.RadioButton
#End Region
End Class
