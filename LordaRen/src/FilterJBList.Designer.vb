<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBList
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptResult = New System.Windows.Forms.RadioButton()
        Me.SrtJBName = New System.Windows.Forms.RadioButton()
        Me.SrtJBNbr = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkOExp = New System.Windows.Forms.CheckBox()
        Me.ChkSurplus = New System.Windows.Forms.CheckBox()
        Me.ChkNP = New System.Windows.Forms.CheckBox()
        Me.ChkOInc = New System.Windows.Forms.CheckBox()
        Me.ChkGP = New System.Windows.Forms.CheckBox()
        Me.ChkExp = New System.Windows.Forms.CheckBox()
        Me.ChkInc = New System.Windows.Forms.CheckBox()
        Me.ChkCos = New System.Windows.Forms.CheckBox()
        Me.OptCol = New System.Windows.Forms.RadioButton()
        Me.OptRow = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkLY = New System.Windows.Forms.CheckBox()
        Me.ChkTY = New System.Windows.Forms.CheckBox()
        Me.OptTotals = New System.Windows.Forms.RadioButton()
        Me.OptMonths = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ChkCode = New System.Windows.Forms.CheckBox()
        Me.ChkName = New System.Windows.Forms.CheckBox()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.Frame2.Location = New System.Drawing.Point(33, 370)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(834, 80)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(69, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(619, 27)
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
        Me.Frame1.Controls.Add(Me.OptResult)
        Me.Frame1.Controls.Add(Me.SrtJBName)
        Me.Frame1.Controls.Add(Me.SrtJBNbr)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(323, 26)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(253, 138)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Sort Options"
        '
        'OptResult
        '
        Me.OptResult.BackColor = System.Drawing.SystemColors.Control
        Me.OptResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptResult.Location = New System.Drawing.Point(69, 96)
        Me.OptResult.Name = "OptResult"
        Me.OptResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptResult.Size = New System.Drawing.Size(152, 28)
        Me.OptResult.TabIndex = 6
        Me.OptResult.TabStop = True
        Me.OptResult.Text = "Sort by Job Surplus"
        Me.OptResult.UseVisualStyleBackColor = False
        '
        'SrtJBName
        '
        Me.SrtJBName.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJBName.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJBName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJBName.Location = New System.Drawing.Point(69, 62)
        Me.SrtJBName.Name = "SrtJBName"
        Me.SrtJBName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJBName.Size = New System.Drawing.Size(152, 28)
        Me.SrtJBName.TabIndex = 5
        Me.SrtJBName.TabStop = True
        Me.SrtJBName.Text = "Sort by Job Name"
        Me.SrtJBName.UseVisualStyleBackColor = False
        '
        'SrtJBNbr
        '
        Me.SrtJBNbr.BackColor = System.Drawing.SystemColors.Control
        Me.SrtJBNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.SrtJBNbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SrtJBNbr.Location = New System.Drawing.Point(69, 27)
        Me.SrtJBNbr.Name = "SrtJBNbr"
        Me.SrtJBNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SrtJBNbr.Size = New System.Drawing.Size(162, 28)
        Me.SrtJBNbr.TabIndex = 4
        Me.SrtJBNbr.TabStop = True
        Me.SrtJBNbr.Text = "Sort by Job Number"
        Me.SrtJBNbr.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkOExp)
        Me.Frame3.Controls.Add(Me.ChkSurplus)
        Me.Frame3.Controls.Add(Me.ChkNP)
        Me.Frame3.Controls.Add(Me.ChkOInc)
        Me.Frame3.Controls.Add(Me.ChkGP)
        Me.Frame3.Controls.Add(Me.ChkExp)
        Me.Frame3.Controls.Add(Me.ChkInc)
        Me.Frame3.Controls.Add(Me.ChkCos)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(377, 178)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(490, 172)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Print Options"
        '
        'ChkOExp
        '
        Me.ChkOExp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOExp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOExp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOExp.Location = New System.Drawing.Point(279, 92)
        Me.ChkOExp.Name = "ChkOExp"
        Me.ChkOExp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOExp.Size = New System.Drawing.Size(194, 28)
        Me.ChkOExp.TabIndex = 24
        Me.ChkOExp.Text = "Include Other Expenses"
        Me.ChkOExp.UseVisualStyleBackColor = False
        '
        'ChkSurplus
        '
        Me.ChkSurplus.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSurplus.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSurplus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSurplus.Location = New System.Drawing.Point(279, 126)
        Me.ChkSurplus.Name = "ChkSurplus"
        Me.ChkSurplus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSurplus.Size = New System.Drawing.Size(175, 28)
        Me.ChkSurplus.TabIndex = 23
        Me.ChkSurplus.Text = "Include Surplus"
        Me.ChkSurplus.UseVisualStyleBackColor = False
        '
        'ChkNP
        '
        Me.ChkNP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNP.Location = New System.Drawing.Point(279, 27)
        Me.ChkNP.Name = "ChkNP"
        Me.ChkNP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNP.Size = New System.Drawing.Size(191, 28)
        Me.ChkNP.TabIndex = 22
        Me.ChkNP.Text = "Include Net Profit"
        Me.ChkNP.UseVisualStyleBackColor = False
        '
        'ChkOInc
        '
        Me.ChkOInc.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOInc.Location = New System.Drawing.Point(279, 61)
        Me.ChkOInc.Name = "ChkOInc"
        Me.ChkOInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOInc.Size = New System.Drawing.Size(175, 28)
        Me.ChkOInc.TabIndex = 21
        Me.ChkOInc.Text = "Include Other Income"
        Me.ChkOInc.UseVisualStyleBackColor = False
        '
        'ChkGP
        '
        Me.ChkGP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGP.Location = New System.Drawing.Point(38, 92)
        Me.ChkGP.Name = "ChkGP"
        Me.ChkGP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGP.Size = New System.Drawing.Size(214, 28)
        Me.ChkGP.TabIndex = 20
        Me.ChkGP.Text = "Include Gross Profit"
        Me.ChkGP.UseVisualStyleBackColor = False
        '
        'ChkExp
        '
        Me.ChkExp.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExp.Location = New System.Drawing.Point(38, 126)
        Me.ChkExp.Name = "ChkExp"
        Me.ChkExp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExp.Size = New System.Drawing.Size(175, 28)
        Me.ChkExp.TabIndex = 19
        Me.ChkExp.Text = "Include Expenses"
        Me.ChkExp.UseVisualStyleBackColor = False
        '
        'ChkInc
        '
        Me.ChkInc.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInc.Location = New System.Drawing.Point(38, 27)
        Me.ChkInc.Name = "ChkInc"
        Me.ChkInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInc.Size = New System.Drawing.Size(181, 28)
        Me.ChkInc.TabIndex = 18
        Me.ChkInc.Text = "Include Income"
        Me.ChkInc.UseVisualStyleBackColor = False
        '
        'ChkCos
        '
        Me.ChkCos.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCos.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCos.Location = New System.Drawing.Point(38, 61)
        Me.ChkCos.Name = "ChkCos"
        Me.ChkCos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCos.Size = New System.Drawing.Size(175, 28)
        Me.ChkCos.TabIndex = 7
        Me.ChkCos.Text = "Include Cost of Sales"
        Me.ChkCos.UseVisualStyleBackColor = False
        '
        'OptCol
        '
        Me.OptCol.BackColor = System.Drawing.SystemColors.Control
        Me.OptCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCol.Location = New System.Drawing.Point(52, 62)
        Me.OptCol.Name = "OptCol"
        Me.OptCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCol.Size = New System.Drawing.Size(181, 28)
        Me.OptCol.TabIndex = 4
        Me.OptCol.TabStop = True
        Me.OptCol.Text = "Show Jobs in Columns"
        Me.OptCol.UseVisualStyleBackColor = False
        '
        'OptRow
        '
        Me.OptRow.BackColor = System.Drawing.SystemColors.Control
        Me.OptRow.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRow.Location = New System.Drawing.Point(52, 27)
        Me.OptRow.Name = "OptRow"
        Me.OptRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRow.Size = New System.Drawing.Size(152, 28)
        Me.OptRow.TabIndex = 5
        Me.OptRow.TabStop = True
        Me.OptRow.Text = "Show Jobs in Rows"
        Me.OptRow.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptRow)
        Me.GroupBox1.Controls.Add(Me.OptCol)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(33, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(253, 138)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Column Format"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkLY)
        Me.GroupBox2.Controls.Add(Me.ChkTY)
        Me.GroupBox2.Controls.Add(Me.OptTotals)
        Me.GroupBox2.Controls.Add(Me.OptMonths)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(33, 178)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(307, 172)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Accounting details"
        '
        'ChkLY
        '
        Me.ChkLY.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLY.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLY.Location = New System.Drawing.Point(189, 96)
        Me.ChkLY.Name = "ChkLY"
        Me.ChkLY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLY.Size = New System.Drawing.Size(92, 28)
        Me.ChkLY.TabIndex = 30
        Me.ChkLY.Text = "Last year"
        Me.ChkLY.UseVisualStyleBackColor = False
        '
        'ChkTY
        '
        Me.ChkTY.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTY.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTY.Location = New System.Drawing.Point(77, 96)
        Me.ChkTY.Name = "ChkTY"
        Me.ChkTY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTY.Size = New System.Drawing.Size(106, 28)
        Me.ChkTY.TabIndex = 29
        Me.ChkTY.Text = "This year"
        Me.ChkTY.UseVisualStyleBackColor = False
        '
        'OptTotals
        '
        Me.OptTotals.BackColor = System.Drawing.SystemColors.Control
        Me.OptTotals.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTotals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTotals.Location = New System.Drawing.Point(38, 27)
        Me.OptTotals.Name = "OptTotals"
        Me.OptTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTotals.Size = New System.Drawing.Size(181, 28)
        Me.OptTotals.TabIndex = 5
        Me.OptTotals.TabStop = True
        Me.OptTotals.Text = "Show Accounting totals"
        Me.OptTotals.UseVisualStyleBackColor = False
        '
        'OptMonths
        '
        Me.OptMonths.BackColor = System.Drawing.SystemColors.Control
        Me.OptMonths.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMonths.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMonths.Location = New System.Drawing.Point(38, 62)
        Me.OptMonths.Name = "OptMonths"
        Me.OptMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMonths.Size = New System.Drawing.Size(181, 28)
        Me.OptMonths.TabIndex = 4
        Me.OptMonths.TabStop = True
        Me.OptMonths.Text = "Show Month totals"
        Me.OptMonths.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.ChkCode)
        Me.GroupBox3.Controls.Add(Me.ChkName)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(614, 26)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(253, 138)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Job Details"
        '
        'ChkCode
        '
        Me.ChkCode.BackColor = System.Drawing.SystemColors.Control
        Me.ChkCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCode.Location = New System.Drawing.Point(69, 27)
        Me.ChkCode.Name = "ChkCode"
        Me.ChkCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCode.Size = New System.Drawing.Size(175, 28)
        Me.ChkCode.TabIndex = 28
        Me.ChkCode.Text = "Include Job Number"
        Me.ChkCode.UseVisualStyleBackColor = False
        '
        'ChkName
        '
        Me.ChkName.BackColor = System.Drawing.SystemColors.Control
        Me.ChkName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkName.Location = New System.Drawing.Point(69, 58)
        Me.ChkName.Name = "ChkName"
        Me.ChkName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkName.Size = New System.Drawing.Size(175, 28)
        Me.ChkName.TabIndex = 27
        Me.ChkName.Text = "Include Job Name"
        Me.ChkName.UseVisualStyleBackColor = False
        '
        'FilterJBList
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(907, 471)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterJBList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Options"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents SrtJBName As System.Windows.Forms.RadioButton
    Public WithEvents SrtJBNbr As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents ChkOExp As System.Windows.Forms.CheckBox
    Public WithEvents ChkSurplus As System.Windows.Forms.CheckBox
    Public WithEvents ChkNP As System.Windows.Forms.CheckBox
    Public WithEvents ChkOInc As System.Windows.Forms.CheckBox
    Public WithEvents ChkGP As System.Windows.Forms.CheckBox
    Public WithEvents ChkExp As System.Windows.Forms.CheckBox
    Public WithEvents ChkInc As System.Windows.Forms.CheckBox
    Public WithEvents ChkCos As System.Windows.Forms.CheckBox
    Public WithEvents OptCol As System.Windows.Forms.RadioButton
    Public WithEvents OptRow As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptTotals As System.Windows.Forms.RadioButton
    Public WithEvents OptMonths As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents ChkCode As System.Windows.Forms.CheckBox
    Public WithEvents ChkName As System.Windows.Forms.CheckBox
    Public WithEvents ChkLY As System.Windows.Forms.CheckBox
    Public WithEvents ChkTY As System.Windows.Forms.CheckBox
    Public WithEvents OptResult As System.Windows.Forms.RadioButton
End Class
