<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterEmail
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptExcel = New System.Windows.Forms.RadioButton()
        Me.OptCust = New System.Windows.Forms.RadioButton()
        Me.CmdFile2 = New System.Windows.Forms.Button()
        Me.LblFile1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtMyAddress = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtFrom = New System.Windows.Forms.TextBox()
        Me.TxtTo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtSubject = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtBody = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptTest = New System.Windows.Forms.RadioButton()
        Me.OptConfirm = New System.Windows.Forms.RadioButton()
        Me.OptAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmbCustList1 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList2 = New System.Windows.Forms.ComboBox()
        Me.CmbCustList3 = New System.Windows.Forms.ComboBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.OptCust3 = New System.Windows.Forms.RadioButton()
        Me.OptCust2 = New System.Windows.Forms.RadioButton()
        Me.OptCust1 = New System.Windows.Forms.RadioButton()
        Me.OptCustNone = New System.Windows.Forms.RadioButton()
        Me.LblCustList3 = New System.Windows.Forms.Label()
        Me.LblCustList2 = New System.Windows.Forms.Label()
        Me.LblCustList1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ChkAttachment = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LblAttach = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(28, 495)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(967, 72)
        Me.Frame2.TabIndex = 1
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
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(796, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 14
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptExcel)
        Me.GroupBox1.Controls.Add(Me.OptCust)
        Me.GroupBox1.Controls.Add(Me.CmdFile2)
        Me.GroupBox1.Controls.Add(Me.LblFile1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(28, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(470, 142)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Email Addresses"
        '
        'OptExcel
        '
        Me.OptExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExcel.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExcel.Location = New System.Drawing.Point(43, 58)
        Me.OptExcel.Name = "OptExcel"
        Me.OptExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExcel.Size = New System.Drawing.Size(286, 19)
        Me.OptExcel.TabIndex = 62
        Me.OptExcel.TabStop = True
        Me.OptExcel.Text = "Read Email addresses from an Excel file"
        Me.OptExcel.UseVisualStyleBackColor = False
        '
        'OptCust
        '
        Me.OptCust.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust.Location = New System.Drawing.Point(43, 31)
        Me.OptCust.Name = "OptCust"
        Me.OptCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust.Size = New System.Drawing.Size(285, 19)
        Me.OptCust.TabIndex = 58
        Me.OptCust.TabStop = True
        Me.OptCust.Text = "Read Email addresses from MYOB Customers"
        Me.OptCust.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(42, 86)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(75, 30)
        Me.CmdFile2.TabIndex = 12
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile1
        '
        Me.LblFile1.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile1.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile1.ForeColor = System.Drawing.Color.Blue
        Me.LblFile1.Location = New System.Drawing.Point(145, 92)
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile1.Size = New System.Drawing.Size(238, 20)
        Me.LblFile1.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TxtMyAddress)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TxtFrom)
        Me.GroupBox2.Controls.Add(Me.TxtTo)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TxtSubject)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TxtBody)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(525, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(470, 372)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Email Details"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(41, 335)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(205, 19)
        Me.Label6.TabIndex = 63
        Me.Label6.Text = "(*) You can enter multiple lines"
        '
        'TxtMyAddress
        '
        Me.TxtMyAddress.AcceptsReturn = True
        Me.TxtMyAddress.BackColor = System.Drawing.SystemColors.Window
        Me.TxtMyAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMyAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtMyAddress.Location = New System.Drawing.Point(184, 20)
        Me.TxtMyAddress.MaxLength = 0
        Me.TxtMyAddress.Name = "TxtMyAddress"
        Me.TxtMyAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMyAddress.Size = New System.Drawing.Size(257, 21)
        Me.TxtMyAddress.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(40, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(118, 20)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Your Email Address"
        '
        'TxtFrom
        '
        Me.TxtFrom.AcceptsReturn = True
        Me.TxtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtFrom.Location = New System.Drawing.Point(183, 285)
        Me.TxtFrom.MaxLength = 0
        Me.TxtFrom.Multiline = True
        Me.TxtFrom.Name = "TxtFrom"
        Me.TxtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFrom.Size = New System.Drawing.Size(257, 21)
        Me.TxtFrom.TabIndex = 12
        '
        'TxtTo
        '
        Me.TxtTo.AcceptsReturn = True
        Me.TxtTo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTo.Location = New System.Drawing.Point(183, 111)
        Me.TxtTo.MaxLength = 0
        Me.TxtTo.Multiline = True
        Me.TxtTo.Name = "TxtTo"
        Me.TxtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTo.Size = New System.Drawing.Size(257, 21)
        Me.TxtTo.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(40, 290)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(93, 19)
        Me.Label5.TabIndex = 60
        Me.Label5.Text = "From Text (*)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(39, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(94, 19)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "To Text (*)"
        '
        'TxtSubject
        '
        Me.TxtSubject.AcceptsReturn = True
        Me.TxtSubject.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSubject.Location = New System.Drawing.Point(183, 65)
        Me.TxtSubject.MaxLength = 0
        Me.TxtSubject.Name = "TxtSubject"
        Me.TxtSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSubject.Size = New System.Drawing.Size(257, 21)
        Me.TxtSubject.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(39, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(95, 20)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Email Subject"
        '
        'TxtBody
        '
        Me.TxtBody.AcceptsReturn = True
        Me.TxtBody.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBody.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBody.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBody.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBody.Location = New System.Drawing.Point(183, 171)
        Me.TxtBody.MaxLength = 0
        Me.TxtBody.Multiline = True
        Me.TxtBody.Name = "TxtBody"
        Me.TxtBody.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBody.Size = New System.Drawing.Size(257, 92)
        Me.TxtBody.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 174)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(118, 19)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Main Message (*)"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.OptTest)
        Me.GroupBox3.Controls.Add(Me.OptConfirm)
        Me.GroupBox3.Controls.Add(Me.OptAll)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(525, 416)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(470, 66)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Email Options"
        '
        'OptTest
        '
        Me.OptTest.BackColor = System.Drawing.SystemColors.Control
        Me.OptTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptTest.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTest.Location = New System.Drawing.Point(285, 28)
        Me.OptTest.Name = "OptTest"
        Me.OptTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptTest.Size = New System.Drawing.Size(168, 19)
        Me.OptTest.TabIndex = 59
        Me.OptTest.TabStop = True
        Me.OptTest.Text = "Send a Test to yourself"
        Me.OptTest.UseVisualStyleBackColor = False
        '
        'OptConfirm
        '
        Me.OptConfirm.BackColor = System.Drawing.SystemColors.Control
        Me.OptConfirm.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptConfirm.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptConfirm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptConfirm.Location = New System.Drawing.Point(142, 28)
        Me.OptConfirm.Name = "OptConfirm"
        Me.OptConfirm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptConfirm.Size = New System.Drawing.Size(137, 19)
        Me.OptConfirm.TabIndex = 58
        Me.OptConfirm.TabStop = True
        Me.OptConfirm.Text = "Confirm each one"
        Me.OptConfirm.UseVisualStyleBackColor = False
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.Font = New System.Drawing.Font("Verdana", 8.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(43, 28)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(81, 19)
        Me.OptAll.TabIndex = 57
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Email All"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.CmbCustList1)
        Me.GroupBox4.Controls.Add(Me.CmbCustList2)
        Me.GroupBox4.Controls.Add(Me.CmbCustList3)
        Me.GroupBox4.Controls.Add(Me.Frame8)
        Me.GroupBox4.Controls.Add(Me.LblCustList3)
        Me.GroupBox4.Controls.Add(Me.LblCustList2)
        Me.GroupBox4.Controls.Add(Me.LblCustList1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(28, 284)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(470, 198)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Customer List selection"
        '
        'CmbCustList1
        '
        Me.CmbCustList1.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList1.Location = New System.Drawing.Point(288, 50)
        Me.CmbCustList1.Name = "CmbCustList1"
        Me.CmbCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList1.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList1.Sorted = True
        Me.CmbCustList1.TabIndex = 25
        '
        'CmbCustList2
        '
        Me.CmbCustList2.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList2.Location = New System.Drawing.Point(288, 86)
        Me.CmbCustList2.Name = "CmbCustList2"
        Me.CmbCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList2.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList2.Sorted = True
        Me.CmbCustList2.TabIndex = 24
        '
        'CmbCustList3
        '
        Me.CmbCustList3.BackColor = System.Drawing.SystemColors.Window
        Me.CmbCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCustList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbCustList3.Location = New System.Drawing.Point(288, 121)
        Me.CmbCustList3.Name = "CmbCustList3"
        Me.CmbCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCustList3.Size = New System.Drawing.Size(148, 23)
        Me.CmbCustList3.Sorted = True
        Me.CmbCustList3.TabIndex = 23
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.OptCust3)
        Me.Frame8.Controls.Add(Me.OptCust2)
        Me.Frame8.Controls.Add(Me.OptCust1)
        Me.Frame8.Controls.Add(Me.OptCustNone)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.150944!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(188, 22)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(65, 163)
        Me.Frame8.TabIndex = 18
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Select"
        '
        'OptCust3
        '
        Me.OptCust3.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust3.Location = New System.Drawing.Point(23, 98)
        Me.OptCust3.Name = "OptCust3"
        Me.OptCust3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust3.Size = New System.Drawing.Size(19, 28)
        Me.OptCust3.TabIndex = 22
        Me.OptCust3.TabStop = True
        Me.OptCust3.UseVisualStyleBackColor = False
        '
        'OptCust2
        '
        Me.OptCust2.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust2.Location = New System.Drawing.Point(23, 62)
        Me.OptCust2.Name = "OptCust2"
        Me.OptCust2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust2.Size = New System.Drawing.Size(19, 28)
        Me.OptCust2.TabIndex = 21
        Me.OptCust2.TabStop = True
        Me.OptCust2.UseVisualStyleBackColor = False
        '
        'OptCust1
        '
        Me.OptCust1.BackColor = System.Drawing.SystemColors.Control
        Me.OptCust1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCust1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCust1.Location = New System.Drawing.Point(23, 24)
        Me.OptCust1.Name = "OptCust1"
        Me.OptCust1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCust1.Size = New System.Drawing.Size(19, 28)
        Me.OptCust1.TabIndex = 20
        Me.OptCust1.TabStop = True
        Me.OptCust1.UseVisualStyleBackColor = False
        '
        'OptCustNone
        '
        Me.OptCustNone.BackColor = System.Drawing.SystemColors.Control
        Me.OptCustNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCustNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCustNone.Location = New System.Drawing.Point(23, 133)
        Me.OptCustNone.Name = "OptCustNone"
        Me.OptCustNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCustNone.Size = New System.Drawing.Size(19, 28)
        Me.OptCustNone.TabIndex = 19
        Me.OptCustNone.TabStop = True
        Me.OptCustNone.UseVisualStyleBackColor = False
        '
        'LblCustList3
        '
        Me.LblCustList3.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList3.Location = New System.Drawing.Point(32, 129)
        Me.LblCustList3.Name = "LblCustList3"
        Me.LblCustList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList3.Size = New System.Drawing.Size(133, 24)
        Me.LblCustList3.TabIndex = 28
        Me.LblCustList3.Text = "3"
        '
        'LblCustList2
        '
        Me.LblCustList2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList2.Location = New System.Drawing.Point(32, 92)
        Me.LblCustList2.Name = "LblCustList2"
        Me.LblCustList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList2.Size = New System.Drawing.Size(133, 21)
        Me.LblCustList2.TabIndex = 27
        Me.LblCustList2.Text = "2"
        '
        'LblCustList1
        '
        Me.LblCustList1.BackColor = System.Drawing.SystemColors.Control
        Me.LblCustList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCustList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCustList1.Location = New System.Drawing.Point(32, 53)
        Me.LblCustList1.Name = "LblCustList1"
        Me.LblCustList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCustList1.Size = New System.Drawing.Size(133, 24)
        Me.LblCustList1.TabIndex = 26
        Me.LblCustList1.Text = "1"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.ChkAttachment)
        Me.GroupBox5.Controls.Add(Me.Button1)
        Me.GroupBox5.Controls.Add(Me.LblAttach)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(31, 175)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(467, 97)
        Me.GroupBox5.TabIndex = 26
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Attachment"
        '
        'ChkAttachment
        '
        Me.ChkAttachment.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAttachment.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAttachment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAttachment.Location = New System.Drawing.Point(42, 19)
        Me.ChkAttachment.Name = "ChkAttachment"
        Me.ChkAttachment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAttachment.Size = New System.Drawing.Size(225, 28)
        Me.ChkAttachment.TabIndex = 46
        Me.ChkAttachment.Text = "Include an attachment"
        Me.ChkAttachment.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(39, 53)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(80, 30)
        Me.Button1.TabIndex = 44
        Me.Button1.Text = "Attachment"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'LblAttach
        '
        Me.LblAttach.BackColor = System.Drawing.SystemColors.Control
        Me.LblAttach.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAttach.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAttach.ForeColor = System.Drawing.Color.Blue
        Me.LblAttach.Location = New System.Drawing.Point(145, 59)
        Me.LblAttach.Name = "LblAttach"
        Me.LblAttach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAttach.Size = New System.Drawing.Size(307, 20)
        Me.LblAttach.TabIndex = 45
        '
        'FilterEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(1031, 590)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterEmail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email Options"
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As GroupBox
    Public WithEvents Command1 As Button
    Public WithEvents Exit_Renamed As Button
    Public WithEvents GroupBox1 As GroupBox
    Public WithEvents CmdFile2 As Button
    Public WithEvents LblFile1 As Label
    Public WithEvents GroupBox2 As GroupBox
    Public WithEvents TxtSubject As TextBox
    Public WithEvents Label2 As Label
    Public WithEvents TxtBody As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents OptExcel As RadioButton
    Public WithEvents OptCust As RadioButton
    Public WithEvents TxtFrom As TextBox
    Public WithEvents TxtTo As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents Label4 As Label
    Public WithEvents GroupBox3 As GroupBox
    Public WithEvents OptConfirm As RadioButton
    Public WithEvents OptAll As RadioButton
    Public WithEvents TxtMyAddress As TextBox
    Public WithEvents Label1 As Label
    Public WithEvents OptTest As RadioButton
    Public WithEvents GroupBox4 As GroupBox
    Public WithEvents CmbCustList1 As ComboBox
    Public WithEvents CmbCustList2 As ComboBox
    Public WithEvents CmbCustList3 As ComboBox
    Public WithEvents Frame8 As GroupBox
    Public WithEvents OptCust3 As RadioButton
    Public WithEvents OptCust2 As RadioButton
    Public WithEvents OptCust1 As RadioButton
    Public WithEvents OptCustNone As RadioButton
    Public WithEvents LblCustList3 As Label
    Public WithEvents LblCustList2 As Label
    Public WithEvents LblCustList1 As Label
    Public WithEvents GroupBox5 As GroupBox
    Public WithEvents ChkAttachment As CheckBox
    Public WithEvents Button1 As Button
    Public WithEvents LblAttach As Label
    Public WithEvents Label6 As Label
End Class
