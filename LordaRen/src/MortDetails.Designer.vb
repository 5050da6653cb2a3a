<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MortDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents Box3 As System.Windows.Forms.TextBox
    Public WithEvents Box2 As System.Windows.Forms.TextBox
    Public WithEvents Box1 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CmdCalculate As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OptRepay As System.Windows.Forms.RadioButton
    Public WithEvents OptLoan As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MortDetails))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Box3 = New System.Windows.Forms.TextBox()
        Me.Box2 = New System.Windows.Forms.TextBox()
        Me.Box1 = New System.Windows.Forms.TextBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CmdCalculate = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptRepay = New System.Windows.Forms.RadioButton()
        Me.OptLoan = New System.Windows.Forms.RadioButton()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Box3)
        Me.Frame3.Controls.Add(Me.Box2)
        Me.Frame3.Controls.Add(Me.Box1)
        Me.Frame3.Controls.Add(Me.Combo1)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.Label3)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(62, 124)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(337, 169)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        '
        'Box3
        '
        Me.Box3.AcceptsReturn = True
        Me.Box3.BackColor = System.Drawing.SystemColors.Window
        Me.Box3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Box3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Box3.Location = New System.Drawing.Point(221, 89)
        Me.Box3.MaxLength = 0
        Me.Box3.Name = "Box3"
        Me.Box3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Box3.Size = New System.Drawing.Size(90, 22)
        Me.Box3.TabIndex = 2
        '
        'Box2
        '
        Me.Box2.AcceptsReturn = True
        Me.Box2.BackColor = System.Drawing.SystemColors.Window
        Me.Box2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Box2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Box2.Location = New System.Drawing.Point(221, 60)
        Me.Box2.MaxLength = 0
        Me.Box2.Name = "Box2"
        Me.Box2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Box2.Size = New System.Drawing.Size(90, 22)
        Me.Box2.TabIndex = 1
        '
        'Box1
        '
        Me.Box1.AcceptsReturn = True
        Me.Box1.BackColor = System.Drawing.SystemColors.Window
        Me.Box1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Box1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Box1.Location = New System.Drawing.Point(221, 27)
        Me.Box1.MaxLength = 0
        Me.Box1.Name = "Box1"
        Me.Box1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Box1.Size = New System.Drawing.Size(90, 22)
        Me.Box1.TabIndex = 0
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(221, 123)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(90, 24)
        Me.Combo1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(27, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(187, 19)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Payment available"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(27, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(187, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Term of loan (Years)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(27, 125)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(187, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Payments are made every"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(27, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(187, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Interest Rate (eg 7.5)"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CmdCalculate)
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(62, 310)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(337, 72)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'CmdCalculate
        '
        Me.CmdCalculate.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCalculate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCalculate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCalculate.Location = New System.Drawing.Point(230, 27)
        Me.CmdCalculate.Name = "CmdCalculate"
        Me.CmdCalculate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCalculate.Size = New System.Drawing.Size(81, 28)
        Me.CmdCalculate.TabIndex = 0
        Me.CmdCalculate.Text = "&Display"
        Me.CmdCalculate.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(45, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(81, 28)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "&Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptRepay)
        Me.Frame1.Controls.Add(Me.OptLoan)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(62, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 90)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        '
        'OptRepay
        '
        Me.OptRepay.BackColor = System.Drawing.SystemColors.Control
        Me.OptRepay.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRepay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRepay.Location = New System.Drawing.Point(80, 53)
        Me.OptRepay.Name = "OptRepay"
        Me.OptRepay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRepay.Size = New System.Drawing.Size(240, 28)
        Me.OptRepay.TabIndex = 7
        Me.OptRepay.TabStop = True
        Me.OptRepay.Text = "You know the repayment amount"
        Me.OptRepay.UseVisualStyleBackColor = False
        '
        'OptLoan
        '
        Me.OptLoan.BackColor = System.Drawing.SystemColors.Control
        Me.OptLoan.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLoan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLoan.Location = New System.Drawing.Point(80, 18)
        Me.OptLoan.Name = "OptLoan"
        Me.OptLoan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLoan.Size = New System.Drawing.Size(249, 28)
        Me.OptLoan.TabIndex = 6
        Me.OptLoan.TabStop = True
        Me.OptLoan.Text = "You know the loan amount"
        Me.OptLoan.UseVisualStyleBackColor = False
        '
        'MortDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(456, 412)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MortDetails"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Loan Details"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
