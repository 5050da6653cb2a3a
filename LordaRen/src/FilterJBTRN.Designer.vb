<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterJBTRN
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
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents ChkAcCol As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents OptBoth As System.Windows.Forms.RadioButton
	Public WithEvents OptPL As System.Windows.Forms.RadioButton
	Public WithEvents OptBS As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
	Public WithEvents ChkNewPage As System.Windows.Forms.CheckBox
	Public WithEvents ChkConsolidate As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptSortAc As System.Windows.Forms.RadioButton
    Public WithEvents OptSortJob As System.Windows.Forms.RadioButton
    Public WithEvents OptSortJobAc As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents ChkSaleQuotes As System.Windows.Forms.CheckBox
	Public WithEvents ChkPurchOrd As System.Windows.Forms.CheckBox
	Public WithEvents ChkSaleOrd As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents ChkDisbursements As System.Windows.Forms.CheckBox
	Public WithEvents ChkPurchases As System.Windows.Forms.CheckBox
	Public WithEvents ChkGenJnl As System.Windows.Forms.CheckBox
	Public WithEvents ChkSales As System.Windows.Forms.CheckBox
	Public WithEvents ChkAll As System.Windows.Forms.CheckBox
	Public WithEvents ChkInv As System.Windows.Forms.CheckBox
	Public WithEvents ChkReceipts As System.Windows.Forms.CheckBox
	Public WithEvents ChkExclude As System.Windows.Forms.CheckBox
    Public WithEvents CmdExclude As System.Windows.Forms.Button
	Public WithEvents ChkExclZero As System.Windows.Forms.CheckBox
	Public WithEvents OptSortSuppl As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ChkExclZero = New System.Windows.Forms.CheckBox()
        Me.CmdExclude = New System.Windows.Forms.Button()
        Me.ChkExclude = New System.Windows.Forms.CheckBox()
        Me.ChkConsolidate = New System.Windows.Forms.CheckBox()
        Me.ChkNewPage = New System.Windows.Forms.CheckBox()
        Me.ChkAcCol = New System.Windows.Forms.CheckBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.OptBoth = New System.Windows.Forms.RadioButton()
        Me.OptPL = New System.Windows.Forms.RadioButton()
        Me.OptBS = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Exit_Renamed = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSortSuppl = New System.Windows.Forms.RadioButton()
        Me.OptSortJobAc = New System.Windows.Forms.RadioButton()
        Me.OptSortAc = New System.Windows.Forms.RadioButton()
        Me.OptSortJob = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkSaleQuotes = New System.Windows.Forms.CheckBox()
        Me.ChkPurchOrd = New System.Windows.Forms.CheckBox()
        Me.ChkSaleOrd = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.ChkInv = New System.Windows.Forms.CheckBox()
        Me.ChkReceipts = New System.Windows.Forms.CheckBox()
        Me.ChkDisbursements = New System.Windows.Forms.CheckBox()
        Me.ChkPurchases = New System.Windows.Forms.CheckBox()
        Me.ChkGenJnl = New System.Windows.Forms.CheckBox()
        Me.ChkSales = New System.Windows.Forms.CheckBox()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ChkExclZero)
        Me.Frame1.Controls.Add(Me.CmdExclude)
        Me.Frame1.Controls.Add(Me.ChkExclude)
        Me.Frame1.Controls.Add(Me.ChkConsolidate)
        Me.Frame1.Controls.Add(Me.ChkNewPage)
        Me.Frame1.Controls.Add(Me.ChkAcCol)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(35, 178)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(275, 211)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Report Options"
        '
        'ChkExclZero
        '
        Me.ChkExclZero.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclZero.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclZero.Location = New System.Drawing.Point(46, 95)
        Me.ChkExclZero.Name = "ChkExclZero"
        Me.ChkExclZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclZero.Size = New System.Drawing.Size(204, 28)
        Me.ChkExclZero.TabIndex = 20
        Me.ChkExclZero.Text = "Exclude Zero Balance Acounts"
        Me.ChkExclZero.UseVisualStyleBackColor = False
        '
        'CmdExclude
        '
        Me.CmdExclude.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExclude.Location = New System.Drawing.Point(170, 164)
        Me.CmdExclude.Name = "CmdExclude"
        Me.CmdExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExclude.Size = New System.Drawing.Size(80, 30)
        Me.CmdExclude.TabIndex = 19
        Me.CmdExclude.Text = "Accounts"
        Me.CmdExclude.UseVisualStyleBackColor = False
        '
        'ChkExclude
        '
        Me.ChkExclude.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclude.Location = New System.Drawing.Point(45, 165)
        Me.ChkExclude.Name = "ChkExclude"
        Me.ChkExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclude.Size = New System.Drawing.Size(125, 28)
        Me.ChkExclude.TabIndex = 18
        Me.ChkExclude.Text = "Exclude specified"
        Me.ChkExclude.UseVisualStyleBackColor = False
        '
        'ChkConsolidate
        '
        Me.ChkConsolidate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsolidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkConsolidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsolidate.Location = New System.Drawing.Point(45, 28)
        Me.ChkConsolidate.Name = "ChkConsolidate"
        Me.ChkConsolidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkConsolidate.Size = New System.Drawing.Size(144, 28)
        Me.ChkConsolidate.TabIndex = 17
        Me.ChkConsolidate.Text = "Consolidate Jobs"
        Me.ChkConsolidate.UseVisualStyleBackColor = False
        '
        'ChkNewPage
        '
        Me.ChkNewPage.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNewPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNewPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNewPage.Location = New System.Drawing.Point(45, 129)
        Me.ChkNewPage.Name = "ChkNewPage"
        Me.ChkNewPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNewPage.Size = New System.Drawing.Size(178, 28)
        Me.ChkNewPage.TabIndex = 16
        Me.ChkNewPage.Text = "New page for each Job"
        Me.ChkNewPage.UseVisualStyleBackColor = False
        '
        'ChkAcCol
        '
        Me.ChkAcCol.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAcCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAcCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAcCol.Location = New System.Drawing.Point(45, 63)
        Me.ChkAcCol.Name = "ChkAcCol"
        Me.ChkAcCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAcCol.Size = New System.Drawing.Size(182, 28)
        Me.ChkAcCol.TabIndex = 11
        Me.ChkAcCol.Text = "Include Account column"
        Me.ChkAcCol.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.OptBoth)
        Me.Frame4.Controls.Add(Me.OptPL)
        Me.Frame4.Controls.Add(Me.OptBS)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(26, 26)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(284, 135)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Accounting Options"
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(54, 90)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(161, 27)
        Me.OptBoth.TabIndex = 8
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "All entries"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'OptPL
        '
        Me.OptPL.BackColor = System.Drawing.SystemColors.Control
        Me.OptPL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPL.Location = New System.Drawing.Point(54, 30)
        Me.OptPL.Name = "OptPL"
        Me.OptPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPL.Size = New System.Drawing.Size(178, 28)
        Me.OptPL.TabIndex = 5
        Me.OptPL.TabStop = True
        Me.OptPL.Text = "Profit and Loss"
        Me.OptPL.UseVisualStyleBackColor = False
        '
        'OptBS
        '
        Me.OptBS.BackColor = System.Drawing.SystemColors.Control
        Me.OptBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBS.Location = New System.Drawing.Point(54, 60)
        Me.OptBS.Name = "OptBS"
        Me.OptBS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBS.Size = New System.Drawing.Size(161, 29)
        Me.OptBS.TabIndex = 4
        Me.OptBS.TabStop = True
        Me.OptBS.Text = "Balance Sheet entries"
        Me.OptBS.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(35, 405)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(777, 72)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(45, 27)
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
        Me.Exit_Renamed.Location = New System.Drawing.Point(584, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 1
        Me.Exit_Renamed.Text = "&OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptSortSuppl)
        Me.GroupBox1.Controls.Add(Me.OptSortJobAc)
        Me.GroupBox1.Controls.Add(Me.OptSortAc)
        Me.GroupBox1.Controls.Add(Me.OptSortJob)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(576, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(236, 178)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort Options"
        '
        'OptSortSuppl
        '
        Me.OptSortSuppl.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortSuppl.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortSuppl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortSuppl.Location = New System.Drawing.Point(43, 120)
        Me.OptSortSuppl.Name = "OptSortSuppl"
        Me.OptSortSuppl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortSuppl.Size = New System.Drawing.Size(151, 28)
        Me.OptSortSuppl.TabIndex = 9
        Me.OptSortSuppl.TabStop = True
        Me.OptSortSuppl.Text = "Sort By Supplier"
        Me.OptSortSuppl.UseVisualStyleBackColor = False
        '
        'OptSortJobAc
        '
        Me.OptSortJobAc.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortJobAc.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortJobAc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortJobAc.Location = New System.Drawing.Point(42, 60)
        Me.OptSortJobAc.Name = "OptSortJobAc"
        Me.OptSortJobAc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortJobAc.Size = New System.Drawing.Size(178, 28)
        Me.OptSortJobAc.TabIndex = 8
        Me.OptSortJobAc.TabStop = True
        Me.OptSortJobAc.Text = "Sort By Job and Account"
        Me.OptSortJobAc.UseVisualStyleBackColor = False
        '
        'OptSortAc
        '
        Me.OptSortAc.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortAc.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortAc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortAc.Location = New System.Drawing.Point(42, 90)
        Me.OptSortAc.Name = "OptSortAc"
        Me.OptSortAc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortAc.Size = New System.Drawing.Size(151, 28)
        Me.OptSortAc.TabIndex = 7
        Me.OptSortAc.TabStop = True
        Me.OptSortAc.Text = "Sort By Account"
        Me.OptSortAc.UseVisualStyleBackColor = False
        '
        'OptSortJob
        '
        Me.OptSortJob.BackColor = System.Drawing.SystemColors.Control
        Me.OptSortJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortJob.Location = New System.Drawing.Point(42, 30)
        Me.OptSortJob.Name = "OptSortJob"
        Me.OptSortJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortJob.Size = New System.Drawing.Size(178, 28)
        Me.OptSortJob.TabIndex = 6
        Me.OptSortJob.TabStop = True
        Me.OptSortJob.Text = "Sort By Job and Date"
        Me.OptSortJob.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.ChkSaleQuotes)
        Me.GroupBox2.Controls.Add(Me.ChkPurchOrd)
        Me.GroupBox2.Controls.Add(Me.ChkSaleOrd)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(576, 225)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(236, 164)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Orders and Quotes"
        '
        'ChkSaleQuotes
        '
        Me.ChkSaleQuotes.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSaleQuotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSaleQuotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSaleQuotes.Location = New System.Drawing.Point(42, 63)
        Me.ChkSaleQuotes.Name = "ChkSaleQuotes"
        Me.ChkSaleQuotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSaleQuotes.Size = New System.Drawing.Size(166, 28)
        Me.ChkSaleQuotes.TabIndex = 18
        Me.ChkSaleQuotes.Text = "Sale Quotes"
        Me.ChkSaleQuotes.UseVisualStyleBackColor = False
        '
        'ChkPurchOrd
        '
        Me.ChkPurchOrd.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPurchOrd.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPurchOrd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPurchOrd.Location = New System.Drawing.Point(42, 97)
        Me.ChkPurchOrd.Name = "ChkPurchOrd"
        Me.ChkPurchOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPurchOrd.Size = New System.Drawing.Size(166, 28)
        Me.ChkPurchOrd.TabIndex = 17
        Me.ChkPurchOrd.Text = "Purchase Orders"
        Me.ChkPurchOrd.UseVisualStyleBackColor = False
        '
        'ChkSaleOrd
        '
        Me.ChkSaleOrd.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSaleOrd.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSaleOrd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSaleOrd.Location = New System.Drawing.Point(42, 28)
        Me.ChkSaleOrd.Name = "ChkSaleOrd"
        Me.ChkSaleOrd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSaleOrd.Size = New System.Drawing.Size(149, 28)
        Me.ChkSaleOrd.TabIndex = 15
        Me.ChkSaleOrd.Text = "Sale Orders"
        Me.ChkSaleOrd.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.ChkAll)
        Me.GroupBox3.Controls.Add(Me.ChkInv)
        Me.GroupBox3.Controls.Add(Me.ChkReceipts)
        Me.GroupBox3.Controls.Add(Me.ChkDisbursements)
        Me.GroupBox3.Controls.Add(Me.ChkPurchases)
        Me.GroupBox3.Controls.Add(Me.ChkGenJnl)
        Me.GroupBox3.Controls.Add(Me.ChkSales)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(341, 26)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(210, 363)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Transaction Types"
        '
        'ChkAll
        '
        Me.ChkAll.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAll.Location = New System.Drawing.Point(42, 30)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAll.Size = New System.Drawing.Size(166, 28)
        Me.ChkAll.TabIndex = 21
        Me.ChkAll.Text = "All Types"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'ChkInv
        '
        Me.ChkInv.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInv.Location = New System.Drawing.Point(42, 210)
        Me.ChkInv.Name = "ChkInv"
        Me.ChkInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInv.Size = New System.Drawing.Size(166, 28)
        Me.ChkInv.TabIndex = 20
        Me.ChkInv.Text = "Inventory"
        Me.ChkInv.UseVisualStyleBackColor = False
        '
        'ChkReceipts
        '
        Me.ChkReceipts.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReceipts.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReceipts.Location = New System.Drawing.Point(42, 180)
        Me.ChkReceipts.Name = "ChkReceipts"
        Me.ChkReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkReceipts.Size = New System.Drawing.Size(166, 28)
        Me.ChkReceipts.TabIndex = 19
        Me.ChkReceipts.Text = "Receipts"
        Me.ChkReceipts.UseVisualStyleBackColor = False
        '
        'ChkDisbursements
        '
        Me.ChkDisbursements.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDisbursements.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDisbursements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDisbursements.Location = New System.Drawing.Point(42, 150)
        Me.ChkDisbursements.Name = "ChkDisbursements"
        Me.ChkDisbursements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDisbursements.Size = New System.Drawing.Size(166, 28)
        Me.ChkDisbursements.TabIndex = 18
        Me.ChkDisbursements.Text = "Disbursements"
        Me.ChkDisbursements.UseVisualStyleBackColor = False
        '
        'ChkPurchases
        '
        Me.ChkPurchases.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPurchases.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPurchases.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPurchases.Location = New System.Drawing.Point(42, 120)
        Me.ChkPurchases.Name = "ChkPurchases"
        Me.ChkPurchases.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPurchases.Size = New System.Drawing.Size(166, 28)
        Me.ChkPurchases.TabIndex = 17
        Me.ChkPurchases.Text = "Purchases"
        Me.ChkPurchases.UseVisualStyleBackColor = False
        '
        'ChkGenJnl
        '
        Me.ChkGenJnl.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGenJnl.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGenJnl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGenJnl.Location = New System.Drawing.Point(42, 60)
        Me.ChkGenJnl.Name = "ChkGenJnl"
        Me.ChkGenJnl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGenJnl.Size = New System.Drawing.Size(133, 28)
        Me.ChkGenJnl.TabIndex = 16
        Me.ChkGenJnl.Text = "General Journals"
        Me.ChkGenJnl.UseVisualStyleBackColor = False
        '
        'ChkSales
        '
        Me.ChkSales.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSales.Location = New System.Drawing.Point(42, 90)
        Me.ChkSales.Name = "ChkSales"
        Me.ChkSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSales.Size = New System.Drawing.Size(149, 28)
        Me.ChkSales.TabIndex = 15
        Me.ChkSales.Text = "Sales"
        Me.ChkSales.UseVisualStyleBackColor = False
        '
        'FilterJBTRN
        '
        Me.AcceptButton = Me.Exit_Renamed
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 499)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.KeyPreview = True
        Me.Name = "FilterJBTRN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job Transaction Options"
        Me.Frame1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
