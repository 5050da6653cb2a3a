<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTBACT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.UseActNames = New System.Windows.Forms.CheckBox()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptValBilled = New System.Windows.Forms.RadioButton()
        Me.OptHours = New System.Windows.Forms.RadioButton()
        Me.OptValTotal = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptDaily = New System.Windows.Forms.RadioButton()
        Me.OptWeekly = New System.Windows.Forms.RadioButton()
        Me.OptMonthly = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.SrtDate = New System.Windows.Forms.RadioButton()
        Me.SrtEmpl = New System.Windows.Forms.RadioButton()
        Me.SrtAct = New System.Windows.Forms.RadioButton()
        Me.SrtCust = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SSDate = New System.Windows.Forms.RadioButton()
        Me.SSCust = New System.Windows.Forms.RadioButton()
        Me.SSAct = New System.Windows.Forms.RadioButton()
        Me.SSEmpl = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptSortDate = New System.Windows.Forms.RadioButton()
        Me.OptSortThird = New System.Windows.Forms.RadioButton()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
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
        Me.Frame3.Size = New System.Drawing.Size(851, 178)
        Me.Frame3.TabIndex = 9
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
        Me.GroupBox1.Location = New System.Drawing.Point(43, 27)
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
        Me.UseActNames.Location = New System.Drawing.Point(27, 85)
        Me.UseActNames.Name = "UseActNames"
        Me.UseActNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseActNames.Size = New System.Drawing.Size(138, 28)
        Me.UseActNames.TabIndex = 16
        Me.UseActNames.Text = "Use Activity Names"
        Me.UseActNames.UseVisualStyleBackColor = False
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(27, 51)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(152, 28)
        Me.OptDetail.TabIndex = 14
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Use Detail Format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(27, 18)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(152, 28)
        Me.OptSummary.TabIndex = 13
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Use Summary Format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptValBilled)
        Me.Frame5.Controls.Add(Me.OptHours)
        Me.Frame5.Controls.Add(Me.OptValTotal)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(599, 27)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(196, 130)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        '
        'OptValBilled
        '
        Me.OptValBilled.BackColor = System.Drawing.SystemColors.Control
        Me.OptValBilled.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptValBilled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptValBilled.Location = New System.Drawing.Point(27, 51)
        Me.OptValBilled.Name = "OptValBilled"
        Me.OptValBilled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptValBilled.Size = New System.Drawing.Size(152, 28)
        Me.OptValBilled.TabIndex = 15
        Me.OptValBilled.TabStop = True
        Me.OptValBilled.Text = "Show Billed Amount"
        Me.OptValBilled.UseVisualStyleBackColor = False
        '
        'OptHours
        '
        Me.OptHours.BackColor = System.Drawing.SystemColors.Control
        Me.OptHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptHours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptHours.Location = New System.Drawing.Point(27, 84)
        Me.OptHours.Name = "OptHours"
        Me.OptHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptHours.Size = New System.Drawing.Size(152, 28)
        Me.OptHours.TabIndex = 14
        Me.OptHours.TabStop = True
        Me.OptHours.Text = "Show Hours worked"
        Me.OptHours.UseVisualStyleBackColor = False
        '
        'OptValTotal
        '
        Me.OptValTotal.BackColor = System.Drawing.SystemColors.Control
        Me.OptValTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptValTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptValTotal.Location = New System.Drawing.Point(27, 18)
        Me.OptValTotal.Name = "OptValTotal"
        Me.OptValTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptValTotal.Size = New System.Drawing.Size(152, 28)
        Me.OptValTotal.TabIndex = 13
        Me.OptValTotal.TabStop = True
        Me.OptValTotal.Text = "Show Total Amount"
        Me.OptValTotal.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptDaily)
        Me.Frame4.Controls.Add(Me.OptWeekly)
        Me.Frame4.Controls.Add(Me.OptMonthly)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(318, 27)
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
        Me.Frame2.Location = New System.Drawing.Point(32, 383)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(851, 72)
        Me.Frame2.TabIndex = 8
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(62, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(677, 27)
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
        Me.Frame1.Controls.Add(Me.SrtDate)
        Me.Frame1.Controls.Add(Me.SrtEmpl)
        Me.Frame1.Controls.Add(Me.SrtAct)
        Me.Frame1.Controls.Add(Me.SrtCust)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(32, 212)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(635, 68)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "First Sort Options"
        '
        'SrtDate
        '
        Me.SrtDate.BackColor = System.Drawing.SystemColors.Control
        Me.SrtDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtDate.Location = New System.Drawing.Point(506, 23)
        Me.SrtDate.Name = "SrtDate"
        Me.SrtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtDate.Size = New System.Drawing.Size(107, 28)
        Me.SrtDate.TabIndex = 24
        Me.SrtDate.TabStop = True
        Me.SrtDate.Text = "Sort by Date "
        Me.SrtDate.UseVisualStyleBackColor = False
        '
        'SrtEmpl
        '
        Me.SrtEmpl.BackColor = System.Drawing.SystemColors.Control
        Me.SrtEmpl.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtEmpl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtEmpl.Location = New System.Drawing.Point(355, 23)
        Me.SrtEmpl.Name = "SrtEmpl"
        Me.SrtEmpl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtEmpl.Size = New System.Drawing.Size(134, 28)
        Me.SrtEmpl.TabIndex = 23
        Me.SrtEmpl.TabStop = True
        Me.SrtEmpl.Text = "Sort by Employee "
        Me.SrtEmpl.UseVisualStyleBackColor = False
        '
        'SrtAct
        '
        Me.SrtAct.BackColor = System.Drawing.SystemColors.Control
        Me.SrtAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtAct.Location = New System.Drawing.Point(65, 23)
        Me.SrtAct.Name = "SrtAct"
        Me.SrtAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtAct.Size = New System.Drawing.Size(114, 28)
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
        Me.SrtCust.Location = New System.Drawing.Point(199, 23)
        Me.SrtCust.Name = "SrtCust"
        Me.SrtCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtCust.Size = New System.Drawing.Size(125, 28)
        Me.SrtCust.TabIndex = 4
        Me.SrtCust.TabStop = True
        Me.SrtCust.Text = "Sort by Customer "
        Me.SrtCust.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.SSDate)
        Me.GroupBox2.Controls.Add(Me.SSCust)
        Me.GroupBox2.Controls.Add(Me.SSAct)
        Me.GroupBox2.Controls.Add(Me.SSEmpl)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(32, 300)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(635, 68)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Second Sort Options"
        '
        'SSDate
        '
        Me.SSDate.BackColor = System.Drawing.SystemColors.Control
        Me.SSDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSDate.Location = New System.Drawing.Point(506, 23)
        Me.SSDate.Name = "SSDate"
        Me.SSDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSDate.Size = New System.Drawing.Size(107, 28)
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
        Me.SSCust.Location = New System.Drawing.Point(199, 23)
        Me.SSCust.Name = "SSCust"
        Me.SSCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSCust.Size = New System.Drawing.Size(121, 28)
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
        Me.SSAct.Location = New System.Drawing.Point(65, 23)
        Me.SSAct.Name = "SSAct"
        Me.SSAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSAct.Size = New System.Drawing.Size(114, 28)
        Me.SSAct.TabIndex = 7
        Me.SSAct.TabStop = True
        Me.SSAct.Text = "Sort by Activity "
        Me.SSAct.UseVisualStyleBackColor = False
        '
        'SSEmpl
        '
        Me.SSEmpl.BackColor = System.Drawing.SystemColors.Control
        Me.SSEmpl.Cursor = System.Windows.Forms.Cursors.Default
        Me.SSEmpl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSEmpl.Location = New System.Drawing.Point(355, 23)
        Me.SSEmpl.Name = "SSEmpl"
        Me.SSEmpl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SSEmpl.Size = New System.Drawing.Size(134, 28)
        Me.SSEmpl.TabIndex = 4
        Me.SSEmpl.TabStop = True
        Me.SSEmpl.Text = "Sort by Employee"
        Me.SSEmpl.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptSortDate)
        Me.GroupBox3.Controls.Add(Me.OptSortThird)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(696, 212)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(187, 156)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Third Sort Options"
        '
        'OptSortDate
        '
        Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortDate.Location = New System.Drawing.Point(27, 57)
        Me.OptSortDate.Name = "OptSortDate"
        Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortDate.Size = New System.Drawing.Size(115, 28)
        Me.OptSortDate.TabIndex = 15
        Me.OptSortDate.TabStop = True
        Me.OptSortDate.Text = "Sort by Date "
        Me.OptSortDate.UseVisualStyleBackColor = False
        '
        'OptSortThird
        '
        Me.OptSortThird.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortThird.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortThird.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortThird.Location = New System.Drawing.Point(27, 23)
        Me.OptSortThird.Name = "OptSortThird"
        Me.OptSortThird.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortThird.Size = New System.Drawing.Size(135, 28)
        Me.OptSortThird.TabIndex = 13
        Me.OptSortThird.TabStop = True
        Me.OptSortThird.Text = "Sort by Third Item"
        Me.OptSortThird.UseVisualStyleBackColor = False
        '
        'FilterTBACT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(917, 477)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTBACT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TimeBilling ActivitySummary Options"
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3 As GroupBox
    Public WithEvents Frame5 As GroupBox
    Public WithEvents OptHours As RadioButton
    Public WithEvents OptValTotal As RadioButton
    Public WithEvents Frame4 As GroupBox
    Public WithEvents OptDaily As RadioButton
    Public WithEvents OptWeekly As RadioButton
    Public WithEvents OptMonthly As RadioButton
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents Frame1 As GroupBox
    Public WithEvents SrtAct As RadioButton
    Public WithEvents SrtCust As RadioButton
    Public WithEvents SrtEmpl As RadioButton
    Public WithEvents GroupBox1 As GroupBox
    Public WithEvents OptDetail As RadioButton
    Public WithEvents OptSummary As RadioButton
    Public WithEvents SrtDate As RadioButton
    Public WithEvents UseActNames As CheckBox
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents SSDate As RadioButton
    Public WithEvents SSCust As RadioButton
    Public WithEvents SSAct As RadioButton
    Public WithEvents SSEmpl As RadioButton
    Public WithEvents OptValBilled As RadioButton
    Public WithEvents GroupBox3 As GroupBox
    Public WithEvents OptSortDate As RadioButton
    Public WithEvents OptSortThird As RadioButton
End Class
