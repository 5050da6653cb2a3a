<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSPComm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents OptSalesperson As System.Windows.Forms.RadioButton
    Public WithEvents OptItem As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OptClosed As System.Windows.Forms.RadioButton
    Public WithEvents OptPayment As System.Windows.Forms.RadioButton
    Public WithEvents OptInvoice As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents ChkIncludeNoSP As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptSalesperson = New System.Windows.Forms.RadioButton()
        Me.OptItem = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.OptClosed = New System.Windows.Forms.RadioButton()
        Me.OptPayment = New System.Windows.Forms.RadioButton()
        Me.OptInvoice = New System.Windows.Forms.RadioButton()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkLocal = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkIncludeNoSP = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptSalesperson)
        Me.Frame1.Controls.Add(Me.OptItem)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 186)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(434, 116)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Commission Rate"
        '
        'OptSalesperson
        '
        Me.OptSalesperson.BackColor = System.Drawing.SystemColors.Control
        Me.OptSalesperson.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSalesperson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSalesperson.Location = New System.Drawing.Point(98, 27)
        Me.OptSalesperson.Name = "OptSalesperson"
        Me.OptSalesperson.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSalesperson.Size = New System.Drawing.Size(302, 28)
        Me.OptSalesperson.TabIndex = 13
        Me.OptSalesperson.TabStop = True
        Me.OptSalesperson.Text = "Use the rate for each Salesperson"
        Me.OptSalesperson.UseVisualStyleBackColor = False
        '
        'OptItem
        '
        Me.OptItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptItem.Location = New System.Drawing.Point(98, 62)
        Me.OptItem.Name = "OptItem"
        Me.OptItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptItem.Size = New System.Drawing.Size(302, 28)
        Me.OptItem.TabIndex = 12
        Me.OptItem.TabStop = True
        Me.OptItem.Text = "Use the rate for each Item"
        Me.OptItem.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptClosed)
        Me.Frame5.Controls.Add(Me.OptPayment)
        Me.Frame5.Controls.Add(Me.OptInvoice)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(53, 18)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(434, 152)
        Me.Frame5.TabIndex = 7
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Commission Timing"
        '
        'OptClosed
        '
        Me.OptClosed.BackColor = System.Drawing.SystemColors.Control
        Me.OptClosed.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptClosed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptClosed.Location = New System.Drawing.Point(98, 62)
        Me.OptClosed.Name = "OptClosed"
        Me.OptClosed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptClosed.Size = New System.Drawing.Size(311, 28)
        Me.OptClosed.TabIndex = 10
        Me.OptClosed.TabStop = True
        Me.OptClosed.Text = "Calculate commission when invoice is paid"
        Me.OptClosed.UseVisualStyleBackColor = False
        '
        'OptPayment
        '
        Me.OptPayment.BackColor = System.Drawing.SystemColors.Control
        Me.OptPayment.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPayment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPayment.Location = New System.Drawing.Point(98, 98)
        Me.OptPayment.Name = "OptPayment"
        Me.OptPayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPayment.Size = New System.Drawing.Size(302, 28)
        Me.OptPayment.TabIndex = 9
        Me.OptPayment.TabStop = True
        Me.OptPayment.Text = "Calculate commission on any payment"
        Me.OptPayment.UseVisualStyleBackColor = False
        '
        'OptInvoice
        '
        Me.OptInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.OptInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInvoice.Location = New System.Drawing.Point(98, 27)
        Me.OptInvoice.Name = "OptInvoice"
        Me.OptInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInvoice.Size = New System.Drawing.Size(284, 28)
        Me.OptInvoice.TabIndex = 8
        Me.OptInvoice.TabStop = True
        Me.OptInvoice.Text = "Calculate commission on invoice date"
        Me.OptInvoice.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkLocal)
        Me.Frame4.Controls.Add(Me.ChkNewPage)
        Me.Frame4.Controls.Add(Me.ChkIncludeNoSP)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(522, 18)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(364, 284)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Report Options"
        '
        'ChkLocal
        '
        Me.ChkLocal.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLocal.Location = New System.Drawing.Point(80, 96)
        Me.ChkLocal.Name = "ChkLocal"
        Me.ChkLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLocal.Size = New System.Drawing.Size(189, 28)
        Me.ChkLocal.TabIndex = 38
        Me.ChkLocal.Text = "Convert Currencies to Local"
        Me.ChkLocal.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(80, 27)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(258, 28)
        Me.ChkNewPage.TabIndex = 5
        Me.ChkNewPage.Text = "New page for each SalesPerson"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkIncludeNoSP
        '
        Me.ChkIncludeNoSP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkIncludeNoSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkIncludeNoSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkIncludeNoSP.Location = New System.Drawing.Point(80, 62)
        Me.ChkIncludeNoSP.Name = "ChkIncludeNoSP"
        Me.ChkIncludeNoSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkIncludeNoSP.Size = New System.Drawing.Size(240, 28)
        Me.ChkIncludeNoSP.TabIndex = 4
        Me.ChkIncludeNoSP.Text = "Include sales with no Saleperson"
        Me.ChkIncludeNoSP.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(54, 319)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(832, 72)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(80, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(654, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FilterSPComm
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(937, 415)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSPComm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Report Options"
        Me.Frame1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkLocal As System.Windows.Forms.CheckBox
End Class
