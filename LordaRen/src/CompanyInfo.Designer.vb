<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanyInfo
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
    Public WithEvents TxtDetails As System.Windows.Forms.TextBox
    Public WithEvents ChkPhone As System.Windows.Forms.CheckBox
    Public WithEvents ChkFax As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents TxtLogo As System.Windows.Forms.TextBox
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TxtDetails = New System.Windows.Forms.TextBox()
        Me.ChkPhone = New System.Windows.Forms.CheckBox()
        Me.ChkFax = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtLogo = New System.Windows.Forms.TextBox()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxtDetails
        '
        Me.TxtDetails.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TxtDetails.Multiline = True
        Me.TxtDetails.ReadOnly = True
        Me.TxtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtDetails.Location = New System.Drawing.Point(12, 12)
        Me.TxtDetails.Name = "TxtDetails"
        Me.TxtDetails.Size = New System.Drawing.Size(456, 260)
        Me.TxtDetails.TabIndex = 0
        '
        'ChkPhone
        '
        Me.ChkPhone.Location = New System.Drawing.Point(12, 282)
        Me.ChkPhone.Name = "ChkPhone"
        Me.ChkPhone.Size = New System.Drawing.Size(220, 20)
        Me.ChkPhone.TabIndex = 1
        Me.ChkPhone.Text = "Show phone in report headings"
        '
        'ChkFax
        '
        Me.ChkFax.Location = New System.Drawing.Point(240, 282)
        Me.ChkFax.Name = "ChkFax"
        Me.ChkFax.Size = New System.Drawing.Size(220, 20)
        Me.ChkFax.TabIndex = 2
        Me.ChkFax.Text = "Show fax in report headings"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 312)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Logo file"
        '
        'TxtLogo
        '
        Me.TxtLogo.Location = New System.Drawing.Point(105, 309)
        Me.TxtLogo.Name = "TxtLogo"
        Me.TxtLogo.Size = New System.Drawing.Size(363, 20)
        Me.TxtLogo.TabIndex = 3
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(288, 345)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 4
        Me.Exit_Renamed.Text = "&OK"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(383, 345)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "Cancel"
        '
        'CompanyInfo
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(480, 385)
        Me.Controls.Add(Me.TxtDetails)
        Me.Controls.Add(Me.ChkPhone)
        Me.Controls.Add(Me.ChkFax)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtLogo)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.Controls.Add(Me.Command1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CompanyInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Company Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
