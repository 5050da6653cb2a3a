<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOpts
    Inherits System.Windows.Forms.Form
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
    Public WithEvents LblStatus As System.Windows.Forms.Label
    Public WithEvents LblLock As System.Windows.Forms.Label
    Public WithEvents CmdRegister As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.LblLock = New System.Windows.Forms.Label()
        Me.CmdRegister = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblStatus
        '
        Me.LblStatus.Location = New System.Drawing.Point(12, 12)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(356, 40)
        '
        'LblLock
        '
        Me.LblLock.Location = New System.Drawing.Point(12, 56)
        Me.LblLock.Name = "LblLock"
        Me.LblLock.Size = New System.Drawing.Size(356, 20)
        '
        'CmdRegister
        '
        Me.CmdRegister.Location = New System.Drawing.Point(12, 100)
        Me.CmdRegister.Name = "CmdRegister"
        Me.CmdRegister.Size = New System.Drawing.Size(170, 28)
        Me.CmdRegister.TabIndex = 0
        Me.CmdRegister.Text = "Enter registration key..."
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(283, 100)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "Close"
        '
        'RegOpts
        '
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(380, 140)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.LblLock)
        Me.Controls.Add(Me.CmdRegister)
        Me.Controls.Add(Me.Command1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOpts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
