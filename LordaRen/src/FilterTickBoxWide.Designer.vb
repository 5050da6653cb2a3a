<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTickBoxWide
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
    Public WithEvents LblHeading As System.Windows.Forms.Label
    Public WithEvents LstGroup As System.Windows.Forms.CheckedListBox
    Public WithEvents CmdAll As System.Windows.Forms.Button
    Public WithEvents CmdNone As System.Windows.Forms.Button
    Public WithEvents LblSel As System.Windows.Forms.Label
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblHeading = New System.Windows.Forms.Label()
        Me.LstGroup = New System.Windows.Forms.CheckedListBox()
        Me.CmdAll = New System.Windows.Forms.Button()
        Me.CmdNone = New System.Windows.Forms.Button()
        Me.LblSel = New System.Windows.Forms.Label()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblHeading
        '
        Me.LblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.LblHeading.ForeColor = System.Drawing.Color.Purple
        Me.LblHeading.Location = New System.Drawing.Point(12, 9)
        Me.LblHeading.Name = "LblHeading"
        Me.LblHeading.Size = New System.Drawing.Size(676, 20)
        '
        'LstGroup
        '
        Me.LstGroup.CheckOnClick = True
        Me.LstGroup.HorizontalScrollbar = True
        Me.LstGroup.Location = New System.Drawing.Point(12, 36)
        Me.LstGroup.Name = "LstGroup"
        Me.LstGroup.Size = New System.Drawing.Size(580, 304)
        Me.LstGroup.TabIndex = 0
        '
        'CmdAll
        '
        Me.CmdAll.Location = New System.Drawing.Point(603, 36)
        Me.CmdAll.Name = "CmdAll"
        Me.CmdAll.Size = New System.Drawing.Size(85, 28)
        Me.CmdAll.TabIndex = 1
        Me.CmdAll.Text = "All"
        '
        'CmdNone
        '
        Me.CmdNone.Location = New System.Drawing.Point(603, 72)
        Me.CmdNone.Name = "CmdNone"
        Me.CmdNone.Size = New System.Drawing.Size(85, 28)
        Me.CmdNone.TabIndex = 2
        Me.CmdNone.Text = "None"
        '
        'LblSel
        '
        Me.LblSel.Location = New System.Drawing.Point(12, 346)
        Me.LblSel.Name = "LblSel"
        Me.LblSel.Size = New System.Drawing.Size(580, 20)
        Me.LblSel.Text = ""
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(508, 380)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 3
        Me.Exit_Renamed.Text = "&OK"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(603, 380)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 4
        Me.Command1.Text = "Cancel"
        '
        'FilterTickBoxWide
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(700, 420)
        Me.Controls.Add(Me.LblHeading)
        Me.Controls.Add(Me.LstGroup)
        Me.Controls.Add(Me.CmdAll)
        Me.Controls.Add(Me.CmdNone)
        Me.Controls.Add(Me.LblSel)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.Controls.Add(Me.Command1)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterTickBoxWide"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
