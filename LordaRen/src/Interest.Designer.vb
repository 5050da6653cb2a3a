<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Interest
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
    Public WithEvents LblResult As System.Windows.Forms.Label
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblResult = New System.Windows.Forms.Label()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblResult
        '
        Me.LblResult.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.LblResult.Location = New System.Drawing.Point(12, 12)
        Me.LblResult.Name = "LblResult"
        Me.LblResult.Size = New System.Drawing.Size(376, 130)
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(303, 152)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 0
        Me.Exit_Renamed.Text = "&OK"
        '
        'Interest
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Exit_Renamed
        Me.ClientSize = New System.Drawing.Size(400, 190)
        Me.Controls.Add(Me.LblResult)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Interest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compound Interest"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
