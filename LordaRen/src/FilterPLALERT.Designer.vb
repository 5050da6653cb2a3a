<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPLALERT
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptInclAll = New System.Windows.Forms.RadioButton()
        Me.OptInclExp = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptShowAll = New System.Windows.Forms.RadioButton()
        Me.OptShowAlerts = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ChkInclSaleOrders = New System.Windows.Forms.CheckBox()
        Me.ChkInclPurchOrders = New System.Windows.Forms.CheckBox()
        Me.ChkInclBills = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptPurchNo = New System.Windows.Forms.RadioButton()
        Me.OptSupplNo = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(30, 297)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(684, 72)
        Me.Frame2.TabIndex = 8
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(46, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 9
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(519, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 8
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptInclAll)
        Me.GroupBox1.Controls.Add(Me.OptInclExp)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(30, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(326, 96)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account Options"
        '
        'OptInclAll
        '
        Me.OptInclAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclAll.Location = New System.Drawing.Point(89, 27)
        Me.OptInclAll.Name = "OptInclAll"
        Me.OptInclAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclAll.Size = New System.Drawing.Size(202, 24)
        Me.OptInclAll.TabIndex = 7
        Me.OptInclAll.TabStop = True
        Me.OptInclAll.Text = "Income and Expense Accounts"
        Me.OptInclAll.UseVisualStyleBackColor = False
        '
        'OptInclExp
        '
        Me.OptInclExp.BackColor = System.Drawing.SystemColors.Control
        Me.OptInclExp.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInclExp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInclExp.Location = New System.Drawing.Point(89, 52)
        Me.OptInclExp.Name = "OptInclExp"
        Me.OptInclExp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInclExp.Size = New System.Drawing.Size(161, 33)
        Me.OptInclExp.TabIndex = 6
        Me.OptInclExp.TabStop = True
        Me.OptInclExp.Text = "Expense accounts only"
        Me.OptInclExp.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptShowAll)
        Me.GroupBox2.Controls.Add(Me.OptShowAlerts)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(388, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(326, 96)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Budget Alerts"
        '
        'OptShowAll
        '
        Me.OptShowAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptShowAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptShowAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptShowAll.Location = New System.Drawing.Point(89, 20)
        Me.OptShowAll.Name = "OptShowAll"
        Me.OptShowAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptShowAll.Size = New System.Drawing.Size(184, 24)
        Me.OptShowAll.TabIndex = 7
        Me.OptShowAll.TabStop = True
        Me.OptShowAll.Text = "Show all Budget Results"
        Me.OptShowAll.UseVisualStyleBackColor = False
        '
        'OptShowAlerts
        '
        Me.OptShowAlerts.BackColor = System.Drawing.SystemColors.Control
        Me.OptShowAlerts.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptShowAlerts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptShowAlerts.Location = New System.Drawing.Point(89, 50)
        Me.OptShowAlerts.Name = "OptShowAlerts"
        Me.OptShowAlerts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptShowAlerts.Size = New System.Drawing.Size(161, 33)
        Me.OptShowAlerts.TabIndex = 6
        Me.OptShowAlerts.TabStop = True
        Me.OptShowAlerts.Text = "Show Budget Alerts only"
        Me.OptShowAlerts.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.ChkInclSaleOrders)
        Me.GroupBox4.Controls.Add(Me.ChkInclPurchOrders)
        Me.GroupBox4.Controls.Add(Me.ChkInclBills)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(388, 137)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(326, 140)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Bills and Orders"
        '
        'ChkInclSaleOrders
        '
        Me.ChkInclSaleOrders.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclSaleOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclSaleOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclSaleOrders.Location = New System.Drawing.Point(89, 87)
        Me.ChkInclSaleOrders.Name = "ChkInclSaleOrders"
        Me.ChkInclSaleOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclSaleOrders.Size = New System.Drawing.Size(182, 28)
        Me.ChkInclSaleOrders.TabIndex = 28
        Me.ChkInclSaleOrders.Text = "Include Sales Orders"
        Me.ChkInclSaleOrders.UseVisualStyleBackColor = False
        '
        'ChkInclPurchOrders
        '
        Me.ChkInclPurchOrders.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclPurchOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclPurchOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclPurchOrders.Location = New System.Drawing.Point(89, 53)
        Me.ChkInclPurchOrders.Name = "ChkInclPurchOrders"
        Me.ChkInclPurchOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclPurchOrders.Size = New System.Drawing.Size(182, 28)
        Me.ChkInclPurchOrders.TabIndex = 27
        Me.ChkInclPurchOrders.Text = "Include Purchase Orders"
        Me.ChkInclPurchOrders.UseVisualStyleBackColor = False
        '
        'ChkInclBills
        '
        Me.ChkInclBills.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInclBills.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInclBills.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInclBills.Location = New System.Drawing.Point(89, 19)
        Me.ChkInclBills.Name = "ChkInclBills"
        Me.ChkInclBills.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInclBills.Size = New System.Drawing.Size(182, 28)
        Me.ChkInclBills.TabIndex = 26
        Me.ChkInclBills.Text = "Include Open Bills"
        Me.ChkInclBills.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptPurchNo)
        Me.GroupBox3.Controls.Add(Me.OptSupplNo)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(30, 137)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(326, 140)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reference Options"
        '
        'OptPurchNo
        '
        Me.OptPurchNo.BackColor = System.Drawing.SystemColors.Control
        Me.OptPurchNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPurchNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPurchNo.Location = New System.Drawing.Point(89, 20)
        Me.OptPurchNo.Name = "OptPurchNo"
        Me.OptPurchNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPurchNo.Size = New System.Drawing.Size(184, 24)
        Me.OptPurchNo.TabIndex = 7
        Me.OptPurchNo.TabStop = True
        Me.OptPurchNo.Text = "Use Purchase Number"
        Me.OptPurchNo.UseVisualStyleBackColor = False
        '
        'OptSupplNo
        '
        Me.OptSupplNo.BackColor = System.Drawing.SystemColors.Control
        Me.OptSupplNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSupplNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSupplNo.Location = New System.Drawing.Point(89, 50)
        Me.OptSupplNo.Name = "OptSupplNo"
        Me.OptSupplNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSupplNo.Size = New System.Drawing.Size(202, 33)
        Me.OptSupplNo.TabIndex = 6
        Me.OptSupplNo.TabStop = True
        Me.OptSupplNo.Text = "Use Supplier Invoice Number"
        Me.OptSupplNo.UseVisualStyleBackColor = False
        '
        'FilterPLALERT
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 391)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.Name = "FilterPLALERT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Budget Alert Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptInclAll As System.Windows.Forms.RadioButton
    Public WithEvents OptInclExp As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptShowAll As System.Windows.Forms.RadioButton
    Public WithEvents OptShowAlerts As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents ChkInclSaleOrders As System.Windows.Forms.CheckBox
    Public WithEvents ChkInclPurchOrders As System.Windows.Forms.CheckBox
    Public WithEvents ChkInclBills As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents OptPurchNo As System.Windows.Forms.RadioButton
    Public WithEvents OptSupplNo As System.Windows.Forms.RadioButton
End Class
