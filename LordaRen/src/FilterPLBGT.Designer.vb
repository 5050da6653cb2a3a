<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterPLBGT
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
    Public WithEvents OptLstYearBoth As System.Windows.Forms.RadioButton
    Public WithEvents ChkExclMth As System.Windows.Forms.CheckBox
	Public WithEvents OptLstYearCol As System.Windows.Forms.RadioButton
	Public WithEvents OptStandard As System.Windows.Forms.RadioButton
    Public WithEvents OptSelectedPd As System.Windows.Forms.RadioButton
    Public WithEvents OptLstYearMth As System.Windows.Forms.RadioButton
    Public WithEvents OptLstYearVar As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents ChkLastYear As System.Windows.Forms.CheckBox
    Public WithEvents OptLeft As System.Windows.Forms.RadioButton
    Public WithEvents OptRight As System.Windows.Forms.RadioButton
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents ChkAcNbrs As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents ChkGJ As System.Windows.Forms.CheckBox
    Public WithEvents OptCash As System.Windows.Forms.RadioButton
    Public WithEvents OptAccrual As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents OptFCast As System.Windows.Forms.RadioButton
    Public WithEvents ChkNoPC As System.Windows.Forms.CheckBox
    Public WithEvents OptNoAnnual As System.Windows.Forms.RadioButton
    Public WithEvents OptRemainingAct As System.Windows.Forms.RadioButton
    Public WithEvents OptRemainingBgt As System.Windows.Forms.RadioButton
    Public WithEvents OptAnnualBgt As System.Windows.Forms.RadioButton
    Public WithEvents RHCol As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Exit_Renamed As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OptShowVarLastYear As System.Windows.Forms.RadioButton
    Public WithEvents OptVal As System.Windows.Forms.RadioButton
    Public WithEvents OptPCent As System.Windows.Forms.RadioButton
    Public WithEvents OptBoth As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterPLBGT))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.OptLstYearBoth = New System.Windows.Forms.RadioButton
        Me.ChkExclMth = New System.Windows.Forms.CheckBox
        Me.OptLstYearCol = New System.Windows.Forms.RadioButton
        Me.OptStandard = New System.Windows.Forms.RadioButton
        Me.OptSelectedPd = New System.Windows.Forms.RadioButton
        Me.OptLstYearMth = New System.Windows.Forms.RadioButton
        Me.OptLstYearVar = New System.Windows.Forms.RadioButton
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.ChkConsolidate = New System.Windows.Forms.CheckBox
        Me.ChkGrandTots = New System.Windows.Forms.CheckBox
        Me.ChkLastYear = New System.Windows.Forms.CheckBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.OptLeft = New System.Windows.Forms.RadioButton
        Me.OptRight = New System.Windows.Forms.RadioButton
        Me.ChkAcNbrs = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.ChkGJ = New System.Windows.Forms.CheckBox
        Me.OptCash = New System.Windows.Forms.RadioButton
        Me.OptAccrual = New System.Windows.Forms.RadioButton
        Me.RHCol = New System.Windows.Forms.GroupBox
        Me.OptFCast = New System.Windows.Forms.RadioButton
        Me.ChkNoPC = New System.Windows.Forms.CheckBox
        Me.OptNoAnnual = New System.Windows.Forms.RadioButton
        Me.OptRemainingAct = New System.Windows.Forms.RadioButton
        Me.OptRemainingBgt = New System.Windows.Forms.RadioButton
        Me.OptAnnualBgt = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Exit_Renamed = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptShowVarLastYr = New System.Windows.Forms.RadioButton
        Me.OptVal = New System.Windows.Forms.RadioButton
        Me.OptPCent = New System.Windows.Forms.RadioButton
        Me.OptBoth = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptAll = New System.Windows.Forms.RadioButton
        Me.OptPL = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OptBgtMYOB = New System.Windows.Forms.RadioButton
        Me.OptBgtExcel = New System.Windows.Forms.RadioButton
        Me.CmdFile2 = New System.Windows.Forms.Button
        Me.LblFile2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CmbLevel = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.RHCol.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptLstYearBoth)
        Me.Frame5.Controls.Add(Me.ChkExclMth)
        Me.Frame5.Controls.Add(Me.OptLstYearCol)
        Me.Frame5.Controls.Add(Me.OptStandard)
        Me.Frame5.Controls.Add(Me.OptSelectedPd)
        Me.Frame5.Controls.Add(Me.OptLstYearMth)
        Me.Frame5.Controls.Add(Me.OptLstYearVar)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(450, 199)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(390, 295)
        Me.Frame5.TabIndex = 23
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Column options"
        '
        'OptLstYearBoth
        '
        Me.OptLstYearBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptLstYearBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLstYearBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLstYearBoth.Location = New System.Drawing.Point(89, 130)
        Me.OptLstYearBoth.Name = "OptLstYearBoth"
        Me.OptLstYearBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLstYearBoth.Size = New System.Drawing.Size(274, 24)
        Me.OptLstYearBoth.TabIndex = 40
        Me.OptLstYearBoth.TabStop = True
        Me.OptLstYearBoth.Text = "Show Standard columns plus LastYear"
        Me.OptLstYearBoth.UseVisualStyleBackColor = False
        '
        'ChkExclMth
        '
        Me.ChkExclMth.BackColor = System.Drawing.SystemColors.Control
        Me.ChkExclMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkExclMth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkExclMth.Location = New System.Drawing.Point(89, 229)
        Me.ChkExclMth.Name = "ChkExclMth"
        Me.ChkExclMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkExclMth.Size = New System.Drawing.Size(214, 28)
        Me.ChkExclMth.TabIndex = 37
        Me.ChkExclMth.Text = "Exclude Month columns"
        Me.ChkExclMth.UseVisualStyleBackColor = False
        '
        'OptLstYearCol
        '
        Me.OptLstYearCol.BackColor = System.Drawing.SystemColors.Control
        Me.OptLstYearCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLstYearCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLstYearCol.Location = New System.Drawing.Point(89, 61)
        Me.OptLstYearCol.Name = "OptLstYearCol"
        Me.OptLstYearCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLstYearCol.Size = New System.Drawing.Size(240, 24)
        Me.OptLstYearCol.TabIndex = 30
        Me.OptLstYearCol.TabStop = True
        Me.OptLstYearCol.Text = "Show Actual,  Budget,    LastYear"
        Me.OptLstYearCol.UseVisualStyleBackColor = False
        '
        'OptStandard
        '
        Me.OptStandard.BackColor = System.Drawing.SystemColors.Control
        Me.OptStandard.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptStandard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptStandard.Location = New System.Drawing.Point(89, 26)
        Me.OptStandard.Name = "OptStandard"
        Me.OptStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptStandard.Size = New System.Drawing.Size(187, 24)
        Me.OptStandard.TabIndex = 29
        Me.OptStandard.TabStop = True
        Me.OptStandard.Text = "Show Standard columns"
        Me.OptStandard.UseVisualStyleBackColor = False
        '
        'OptSelectedPd
        '
        Me.OptSelectedPd.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelectedPd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSelectedPd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelectedPd.Location = New System.Drawing.Point(89, 199)
        Me.OptSelectedPd.Name = "OptSelectedPd"
        Me.OptSelectedPd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSelectedPd.Size = New System.Drawing.Size(258, 24)
        Me.OptSelectedPd.TabIndex = 27
        Me.OptSelectedPd.TabStop = True
        Me.OptSelectedPd.Text = "Show Selected period then YTD"
        Me.OptSelectedPd.UseVisualStyleBackColor = False
        '
        'OptLstYearMth
        '
        Me.OptLstYearMth.BackColor = System.Drawing.SystemColors.Control
        Me.OptLstYearMth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLstYearMth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLstYearMth.Location = New System.Drawing.Point(89, 164)
        Me.OptLstYearMth.Name = "OptLstYearMth"
        Me.OptLstYearMth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLstYearMth.Size = New System.Drawing.Size(274, 24)
        Me.OptLstYearMth.TabIndex = 26
        Me.OptLstYearMth.TabStop = True
        Me.OptLstYearMth.Text = "Show LastYr Mth plus Standard columns"
        Me.OptLstYearMth.UseVisualStyleBackColor = False
        '
        'OptLstYearVar
        '
        Me.OptLstYearVar.BackColor = System.Drawing.SystemColors.Control
        Me.OptLstYearVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLstYearVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLstYearVar.Location = New System.Drawing.Point(89, 95)
        Me.OptLstYearVar.Name = "OptLstYearVar"
        Me.OptLstYearVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLstYearVar.Size = New System.Drawing.Size(274, 24)
        Me.OptLstYearVar.TabIndex = 25
        Me.OptLstYearVar.TabStop = True
        Me.OptLstYearVar.Text = "Show Actual,  LastYear,  Variance"
        Me.OptLstYearVar.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ChkConsolidate)
        Me.Frame4.Controls.Add(Me.ChkGrandTots)
        Me.Frame4.Controls.Add(Me.ChkLastYear)
        Me.Frame4.Controls.Add(Me.Frame6)
        Me.Frame4.Controls.Add(Me.ChkAcNbrs)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(873, 250)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(390, 244)
        Me.Frame4.TabIndex = 15
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Further Options"
        '
        'ChkConsolidate
        '
        Me.ChkConsolidate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsolidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkConsolidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsolidate.Location = New System.Drawing.Point(89, 24)
        Me.ChkConsolidate.Name = "ChkConsolidate"
        Me.ChkConsolidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkConsolidate.Size = New System.Drawing.Size(258, 28)
        Me.ChkConsolidate.TabIndex = 40
        Me.ChkConsolidate.Text = "Consolidate MYOB files"
        Me.ChkConsolidate.UseVisualStyleBackColor = False
        '
        'ChkGrandTots
        '
        Me.ChkGrandTots.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGrandTots.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGrandTots.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGrandTots.Location = New System.Drawing.Point(89, 58)
        Me.ChkGrandTots.Name = "ChkGrandTots"
        Me.ChkGrandTots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGrandTots.Size = New System.Drawing.Size(203, 28)
        Me.ChkGrandTots.TabIndex = 39
        Me.ChkGrandTots.Text = "Include Grand Totals at end"
        Me.ChkGrandTots.UseVisualStyleBackColor = False
        '
        'ChkLastYear
        '
        Me.ChkLastYear.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLastYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLastYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLastYear.Location = New System.Drawing.Point(89, 121)
        Me.ChkLastYear.Name = "ChkLastYear"
        Me.ChkLastYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLastYear.Size = New System.Drawing.Size(258, 28)
        Me.ChkLastYear.TabIndex = 36
        Me.ChkLastYear.Text = "Show Last Year YTD and 12 months"
        Me.ChkLastYear.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptLeft)
        Me.Frame6.Controls.Add(Me.OptRight)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(114, 145)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(233, 37)
        Me.Frame6.TabIndex = 33
        Me.Frame6.TabStop = False
        '
        'OptLeft
        '
        Me.OptLeft.BackColor = System.Drawing.SystemColors.Control
        Me.OptLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLeft.Location = New System.Drawing.Point(18, 12)
        Me.OptLeft.Name = "OptLeft"
        Me.OptLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptLeft.Size = New System.Drawing.Size(100, 19)
        Me.OptLeft.TabIndex = 35
        Me.OptLeft.TabStop = True
        Me.OptLeft.Text = "On the left"
        Me.OptLeft.UseVisualStyleBackColor = False
        '
        'OptRight
        '
        Me.OptRight.BackColor = System.Drawing.SystemColors.Control
        Me.OptRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRight.Location = New System.Drawing.Point(125, 12)
        Me.OptRight.Name = "OptRight"
        Me.OptRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRight.Size = New System.Drawing.Size(89, 19)
        Me.OptRight.TabIndex = 34
        Me.OptRight.TabStop = True
        Me.OptRight.Text = "On the right"
        Me.OptRight.UseVisualStyleBackColor = False
        '
        'ChkAcNbrs
        '
        Me.ChkAcNbrs.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAcNbrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAcNbrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAcNbrs.Location = New System.Drawing.Point(89, 87)
        Me.ChkAcNbrs.Name = "ChkAcNbrs"
        Me.ChkAcNbrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAcNbrs.Size = New System.Drawing.Size(180, 31)
        Me.ChkAcNbrs.TabIndex = 19
        Me.ChkAcNbrs.Text = "Print Account Numbers"
        Me.ChkAcNbrs.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkGJ)
        Me.Frame3.Controls.Add(Me.OptCash)
        Me.Frame3.Controls.Add(Me.OptAccrual)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(30, 123)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(390, 134)
        Me.Frame3.TabIndex = 9
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Report Basis"
        '
        'ChkGJ
        '
        Me.ChkGJ.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGJ.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkGJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGJ.Location = New System.Drawing.Point(133, 83)
        Me.ChkGJ.Name = "ChkGJ"
        Me.ChkGJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkGJ.Size = New System.Drawing.Size(214, 28)
        Me.ChkGJ.TabIndex = 22
        Me.ChkGJ.Text = "Include Journal entries"
        Me.ChkGJ.UseVisualStyleBackColor = False
        '
        'OptCash
        '
        Me.OptCash.BackColor = System.Drawing.SystemColors.Control
        Me.OptCash.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCash.Location = New System.Drawing.Point(89, 49)
        Me.OptCash.Name = "OptCash"
        Me.OptCash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCash.Size = New System.Drawing.Size(231, 33)
        Me.OptCash.TabIndex = 11
        Me.OptCash.TabStop = True
        Me.OptCash.Text = "Use cash received and paid"
        Me.OptCash.UseVisualStyleBackColor = False
        '
        'OptAccrual
        '
        Me.OptAccrual.BackColor = System.Drawing.SystemColors.Control
        Me.OptAccrual.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAccrual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAccrual.Location = New System.Drawing.Point(89, 18)
        Me.OptAccrual.Name = "OptAccrual"
        Me.OptAccrual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAccrual.Size = New System.Drawing.Size(267, 33)
        Me.OptAccrual.TabIndex = 10
        Me.OptAccrual.TabStop = True
        Me.OptAccrual.Text = "Use sale and purchase invoices"
        Me.OptAccrual.UseVisualStyleBackColor = False
        '
        'RHCol
        '
        Me.RHCol.BackColor = System.Drawing.SystemColors.Control
        Me.RHCol.Controls.Add(Me.OptFCast)
        Me.RHCol.Controls.Add(Me.ChkNoPC)
        Me.RHCol.Controls.Add(Me.OptNoAnnual)
        Me.RHCol.Controls.Add(Me.OptRemainingAct)
        Me.RHCol.Controls.Add(Me.OptRemainingBgt)
        Me.RHCol.Controls.Add(Me.OptAnnualBgt)
        Me.RHCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RHCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RHCol.Location = New System.Drawing.Point(873, 18)
        Me.RHCol.Name = "RHCol"
        Me.RHCol.Padding = New System.Windows.Forms.Padding(0)
        Me.RHCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RHCol.Size = New System.Drawing.Size(390, 212)
        Me.RHCol.TabIndex = 4
        Me.RHCol.TabStop = False
        Me.RHCol.Text = "Annual Column"
        '
        'OptFCast
        '
        Me.OptFCast.BackColor = System.Drawing.SystemColors.Control
        Me.OptFCast.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFCast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFCast.Location = New System.Drawing.Point(89, 53)
        Me.OptFCast.Name = "OptFCast"
        Me.OptFCast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFCast.Size = New System.Drawing.Size(203, 24)
        Me.OptFCast.TabIndex = 39
        Me.OptFCast.TabStop = True
        Me.OptFCast.Text = "Annual plus Forecast Budget"
        Me.OptFCast.UseVisualStyleBackColor = False
        '
        'ChkNoPC
        '
        Me.ChkNoPC.BackColor = System.Drawing.SystemColors.Control
        Me.ChkNoPC.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkNoPC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkNoPC.Location = New System.Drawing.Point(181, 171)
        Me.ChkNoPC.Name = "ChkNoPC"
        Me.ChkNoPC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkNoPC.Size = New System.Drawing.Size(192, 34)
        Me.ChkNoPC.TabIndex = 38
        Me.ChkNoPC.Text = "Don't show  percentage"
        Me.ChkNoPC.UseVisualStyleBackColor = False
        '
        'OptNoAnnual
        '
        Me.OptNoAnnual.BackColor = System.Drawing.SystemColors.Control
        Me.OptNoAnnual.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptNoAnnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNoAnnual.Location = New System.Drawing.Point(89, 146)
        Me.OptNoAnnual.Name = "OptNoAnnual"
        Me.OptNoAnnual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptNoAnnual.Size = New System.Drawing.Size(161, 24)
        Me.OptNoAnnual.TabIndex = 24
        Me.OptNoAnnual.TabStop = True
        Me.OptNoAnnual.Text = "No Annual Column"
        Me.OptNoAnnual.UseVisualStyleBackColor = False
        '
        'OptRemainingAct
        '
        Me.OptRemainingAct.BackColor = System.Drawing.SystemColors.Control
        Me.OptRemainingAct.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRemainingAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRemainingAct.Location = New System.Drawing.Point(89, 115)
        Me.OptRemainingAct.Name = "OptRemainingAct"
        Me.OptRemainingAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRemainingAct.Size = New System.Drawing.Size(161, 24)
        Me.OptRemainingAct.TabIndex = 7
        Me.OptRemainingAct.TabStop = True
        Me.OptRemainingAct.Text = "Remaining Actual"
        Me.OptRemainingAct.UseVisualStyleBackColor = False
        '
        'OptRemainingBgt
        '
        Me.OptRemainingBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptRemainingBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRemainingBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRemainingBgt.Location = New System.Drawing.Point(89, 85)
        Me.OptRemainingBgt.Name = "OptRemainingBgt"
        Me.OptRemainingBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRemainingBgt.Size = New System.Drawing.Size(161, 24)
        Me.OptRemainingBgt.TabIndex = 6
        Me.OptRemainingBgt.TabStop = True
        Me.OptRemainingBgt.Text = "Remaining Budget"
        Me.OptRemainingBgt.UseVisualStyleBackColor = False
        '
        'OptAnnualBgt
        '
        Me.OptAnnualBgt.BackColor = System.Drawing.SystemColors.Control
        Me.OptAnnualBgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAnnualBgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAnnualBgt.Location = New System.Drawing.Point(89, 19)
        Me.OptAnnualBgt.Name = "OptAnnualBgt"
        Me.OptAnnualBgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAnnualBgt.Size = New System.Drawing.Size(231, 33)
        Me.OptAnnualBgt.TabIndex = 5
        Me.OptAnnualBgt.TabStop = True
        Me.OptAnnualBgt.Text = "Annual Budget"
        Me.OptAnnualBgt.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Exit_Renamed)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(31, 511)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(1232, 72)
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
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Cancel"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Exit_Renamed
        '
        Me.Exit_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_Renamed.Location = New System.Drawing.Point(1073, 27)
        Me.Exit_Renamed.Name = "Exit_Renamed"
        Me.Exit_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_Renamed.Size = New System.Drawing.Size(89, 28)
        Me.Exit_Renamed.TabIndex = 2
        Me.Exit_Renamed.Text = "OK"
        Me.Exit_Renamed.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptShowVarLastYr)
        Me.Frame1.Controls.Add(Me.OptVal)
        Me.Frame1.Controls.Add(Me.OptPCent)
        Me.Frame1.Controls.Add(Me.OptBoth)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(450, 18)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(390, 170)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Format Options"
        '
        'OptShowVarLastYr
        '
        Me.OptShowVarLastYr.BackColor = System.Drawing.SystemColors.Control
        Me.OptShowVarLastYr.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptShowVarLastYr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptShowVarLastYr.Location = New System.Drawing.Point(89, 115)
        Me.OptShowVarLastYr.Name = "OptShowVarLastYr"
        Me.OptShowVarLastYr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptShowVarLastYr.Size = New System.Drawing.Size(249, 25)
        Me.OptShowVarLastYr.TabIndex = 15
        Me.OptShowVarLastYr.TabStop = True
        Me.OptShowVarLastYr.Text = "Show variance as last years figures"
        Me.OptShowVarLastYr.UseVisualStyleBackColor = False
        '
        'OptVal
        '
        Me.OptVal.BackColor = System.Drawing.SystemColors.Control
        Me.OptVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptVal.Location = New System.Drawing.Point(89, 22)
        Me.OptVal.Name = "OptVal"
        Me.OptVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptVal.Size = New System.Drawing.Size(249, 27)
        Me.OptVal.TabIndex = 14
        Me.OptVal.TabStop = True
        Me.OptVal.Text = "Show variance as dollars"
        Me.OptVal.UseVisualStyleBackColor = False
        '
        'OptPCent
        '
        Me.OptPCent.BackColor = System.Drawing.SystemColors.Control
        Me.OptPCent.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPCent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPCent.Location = New System.Drawing.Point(89, 51)
        Me.OptPCent.Name = "OptPCent"
        Me.OptPCent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPCent.Size = New System.Drawing.Size(258, 28)
        Me.OptPCent.TabIndex = 13
        Me.OptPCent.TabStop = True
        Me.OptPCent.Text = "Show variance as a percentage"
        Me.OptPCent.UseVisualStyleBackColor = False
        '
        'OptBoth
        '
        Me.OptBoth.BackColor = System.Drawing.SystemColors.Control
        Me.OptBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBoth.Location = New System.Drawing.Point(89, 82)
        Me.OptBoth.Name = "OptBoth"
        Me.OptBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBoth.Size = New System.Drawing.Size(249, 31)
        Me.OptBoth.TabIndex = 12
        Me.OptBoth.TabStop = True
        Me.OptBoth.Text = "Show variance as dollars and %"
        Me.OptBoth.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.OptAll)
        Me.GroupBox1.Controls.Add(Me.OptPL)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(30, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(390, 87)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account Options"
        '
        'OptAll
        '
        Me.OptAll.BackColor = System.Drawing.SystemColors.Control
        Me.OptAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAll.Location = New System.Drawing.Point(115, 20)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAll.Size = New System.Drawing.Size(161, 24)
        Me.OptAll.TabIndex = 7
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "All Accounts"
        Me.OptAll.UseVisualStyleBackColor = False
        '
        'OptPL
        '
        Me.OptPL.BackColor = System.Drawing.SystemColors.Control
        Me.OptPL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPL.Location = New System.Drawing.Point(115, 41)
        Me.OptPL.Name = "OptPL"
        Me.OptPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPL.Size = New System.Drawing.Size(231, 33)
        Me.OptPL.TabIndex = 6
        Me.OptPL.TabStop = True
        Me.OptPL.Text = "Profit and Loss Accounts"
        Me.OptPL.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.OptBgtMYOB)
        Me.GroupBox2.Controls.Add(Me.OptBgtExcel)
        Me.GroupBox2.Controls.Add(Me.CmdFile2)
        Me.GroupBox2.Controls.Add(Me.LblFile2)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(30, 384)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(390, 110)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Budget Options"
        '
        'OptBgtMYOB
        '
        Me.OptBgtMYOB.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtMYOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtMYOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtMYOB.Location = New System.Drawing.Point(47, 30)
        Me.OptBgtMYOB.Name = "OptBgtMYOB"
        Me.OptBgtMYOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtMYOB.Size = New System.Drawing.Size(163, 23)
        Me.OptBgtMYOB.TabIndex = 22
        Me.OptBgtMYOB.TabStop = True
        Me.OptBgtMYOB.Text = "Use the Budget in MYOB"
        Me.OptBgtMYOB.UseVisualStyleBackColor = False
        '
        'OptBgtExcel
        '
        Me.OptBgtExcel.BackColor = System.Drawing.SystemColors.Control
        Me.OptBgtExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptBgtExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptBgtExcel.Location = New System.Drawing.Point(222, 30)
        Me.OptBgtExcel.Name = "OptBgtExcel"
        Me.OptBgtExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptBgtExcel.Size = New System.Drawing.Size(160, 23)
        Me.OptBgtExcel.TabIndex = 21
        Me.OptBgtExcel.TabStop = True
        Me.OptBgtExcel.Text = "Select a Budget in Excel"
        Me.OptBgtExcel.UseVisualStyleBackColor = False
        '
        'CmdFile2
        '
        Me.CmdFile2.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdFile2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdFile2.Location = New System.Drawing.Point(26, 62)
        Me.CmdFile2.Name = "CmdFile2"
        Me.CmdFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdFile2.Size = New System.Drawing.Size(80, 30)
        Me.CmdFile2.TabIndex = 11
        Me.CmdFile2.Text = "Excel File"
        Me.CmdFile2.UseVisualStyleBackColor = False
        '
        'LblFile2
        '
        Me.LblFile2.BackColor = System.Drawing.SystemColors.Control
        Me.LblFile2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile2.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.Blue
        Me.LblFile2.Location = New System.Drawing.Point(132, 70)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile2.Size = New System.Drawing.Size(250, 20)
        Me.LblFile2.TabIndex = 12
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.CmbLevel)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(30, 279)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(390, 87)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Report Level"
        '
        'CmbLevel
        '
        Me.CmbLevel.BackColor = System.Drawing.SystemColors.Window
        Me.CmbLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbLevel.Location = New System.Drawing.Point(193, 32)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbLevel.Size = New System.Drawing.Size(116, 23)
        Me.CmbLevel.Sorted = True
        Me.CmbLevel.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(81, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Report Level"
        '
        'FilterPLBGT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(1304, 619)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.RHCol)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(283, 276)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FilterPLBGT"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "`"
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.RHCol.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents OptShowVarLastYr As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents OptAll As System.Windows.Forms.RadioButton
    Public WithEvents OptPL As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents OptBgtMYOB As System.Windows.Forms.RadioButton
    Public WithEvents OptBgtExcel As System.Windows.Forms.RadioButton
    Public WithEvents CmdFile2 As System.Windows.Forms.Button
    Public WithEvents LblFile2 As System.Windows.Forms.Label
    Public WithEvents ChkConsolidate As System.Windows.Forms.CheckBox
    Public WithEvents ChkGrandTots As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents CmbLevel As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
