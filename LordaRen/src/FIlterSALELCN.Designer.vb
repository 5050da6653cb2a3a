<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIlterSALELCN
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptSortLocation = New System.Windows.Forms.RadioButton()
        Me.OptSortCurrency = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptDetail = New System.Windows.Forms.RadioButton()
        Me.OptSummary = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(31, 153)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(528, 72)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(62, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 28)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(382, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptSortLocation)
        Me.GroupBox2.Controls.Add(Me.OptSortCurrency)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(31, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(246, 108)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sort Options"
        '
        'OptSortLocation
        '
        Me.OptSortLocation.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortLocation.Location = New System.Drawing.Point(51, 27)
        Me.OptSortLocation.Name = "OptSortLocation"
        Me.OptSortLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortLocation.Size = New System.Drawing.Size(162, 28)
        Me.OptSortLocation.TabIndex = 21
        Me.OptSortLocation.TabStop = True
        Me.OptSortLocation.Text = "Sort by Location"
        Me.OptSortLocation.UseVisualStyleBackColor = False
        '
        'OptSortCurrency
        '
        Me.OptSortCurrency.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCurrency.Location = New System.Drawing.Point(51, 61)
        Me.OptSortCurrency.Name = "OptSortCurrency"
        Me.OptSortCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCurrency.Size = New System.Drawing.Size(162, 28)
        Me.OptSortCurrency.TabIndex = 20
        Me.OptSortCurrency.TabStop = True
        Me.OptSortCurrency.Text = "Sort by Currency"
        Me.OptSortCurrency.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptDetail)
        Me.GroupBox1.Controls.Add(Me.OptSummary)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(313, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(246, 108)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Options"
        '
        'OptDetail
        '
        Me.OptDetail.BackColor = System.Drawing.SystemColors.Control
        Me.OptDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDetail.Location = New System.Drawing.Point(80, 61)
        Me.OptDetail.Name = "OptDetail"
        Me.OptDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDetail.Size = New System.Drawing.Size(143, 28)
        Me.OptDetail.TabIndex = 10
        Me.OptDetail.TabStop = True
        Me.OptDetail.Text = "Detail format"
        Me.OptDetail.UseVisualStyleBackColor = False
        '
        'OptSummary
        '
        Me.OptSummary.BackColor = System.Drawing.SystemColors.Control
        Me.OptSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSummary.Location = New System.Drawing.Point(80, 27)
        Me.OptSummary.Name = "OptSummary"
        Me.OptSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSummary.Size = New System.Drawing.Size(143, 28)
        Me.OptSummary.TabIndex = 9
        Me.OptSummary.TabStop = True
        Me.OptSummary.Text = "Summary format"
        Me.OptSummary.UseVisualStyleBackColor = False
        '
        'FIlterSALELCN
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(590, 246)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FIlterSALELCN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales by Location Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortLocation As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCurrency As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptDetail As System.Windows.Forms.RadioButton
    Public WithEvents OptSummary As System.Windows.Forms.RadioButton
#End Region
End Class
