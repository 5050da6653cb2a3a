<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MYOBAuthWebPageForm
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
        Me.objWeb = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.txtURL = New System.Windows.Forms.TextBox()
        CType(Me.objWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objWeb
        '
        Me.objWeb.AllowExternalDrop = True
        Me.objWeb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.objWeb.CreationProperties = Nothing
        Me.objWeb.DefaultBackgroundColor = System.Drawing.Color.White
        Me.objWeb.Location = New System.Drawing.Point(0, 0)
        Me.objWeb.Name = "objWeb"
        Me.objWeb.Size = New System.Drawing.Size(922, 553)
        Me.objWeb.TabIndex = 0
        Me.objWeb.ZoomFactor = 1R
        '
        'txtURL
        '
        Me.txtURL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtURL.Location = New System.Drawing.Point(0, 559)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(922, 20)
        Me.txtURL.TabIndex = 1
        '
        'MYOBAuthWebPageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(922, 579)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.objWeb)
        Me.Name = "MYOBAuthWebPageForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MYOBAuthWebPageForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.objWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents objWeb As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
End Class
