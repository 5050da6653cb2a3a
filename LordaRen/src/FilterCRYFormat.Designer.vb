<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCRYFormat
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
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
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
        Me.Frame1.Text = "Format"
        '
        'OptSummary
        '
        Me.OptSummary.Location = New System.Drawing.Point(12, 18)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.Size = New System.Drawing.Size(250, 20)
        Me.OptSummary.TabIndex = 0
        Me.OptSummary.Text = "Summary"
        '
        'OptDetail
        '
        Me.OptDetail.Location = New System.Drawing.Point(12, 42)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.Size = New System.Drawing.Size(250, 20)
        Me.OptDetail.TabIndex = 1
        Me.OptDetail.Text = "Detail"
        '
        'ChkNewPage
        '
        Me.ChkNewPage.Location = New System.Drawing.Point(12, 84)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.Size = New System.Drawing.Size(276, 20)
        Me.ChkNewPage.TabIndex = 2
        Me.ChkNewPage.Text = "New page for each currency"
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.Location = New System.Drawing.Point(108, 112)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.Size = New System.Drawing.Size(85, 28)
        Me.Exit_Renamed.TabIndex = 3
        Me.Exit_Renamed.Text = "&OK"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(203, 112)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 28)
        Me.Command1.TabIndex = 4
        Me.Command1.Text = "Cancel"
        '
        'FilterCRYFormat
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(300, 150)
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.OptSummary)
        Me.Frame1.Controls.Add(Me.OptDetail)
        Me.Controls.Add(Me.ChkNewPage)
        Me.Controls.Add(Me.Exit_Renamed)
        Me.Controls.Add(Me.Command1)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterCRYFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Format"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
