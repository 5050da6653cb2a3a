<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBPROF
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptName = New System.Windows.Forms.RadioButton()
        Me.OptNumber = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptSelManager = New System.Windows.Forms.RadioButton()
        Me.OptSelContact = New System.Windows.Forms.RadioButton()
        Me.OptSelJob = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmbYears = New System.Windows.Forms.ComboBox()
        Me.ChkActivity = New System.Windows.Forms.CheckBox()
        Me.ChkHighlight = New System.Windows.Forms.CheckBox()
        Me.TxtPCent = New System.Windows.Forms.TextBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.ChkLookBack = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptName)
        Me.GroupBox2.Controls.Add(Me.OptNumber)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(326, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(265, 144)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sort Options"
        '
        'OptName
        '
        Me.OptName.BackColor = System.Drawing.SystemColors.Control
        Me.OptName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptName.Location = New System.Drawing.Point(50, 64)
        Me.OptName.Name = "OptName"
        Me.OptName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptName.Size = New System.Drawing.Size(178, 28)
        Me.OptName.TabIndex = 8
        Me.OptName.TabStop = True
        Me.OptName.Text = "Sort by Job Name"
        Me.OptName.UseVisualStyleBackColor = False
        '
        'OptNumber
        '
        Me.OptNumber.BackColor = System.Drawing.SystemColors.Control
        Me.OptNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNumber.Location = New System.Drawing.Point(50, 30)
        Me.OptNumber.Name = "OptNumber"
        Me.OptNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNumber.Size = New System.Drawing.Size(178, 28)
        Me.OptNumber.TabIndex = 6
        Me.OptNumber.TabStop = True
        Me.OptNumber.Text = "Sort By Job Number"
        Me.OptNumber.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptSelManager)
        Me.GroupBox3.Controls.Add(Me.OptSelContact)
        Me.GroupBox3.Controls.Add(Me.OptSelJob)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(26, 23)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(265, 144)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select Options"
        '
        'OptSelManager
        '
        Me.OptSelManager.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelManager.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelManager.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelManager.Location = New System.Drawing.Point(50, 64)
        Me.OptSelManager.Name = "OptSelManager"
        Me.OptSelManager.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelManager.Size = New System.Drawing.Size(178, 28)
        Me.OptSelManager.TabIndex = 8
        Me.OptSelManager.TabStop = True
        Me.OptSelManager.Text = "Select by Manager"
        Me.OptSelManager.UseVisualStyleBackColor = False
        '
        'OptSelContact
        '
        Me.OptSelContact.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelContact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelContact.Location = New System.Drawing.Point(50, 98)
        Me.OptSelContact.Name = "OptSelContact"
        Me.OptSelContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelContact.Size = New System.Drawing.Size(151, 28)
        Me.OptSelContact.TabIndex = 7
        Me.OptSelContact.TabStop = True
        Me.OptSelContact.Text = "Select by Contact"
        Me.OptSelContact.UseVisualStyleBackColor = False
        '
        'OptSelJob
        '
        Me.OptSelJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelJob.Location = New System.Drawing.Point(50, 30)
        Me.OptSelJob.Name = "OptSelJob"
        Me.OptSelJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelJob.Size = New System.Drawing.Size(178, 28)
        Me.OptSelJob.TabIndex = 6
        Me.OptSelJob.TabStop = True
        Me.OptSelJob.Text = "Select by Job"
        Me.OptSelJob.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.ChkLookBack)
        Me.GroupBox4.Controls.Add(Me.CmbYears)
        Me.GroupBox4.Controls.Add(Me.ChkActivity)
        Me.GroupBox4.Controls.Add(Me.ChkHighlight)
        Me.GroupBox4.Controls.Add(Me.TxtPCent)
        Me.GroupBox4.Controls.Add(Me.ChkNewPage)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(26, 184)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(562, 115)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Report Options"
        '
        'CmbYears
        '
        Me.CmbYears.BackColor = System.Drawing.SystemColors.Window
        Me.CmbYears.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbYears.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbYears.Location = New System.Drawing.Point(427, 67)
        Me.CmbYears.Name = "CmbYears"
        Me.CmbYears.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbYears.Size = New System.Drawing.Size(70, 23)
        Me.CmbYears.Sorted = True
        Me.CmbYears.TabIndex = 21
        '
        'ChkActivity
        '
        Me.ChkActivity.BackColor = System.Drawing.SystemColors.Control
        Me.ChkActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkActivity.Location = New System.Drawing.Point(50, 29)
        Me.ChkActivity.Name = "ChkActivity"
        Me.ChkActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkActivity.Size = New System.Drawing.Size(267, 28)
        Me.ChkActivity.TabIndex = 20
        Me.ChkActivity.Text = "Show only where Activity in Selected Period"
        Me.ChkActivity.UseVisualStyleBackColor = False
        '
        'ChkHighlight
        '
        Me.ChkHighlight.BackColor = System.Drawing.SystemColors.Control
        Me.ChkHighlight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkHighlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkHighlight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkHighlight.Location = New System.Drawing.Point(50, 65)
        Me.ChkHighlight.Name = "ChkHighlight"
        Me.ChkHighlight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkHighlight.Size = New System.Drawing.Size(156, 28)
        Me.ChkHighlight.TabIndex = 19
        Me.ChkHighlight.Text = "Highlight Profit below %"
        Me.ChkHighlight.UseVisualStyleBackColor = False
        '
        'TxtPCent
        '
        Me.TxtPCent.AcceptsReturn = True
        Me.TxtPCent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPCent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPCent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPCent.Location = New System.Drawing.Point(214, 68)
        Me.TxtPCent.MaxLength = 0
        Me.TxtPCent.Name = "TxtPCent"
        Me.TxtPCent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPCent.Size = New System.Drawing.Size(51, 21)
        Me.TxtPCent.TabIndex = 18
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(340, 29)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(194, 28)
        Me.ChkNewPage.TabIndex = 17
        Me.ChkNewPage.Text = "New page for each  selection"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(26, 315)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(565, 72)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(45, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(417, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'ChkLookBack
        '
        Me.ChkLookBack.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLookBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLookBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLookBack.Location = New System.Drawing.Point(340, 63)
        Me.ChkLookBack.Name = "ChkLookBack"
        Me.ChkLookBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLookBack.Size = New System.Drawing.Size(85, 28)
        Me.ChkLookBack.TabIndex = 31
        Me.ChkLookBack.Text = "Look Back"
        Me.ChkLookBack.UseVisualStyleBackColor = False
        '
        'FilterJBPROF
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(622, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBPROF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptName As System.Windows.Forms.RadioButton
    Public WithEvents OptNumber As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents OptSelManager As System.Windows.Forms.RadioButton
    Public WithEvents OptSelContact As System.Windows.Forms.RadioButton
    Public WithEvents OptSelJob As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents TxtPCent As System.Windows.Forms.TextBox
    Public WithEvents ChkHighlight As System.Windows.Forms.CheckBox
    Public WithEvents ChkActivity As System.Windows.Forms.CheckBox
    Public WithEvents CmbYears As System.Windows.Forms.ComboBox
    Public WithEvents ChkLookBack As System.Windows.Forms.CheckBox
End Class
