<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPurchOrders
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
	Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Public WithEvents TxtStage As System.Windows.Forms.Label
	Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Public WithEvents CmbField As System.Windows.Forms.ComboBox
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents OptUpdateOnly As System.Windows.Forms.RadioButton
	Public WithEvents OptUpdateReport As System.Windows.Forms.RadioButton
	Public WithEvents OptPreview As System.Windows.Forms.RadioButton
	Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents CmbCategory As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents CmbLocn As System.Windows.Forms.ComboBox
	Public WithEvents CmbSuppl As System.Windows.Forms.ComboBox
	Public WithEvents LblLocn As System.Windows.Forms.Label
	Public WithEvents LblNote As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents TxtOrderNo As System.Windows.Forms.TextBox
	Public WithEvents TxtDate As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents CmdCodes As System.Windows.Forms.Button
	Public WithEvents LblFile1 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Public WithEvents OptFormPrice As System.Windows.Forms.RadioButton
    Public WithEvents OptLastPrice As System.Windows.Forms.RadioButton
    Public WithEvents TxtSupplNo As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TxtStage = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptUpdateOnly = New System.Windows.Forms.RadioButton()
        Me.OptUpdateReport = New System.Windows.Forms.RadioButton()
        Me.OptPreview = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtSupplNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbCategory = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbLocn = New System.Windows.Forms.ComboBox()
        Me.CmbSuppl = New System.Windows.Forms.ComboBox()
        Me.LblLocn = New System.Windows.Forms.Label()
        Me.LblNote = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtOrderNo = New System.Windows.Forms.TextBox()
        Me.TxtDate = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmdCodes = New System.Windows.Forms.Button()
        Me.LblFile1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.OptFormPrice = New System.Windows.Forms.RadioButton()
        Me.OptLastPrice = New System.Windows.Forms.RadioButton()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.TxtStage)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(445, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(204, 59)
        Me.GroupBox5.TabIndex = 48
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Processing Step"
        '
        'TxtStage
        '
        Me.TxtStage.BackColor = System.Drawing.SystemColors.Control
        Me.TxtStage.Cursor = System.Windows.Forms.Cursors.Default
        Me.TxtStage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtStage.Location = New System.Drawing.Point(24, 25)
        Me.TxtStage.Name = "TxtStage"
        Me.TxtStage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtStage.Size = New System.Drawing.Size(171, 19)
        Me.TxtStage.TabIndex = 41
        Me.TxtStage.Text = "Step 1"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.CmbField)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(445, 347)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(204, 85)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Bar Code Location"
        '
        'CmbField
        '
        Me.CmbField.BackColor = System.Drawing.SystemColors.Window
        Me.CmbField.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbField.Location = New System.Drawing.Point(37, 33)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbField.Size = New System.Drawing.Size(145, 23)
        Me.CmbField.Sorted = True
        Me.CmbField.TabIndex = 49
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptUpdateOnly)
        Me.GroupBox3.Controls.Add(Me.OptUpdateReport)
        Me.GroupBox3.Controls.Add(Me.OptPreview)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(445, 199)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(204, 119)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Processing Options"
        '
        'OptUpdateOnly
        '
        Me.OptUpdateOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OptUpdateOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUpdateOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUpdateOnly.Location = New System.Drawing.Point(37, 79)
        Me.OptUpdateOnly.Name = "OptUpdateOnly"
        Me.OptUpdateOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUpdateOnly.Size = New System.Drawing.Size(145, 28)
        Me.OptUpdateOnly.TabIndex = 17
        Me.OptUpdateOnly.TabStop = True
        Me.OptUpdateOnly.Text = "Upload - No Report"
        Me.OptUpdateOnly.UseVisualStyleBackColor = False
        '
        'OptUpdateReport
        '
        Me.OptUpdateReport.BackColor = System.Drawing.SystemColors.Control
        Me.OptUpdateReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptUpdateReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptUpdateReport.Location = New System.Drawing.Point(37, 49)
        Me.OptUpdateReport.Name = "OptUpdateReport"
        Me.OptUpdateReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptUpdateReport.Size = New System.Drawing.Size(145, 28)
        Me.OptUpdateReport.TabIndex = 16
        Me.OptUpdateReport.TabStop = True
        Me.OptUpdateReport.Text = "Upload - With Report"
        Me.OptUpdateReport.UseVisualStyleBackColor = False
        '
        'OptPreview
        '
        Me.OptPreview.BackColor = System.Drawing.SystemColors.Control
        Me.OptPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPreview.Location = New System.Drawing.Point(37, 21)
        Me.OptPreview.Name = "OptPreview"
        Me.OptPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPreview.Size = New System.Drawing.Size(145, 28)
        Me.OptPreview.TabIndex = 15
        Me.OptPreview.TabStop = True
        Me.OptPreview.Text = "Preview"
        Me.OptPreview.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.TxtSupplNo)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.CmbCategory)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CmbLocn)
        Me.GroupBox2.Controls.Add(Me.CmbSuppl)
        Me.GroupBox2.Controls.Add(Me.LblLocn)
        Me.GroupBox2.Controls.Add(Me.LblNote)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TxtOrderNo)
        Me.GroupBox2.Controls.Add(Me.TxtDate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(26, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(396, 305)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Order Details"
        '
        'TxtSupplNo
        '
        Me.TxtSupplNo.AcceptsReturn = True
        Me.TxtSupplNo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSupplNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSupplNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSupplNo.Location = New System.Drawing.Point(181, 152)
        Me.TxtSupplNo.MaxLength = 0
        Me.TxtSupplNo.Name = "TxtSupplNo"
        Me.TxtSupplNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSupplNo.Size = New System.Drawing.Size(87, 21)
        Me.TxtSupplNo.TabIndex = 53
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(44, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(120, 19)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Supplier Inv.No."
        '
        'CmbCategory
        '
        Me.CmbCategory.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCategory.Location = New System.Drawing.Point(181, 229)
        Me.CmbCategory.Name = "CmbCategory"
        Me.CmbCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCategory.Size = New System.Drawing.Size(187, 23)
        Me.CmbCategory.Sorted = True
        Me.CmbCategory.TabIndex = 52
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(44, 229)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(108, 19)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Category"
        '
        'CmbLocn
        '
        Me.CmbLocn.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLocn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLocn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLocn.Location = New System.Drawing.Point(181, 191)
        Me.CmbLocn.Name = "CmbLocn"
        Me.CmbLocn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLocn.Size = New System.Drawing.Size(187, 23)
        Me.CmbLocn.Sorted = True
        Me.CmbLocn.TabIndex = 49
        '
        'CmbSuppl
        '
        Me.CmbSuppl.BackColor = System.Drawing.SystemColors.Window
        Me.CmbSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSuppl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbSuppl.Location = New System.Drawing.Point(181, 35)
        Me.CmbSuppl.Name = "CmbSuppl"
        Me.CmbSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSuppl.Size = New System.Drawing.Size(187, 23)
        Me.CmbSuppl.Sorted = True
        Me.CmbSuppl.TabIndex = 48
        '
        'LblLocn
        '
        Me.LblLocn.BackColor = System.Drawing.SystemColors.Control
        Me.LblLocn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLocn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLocn.Location = New System.Drawing.Point(44, 191)
        Me.LblLocn.Name = "LblLocn"
        Me.LblLocn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLocn.Size = New System.Drawing.Size(108, 19)
        Me.LblLocn.TabIndex = 45
        Me.LblLocn.Text = "Location"
        '
        'LblNote
        '
        Me.LblNote.BackColor = System.Drawing.SystemColors.Control
        Me.LblNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblNote.Location = New System.Drawing.Point(44, 265)
        Me.LblNote.Name = "LblNote"
        Me.LblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNote.Size = New System.Drawing.Size(213, 19)
        Me.LblNote.TabIndex = 42
        Me.LblNote.Text = "Note"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(44, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(108, 19)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Supplier"
        '
        'TxtOrderNo
        '
        Me.TxtOrderNo.AcceptsReturn = True
        Me.TxtOrderNo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOrderNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOrderNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOrderNo.Location = New System.Drawing.Point(181, 115)
        Me.TxtOrderNo.MaxLength = 0
        Me.TxtOrderNo.Name = "TxtOrderNo"
        Me.TxtOrderNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOrderNo.Size = New System.Drawing.Size(87, 21)
        Me.TxtOrderNo.TabIndex = 35
        '
        'TxtDate
        '
        Me.TxtDate.AcceptsReturn = True
        Me.TxtDate.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDate.Location = New System.Drawing.Point(181, 76)
        Me.TxtDate.MaxLength = 0
        Me.TxtDate.Name = "TxtDate"
        Me.TxtDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDate.Size = New System.Drawing.Size(87, 21)
        Me.TxtDate.TabIndex = 33
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(44, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(120, 19)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Purchase Order No."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(44, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(108, 19)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Order Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.CmdCodes)
        Me.GroupBox1.Controls.Add(Me.LblFile1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(26, 343)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(396, 89)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Your Order file"
        '
        'CmdCodes
        '
        Me.CmdCodes.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCodes.Location = New System.Drawing.Point(47, 33)
        Me.CmdCodes.Name = "CmdCodes"
        Me.CmdCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCodes.Size = New System.Drawing.Size(80, 30)
        Me.CmdCodes.TabIndex = 11
        Me.CmdCodes.Text = "Excel File"
        Me.CmdCodes.UseVisualStyleBackColor = False
        '
        'LblFile1
        '
        Me.LblFile1.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile1.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile1.ForeColor = System.Drawing.Color.Blue
        Me.LblFile1.Location = New System.Drawing.Point(148, 37)
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile1.Size = New System.Drawing.Size(230, 20)
        Me.LblFile1.TabIndex = 12
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(26, 448)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(623, 72)
        Me.Frame2.TabIndex = 43
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(47, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(456, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.OptFormPrice)
        Me.GroupBox6.Controls.Add(Me.OptLastPrice)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox6.Location = New System.Drawing.Point(445, 89)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox6.Size = New System.Drawing.Size(204, 90)
        Me.GroupBox6.TabIndex = 49
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Price Options"
        '
        'OptFormPrice
        '
        Me.OptFormPrice.BackColor = System.Drawing.SystemColors.Control
        Me.OptFormPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFormPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFormPrice.Location = New System.Drawing.Point(37, 49)
        Me.OptFormPrice.Name = "OptFormPrice"
        Me.OptFormPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFormPrice.Size = New System.Drawing.Size(145, 28)
        Me.OptFormPrice.TabIndex = 16
        Me.OptFormPrice.TabStop = True
        Me.OptFormPrice.Text = "Use Price on Form"
        Me.OptFormPrice.UseVisualStyleBackColor = False
        '
        'OptLastPrice
        '
        Me.OptLastPrice.BackColor = System.Drawing.SystemColors.Control
        Me.OptLastPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLastPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLastPrice.Location = New System.Drawing.Point(37, 21)
        Me.OptLastPrice.Name = "OptLastPrice"
        Me.OptLastPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLastPrice.Size = New System.Drawing.Size(145, 28)
        Me.OptLastPrice.TabIndex = 15
        Me.OptLastPrice.TabStop = True
        Me.OptLastPrice.Text = "Use Last Price"
        Me.OptLastPrice.UseVisualStyleBackColor = False
        '
        'FilterPurchOrders
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(677, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterPurchOrders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchase Orders"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
