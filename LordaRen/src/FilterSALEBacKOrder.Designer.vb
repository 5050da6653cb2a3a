<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSALEBacKOrder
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptSortSuppl = New System.Windows.Forms.RadioButton()
        Me.OptSortItem = New System.Windows.Forms.RadioButton()
        Me.OptSortPrmDate = New System.Windows.Forms.RadioButton()
        Me.OptSortDate = New System.Windows.Forms.RadioButton()
        Me.OptSortCust = New System.Windows.Forms.RadioButton()
        Me.Frame2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 213)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(419, 72)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(71, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(287, 27)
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
        Me.GroupBox2.Controls.Add(Me.OptSortSuppl)
        Me.GroupBox2.Controls.Add(Me.OptSortItem)
        Me.GroupBox2.Controls.Add(Me.OptSortPrmDate)
        Me.GroupBox2.Controls.Add(Me.OptSortDate)
        Me.GroupBox2.Controls.Add(Me.OptSortCust)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(24, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(424, 171)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sort Options"
        '
        'OptSortSuppl
        '
        Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortSuppl.Location = New System.Drawing.Point(257, 74)
        Me.OptSortSuppl.Name = "OptSortSuppl"
        Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortSuppl.Size = New System.Drawing.Size(136, 28)
        Me.OptSortSuppl.TabIndex = 24
        Me.OptSortSuppl.TabStop = True
        Me.OptSortSuppl.Text = "Sort by Supplier"
        Me.OptSortSuppl.UseVisualStyleBackColor = False
        '
        'OptSortItem
        '
        Me.OptSortItem.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortItem.Location = New System.Drawing.Point(257, 34)
        Me.OptSortItem.Name = "OptSortItem"
        Me.OptSortItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortItem.Size = New System.Drawing.Size(136, 28)
        Me.OptSortItem.TabIndex = 23
        Me.OptSortItem.TabStop = True
        Me.OptSortItem.Text = "Sort by Item"
        Me.OptSortItem.UseVisualStyleBackColor = False
        '
        'OptSortPrmDate
        '
        Me.OptSortPrmDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortPrmDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortPrmDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortPrmDate.Location = New System.Drawing.Point(50, 114)
        Me.OptSortPrmDate.Name = "OptSortPrmDate"
        Me.OptSortPrmDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortPrmDate.Size = New System.Drawing.Size(168, 28)
        Me.OptSortPrmDate.TabIndex = 22
        Me.OptSortPrmDate.TabStop = True
        Me.OptSortPrmDate.Text = "Sort by Promised Date"
        Me.OptSortPrmDate.UseVisualStyleBackColor = False
        '
        'OptSortDate
        '
        Me.OptSortDate.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortDate.Location = New System.Drawing.Point(50, 74)
        Me.OptSortDate.Name = "OptSortDate"
        Me.OptSortDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortDate.Size = New System.Drawing.Size(143, 28)
        Me.OptSortDate.TabIndex = 21
        Me.OptSortDate.TabStop = True
        Me.OptSortDate.Text = "Sort by Date"
        Me.OptSortDate.UseVisualStyleBackColor = False
        '
        'OptSortCust
        '
        Me.OptSortCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortCust.Location = New System.Drawing.Point(50, 34)
        Me.OptSortCust.Name = "OptSortCust"
        Me.OptSortCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortCust.Size = New System.Drawing.Size(162, 28)
        Me.OptSortCust.TabIndex = 20
        Me.OptSortCust.TabStop = True
        Me.OptSortCust.Text = "Sort by Customer"
        Me.OptSortCust.UseVisualStyleBackColor = False
        '
        'FilterSALEBacKOrder
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(477, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterSALEBacKOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Back Order Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortPrmDate As System.Windows.Forms.RadioButton
    Public WithEvents OptSortDate As System.Windows.Forms.RadioButton
    Public WithEvents OptSortCust As System.Windows.Forms.RadioButton
    Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
    Public WithEvents OptSortItem As System.Windows.Forms.RadioButton
End Class
