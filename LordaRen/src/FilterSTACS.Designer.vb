<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FilterSTACS
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents TxtCloseStock As System.Windows.Forms.TextBox
    Public WithEvents TxtOpenStock As System.Windows.Forms.TextBox
    Public WithEvents LblCloseStock As System.Windows.Forms.Label
    Public WithEvents LblOpenStock As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.TxtCloseStock = New System.Windows.Forms.TextBox
        Me.TxtOpenStock = New System.Windows.Forms.TextBox
        Me.LblCloseStock = New System.Windows.Forms.Label
        Me.LblOpenStock = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.TxtCloseStock)
        Me.Frame3.Controls.Add(Me.TxtOpenStock)
        Me.Frame3.Controls.Add(Me.LblCloseStock)
        Me.Frame3.Controls.Add(Me.LblOpenStock)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(44, 18)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(501, 152)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Stock Accounts"
        Me.TxtCloseStock.AcceptsReturn = True
        Me.TxtCloseStock.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCloseStock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCloseStock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCloseStock.Location = New System.Drawing.Point(224, 84)
        Me.TxtCloseStock.MaxLength = 0
        Me.TxtCloseStock.Name = "TxtCloseStock"
        Me.TxtCloseStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCloseStock.Size = New System.Drawing.Size(62, 21)
        Me.TxtCloseStock.TabIndex = 7
        Me.TxtCloseStock.Text = "Text1"
        Me.TxtOpenStock.AcceptsReturn = True
        Me.TxtOpenStock.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOpenStock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOpenStock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOpenStock.Location = New System.Drawing.Point(224, 40)
        Me.TxtOpenStock.MaxLength = 0
        Me.TxtOpenStock.Name = "TxtOpenStock"
        Me.TxtOpenStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOpenStock.Size = New System.Drawing.Size(62, 21)
        Me.TxtOpenStock.TabIndex = 6
        Me.TxtOpenStock.Text = "Text1"
        Me.LblCloseStock.BackColor = System.Drawing.SystemColors.Control
        Me.LblCloseStock.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCloseStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCloseStock.Location = New System.Drawing.Point(319, 87)
        Me.LblCloseStock.Name = "LblCloseStock"
        Me.LblCloseStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCloseStock.Size = New System.Drawing.Size(156, 20)
        Me.LblCloseStock.TabIndex = 9
        Me.LblOpenStock.BackColor = System.Drawing.SystemColors.Control
        Me.LblOpenStock.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOpenStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOpenStock.Location = New System.Drawing.Point(319, 44)
        Me.LblOpenStock.Name = "LblOpenStock"
        Me.LblOpenStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOpenStock.Size = New System.Drawing.Size(156, 20)
        Me.LblOpenStock.TabIndex = 8
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(45, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Closing Stock Account"
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(45, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Opening Stock Account"
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(44, 186)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(501, 72)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(69, 26)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(328, 26)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(590, 284)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSTACS"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stock Accounts"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
