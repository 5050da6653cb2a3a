<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTALVILIX1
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
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OptIdent As System.Windows.Forms.RadioButton
    Public WithEvents OptList As System.Windows.Forms.RadioButton
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptIdent = New System.Windows.Forms.RadioButton()
        Me.OptList = New System.Windows.Forms.RadioButton()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Location = New System.Drawing.Point(12, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(276, 70)
        Me.Frame1.Text = "Group customers by"
        '
        'OptIdent
        '
        Me.OptIdent.Location = New System.Drawing.Point(12, 18)
        Me.OptIdent.Name = "OptIdent"
        Me.OptIdent.Size = New System.Drawing.Size(250, 20)
        Me.OptIdent.TabIndex = 0
        Me.OptIdent.Text = "Identifiers"
        '
        'OptList
        '
        Me.OptList.Location = New System.Drawing.Point(12, 42)
        Me.OptList.Name = "OptList"
        Me.OptList.Size = New System.Drawing.Size(250, 20)
        Me.OptList.TabIndex = 1
        Me.OptList.Text = "Custom Lists"
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(108, 90)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(203, 90)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        '
        'FilterTALVILIX1
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(300, 130)
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.OptIdent)
        Me.Frame1.Controls.Add(Me.OptList)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.Controls.Add(Me.Command1)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTALVILIX1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer List"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
