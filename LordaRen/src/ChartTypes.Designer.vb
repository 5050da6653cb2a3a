<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartTypes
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
        Me.BottomBox = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.FrmRptLevel = New System.Windows.Forms.GroupBox
        Me.OptLine = New System.Windows.Forms.RadioButton
        Me.OptColumn = New System.Windows.Forms.RadioButton
        Me.OptBar = New System.Windows.Forms.RadioButton
        Me.OptPie = New System.Windows.Forms.RadioButton
        Me.BottomBox.SuspendLayout()
        Me.FrmRptLevel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomBox
        '
        Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
        Me.BottomBox.Controls.Add(Me.Command1)
        Me.BottomBox.Controls.Add(Me.Exit_Renamed)
        Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BottomBox.Location = New System.Drawing.Point(31, 170)
        Me.BottomBox.Name = "BottomBox"
        Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
        Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomBox.Size = New System.Drawing.Size(322, 72)
        Me.BottomBox.TabIndex = 44
        Me.BottomBox.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(33, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(83, 28)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(200, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'FrmRptLevel
        '
        Me.FrmRptLevel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmRptLevel.Controls.Add(Me.OptLine)
        Me.FrmRptLevel.Controls.Add(Me.OptColumn)
        Me.FrmRptLevel.Controls.Add(Me.OptBar)
        Me.FrmRptLevel.Controls.Add(Me.OptPie)
        Me.FrmRptLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmRptLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmRptLevel.Location = New System.Drawing.Point(31, 21)
        Me.FrmRptLevel.Name = "FrmRptLevel"
        Me.FrmRptLevel.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmRptLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrmRptLevel.Size = New System.Drawing.Size(322, 133)
        Me.FrmRptLevel.TabIndex = 43
        Me.FrmRptLevel.TabStop = False
        Me.FrmRptLevel.Text = "Chart Types"
        '
        'OptLine
        '
        Me.OptLine.BackColor = System.Drawing.SystemColors.Control
        Me.OptLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLine.Location = New System.Drawing.Point(53, 67)
        Me.OptLine.Name = "OptLine"
        Me.OptLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLine.Size = New System.Drawing.Size(117, 33)
        Me.OptLine.TabIndex = 22
        Me.OptLine.TabStop = True
        Me.OptLine.Text = "Line Chart"
        Me.OptLine.UseVisualStyleBackColor = False
        '
        'OptColumn
        '
        Me.OptColumn.BackColor = System.Drawing.SystemColors.Control
        Me.OptColumn.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptColumn.Location = New System.Drawing.Point(178, 26)
        Me.OptColumn.Name = "OptColumn"
        Me.OptColumn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptColumn.Size = New System.Drawing.Size(105, 33)
        Me.OptColumn.TabIndex = 21
        Me.OptColumn.TabStop = True
        Me.OptColumn.Text = "Column Chart"
        Me.OptColumn.UseVisualStyleBackColor = False
        '
        'OptBar
        '
        Me.OptBar.BackColor = System.Drawing.SystemColors.Control
        Me.OptBar.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBar.Location = New System.Drawing.Point(53, 26)
        Me.OptBar.Name = "OptBar"
        Me.OptBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBar.Size = New System.Drawing.Size(95, 33)
        Me.OptBar.TabIndex = 20
        Me.OptBar.TabStop = True
        Me.OptBar.Text = "Bar Chart"
        Me.OptBar.UseVisualStyleBackColor = False
        '
        'OptPie
        '
        Me.OptPie.BackColor = System.Drawing.SystemColors.Control
        Me.OptPie.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPie.Location = New System.Drawing.Point(178, 71)
        Me.OptPie.Name = "OptPie"
        Me.OptPie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPie.Size = New System.Drawing.Size(95, 24)
        Me.OptPie.TabIndex = 19
        Me.OptPie.TabStop = True
        Me.OptPie.Text = "Pie Chart"
        Me.OptPie.UseVisualStyleBackColor = False
        '
        'ChartTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 270)
        Me.ControlBox = False
        Me.Controls.Add(Me.BottomBox)
        Me.Controls.Add(Me.FrmRptLevel)
        Me.KeyPreview = True
        Me.Name = "ChartTypes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Chart Types"
        Me.BottomBox.ResumeLayout(False)
        Me.FrmRptLevel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents BottomBox As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents FrmRptLevel As System.Windows.Forms.GroupBox
    Public WithEvents OptLine As System.Windows.Forms.RadioButton
    Public WithEvents OptColumn As System.Windows.Forms.RadioButton
    Public WithEvents OptBar As System.Windows.Forms.RadioButton
    Public WithEvents OptPie As System.Windows.Forms.RadioButton
End Class
