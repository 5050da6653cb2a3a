<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetTRDFile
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
    Public WithEvents LblFileName As System.Windows.Forms.Label
    Public WithEvents LblFile As System.Windows.Forms.Label
    Public WithEvents CmdChange As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblFileName = New System.Windows.Forms.Label()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.CmdChange = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblFileName
        '
        Me.LblFileName.Location = New System.Drawing.Point(12, 12)
        Me.LblFileName.Name = "LblFileName"
        Me.LblFileName.Size = New System.Drawing.Size(416, 20)
        '
        'LblFile
        '
        Me.LblFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFile.Location = New System.Drawing.Point(12, 40)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(416, 20)
        '
        'CmdChange
        '
        Me.CmdChange.Location = New System.Drawing.Point(12, 90)
        Me.CmdChange.Name = "CmdChange"
        Me.CmdChange.Size = New System.Drawing.Size(85, 28)
        Me.CmdChange.TabIndex = 0
        Me.CmdChange.Text = "Change..."
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(248, 90)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(343, 90)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        '
        'GetTRDFile
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(440, 130)
        Me.Controls.Add(Me.LblFileName)
        Me.Controls.Add(Me.LblFile)
        Me.Controls.Add(Me.CmdChange)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.Controls.Add(Me.Command1)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GetTRDFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select File"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
