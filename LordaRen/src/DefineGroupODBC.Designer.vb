<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DefineGroupODBC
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmbList As System.Windows.Forms.ComboBox
    Public WithEvents LblCLType As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents BottomBox As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefineGroupODBC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmbList = New System.Windows.Forms.ComboBox()
        Me.LblCLType = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomBox = New System.Windows.Forms.GroupBox()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.BottomBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmbList)
        Me.Frame1.Controls.Add(Me.LblCLType)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(45, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(417, 178)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        '
        'CmbList
        '
        Me.CmbList.BackColor = System.Drawing.SystemColors.Window
        Me.CmbList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbList.Location = New System.Drawing.Point(168, 112)
        Me.CmbList.Name = "CmbList"
        Me.CmbList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbList.Size = New System.Drawing.Size(178, 23)
        Me.CmbList.Sorted = True
        Me.CmbList.TabIndex = 8
        '
        'LblCLType
        '
        Me.LblCLType.BackColor = System.Drawing.SystemColors.Control
        Me.LblCLType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCLType.ForeColor = System.Drawing.Color.Blue
        Me.LblCLType.Location = New System.Drawing.Point(230, 71)
        Me.LblCLType.Name = "LblCLType"
        Me.LblCLType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCLType.Size = New System.Drawing.Size(152, 19)
        Me.LblCLType.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(45, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(188, 19)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "The Custom list name is for"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(80, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(72, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Report by"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(36, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(346, 37)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select the name of the Custom List box in MYOB that you use to define the Group." &
    ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'BottomBox
        '
        Me.BottomBox.BackColor = System.Drawing.SystemColors.Control
        Me.BottomBox.Controls.Add(Me.Exit_Renamed)
        Me.BottomBox.Controls.Add(Me.Command1)
        Me.BottomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BottomBox.Location = New System.Drawing.Point(45, 212)
        Me.BottomBox.Name = "BottomBox"
        Me.BottomBox.Padding = New System.Windows.Forms.Padding(0)
        Me.BottomBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomBox.Size = New System.Drawing.Size(417, 72)
        Me.BottomBox.TabIndex = 0
        Me.BottomBox.TabStop = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(283, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(83, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(36, 27)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(83, 28)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'DefineGroupODBC
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(506, 316)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.BottomBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(5, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DefineGroupODBC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Group Name"
        Me.Frame1.ResumeLayout(False)
        Me.BottomBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
