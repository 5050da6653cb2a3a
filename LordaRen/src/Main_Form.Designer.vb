Imports System.ComponentModel
Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MnuRptSPSalesItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPCommission = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPCust = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPSalesItemGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalespersonSalesMonthlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPMargins = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPSummary = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPSalesUnits = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSPRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDiag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolLoanCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CdlPrint = New System.Windows.Forms.PrintDialog()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.CmdReports = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.MnuToolsRawData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherFrt = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptProdSch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearches = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchFindDescr = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchChkGST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchJobSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolInterest = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolConversions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolCurrency = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsACC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsFoodstuffs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsPurchaseOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsSaleInvoices = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsSaleOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolItemLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToolsValidate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherCDList = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptCustHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptCustDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptCustPmts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetForeCastTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetFCastCats = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetForeCast = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetFCastJobs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBSWLY = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLConsBS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLConBgtComp = New System.Windows.Forms.ToolStripMenuItem()
        Me.RptMnuGLConBgtFCast = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLConsPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLConsTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPlItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGLTradAc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPRFWLY = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetCompLScape = New System.Windows.Forms.ToolStripMenuItem()
        Me.Setup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCompInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMyobFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrefs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetCompJobsPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrintSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBgtAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetCompCatPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBudgetCompJobsOrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptBgtCompPT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPLBFC = New System.Windows.Forms.ToolStripMenuItem()
        Me.CategoryReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCatgyBgtComp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCatgyBgtFcst = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCatgyPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCatgyPLMulti = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrencyReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherCurrency = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesbyCurrency = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesbyCurrencyDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.GSTReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptGSTExceptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherGST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInventorySO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvAVM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvBTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvUse = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptINVCBT = New System.Windows.Forms.ToolStripMenuItem()
        Me.RptMnuINVCSO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvFreightAdj = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvCosts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvLcn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvPrices = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvOrderForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuInvSaleForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInventoryCompSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInvStkAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInventoryST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptInventoryVal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobActivity = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobAlert = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobBgtCompPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobBgFCast = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobComp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobList = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobProf = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobPLJob = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobPLJobMP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobRslts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJonWMGN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptJobTrn = New System.Windows.Forms.ToolStripMenuItem()
        Me.PayrollReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPayTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchCurrency = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchPaid = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchPayable = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptPurchSumm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesHdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesByCurrencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesCurrency2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesCurrencyDetails2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesByCustmerNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBCItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBCItemDtl2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesItemInvoice2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBCustMonthly2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptCustMargins2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSaleBackOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSBCTurn2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesValue2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesVar2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesByItemNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSBItemMonthly2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptItemShip2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesItmVar2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptItemWLY2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptItemVol2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesJob = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesLocn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSaleSuppl = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesRecv = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptSalesSummary = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeBillingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptTBJob = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherTBActSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRptOtherTBInvSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartJobList = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartCustSales = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartCustTurnover = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartCustMargins = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartSPMargins = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChartSPSumm = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MnuRptSPSalesItem
        '
        Me.MnuRptSPSalesItem.Name = "MnuRptSPSalesItem"
        Me.MnuRptSPSalesItem.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPSalesItem.Text = "Salesperson Sales (Item)"
        '
        'MnuRptSPCustomer
        '
        Me.MnuRptSPCustomer.Name = "MnuRptSPCustomer"
        Me.MnuRptSPCustomer.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPCustomer.Text = "Salesperson Sales (Customer)"
        '
        'MnuRptSPHdg
        '
        Me.MnuRptSPHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptSPCommission, Me.MnuRptSPCust, Me.MnuRptSPCustomer, Me.MnuRptSPSalesItem, Me.MnuRptSPSalesItemGroups, Me.SalespersonSalesMonthlyToolStripMenuItem, Me.MnuRptSPMargins, Me.MnuRptSPSummary, Me.MnuRptSPSalesUnits, Me.MnuRptSPRate})
        Me.MnuRptSPHdg.Name = "MnuRptSPHdg"
        Me.MnuRptSPHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptSPHdg.Text = "Salesperson Reports"
        '
        'MnuRptSPCommission
        '
        Me.MnuRptSPCommission.Name = "MnuRptSPCommission"
        Me.MnuRptSPCommission.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPCommission.Text = "Salesperson Commission"
        '
        'MnuRptSPCust
        '
        Me.MnuRptSPCust.Name = "MnuRptSPCust"
        Me.MnuRptSPCust.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPCust.Text = "Salesperson Customer Details"
        '
        'MnuRptSPSalesItemGroups
        '
        Me.MnuRptSPSalesItemGroups.Name = "MnuRptSPSalesItemGroups"
        Me.MnuRptSPSalesItemGroups.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPSalesItemGroups.Text = "Salesperson Sales (Item Groups)"
        '
        'SalespersonSalesMonthlyToolStripMenuItem
        '
        Me.SalespersonSalesMonthlyToolStripMenuItem.Name = "SalespersonSalesMonthlyToolStripMenuItem"
        Me.SalespersonSalesMonthlyToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.SalespersonSalesMonthlyToolStripMenuItem.Text = "Salesperson Sales (Monthly Items)"
        '
        'MnuRptSPMargins
        '
        Me.MnuRptSPMargins.Name = "MnuRptSPMargins"
        Me.MnuRptSPMargins.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPMargins.Text = "Salesperson Sales (Monthly Margins)"
        '
        'MnuRptSPSummary
        '
        Me.MnuRptSPSummary.Name = "MnuRptSPSummary"
        Me.MnuRptSPSummary.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPSummary.Text = "Salesperson Sales (Summary)"
        '
        'MnuRptSPSalesUnits
        '
        Me.MnuRptSPSalesUnits.Name = "MnuRptSPSalesUnits"
        Me.MnuRptSPSalesUnits.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPSalesUnits.Text = "Salesperson Sales (Units)"
        '
        'MnuRptSPRate
        '
        Me.MnuRptSPRate.Name = "MnuRptSPRate"
        Me.MnuRptSPRate.Size = New System.Drawing.Size(267, 22)
        Me.MnuRptSPRate.Text = "Salesperson Strike Rate"
        '
        'MnuHelp
        '
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(153, 22)
        Me.MnuHelp.Text = "Contents"
        '
        'Help
        '
        Me.Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHelp, Me.MnuDiag, Me.MnuAbout})
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(44, 20)
        Me.Help.Text = "Help"
        '
        'MnuDiag
        '
        Me.MnuDiag.Name = "MnuDiag"
        Me.MnuDiag.Size = New System.Drawing.Size(153, 22)
        Me.MnuDiag.Text = "Diagnostics"
        '
        'MnuAbout
        '
        Me.MnuAbout.Name = "MnuAbout"
        Me.MnuAbout.Size = New System.Drawing.Size(153, 22)
        Me.MnuAbout.Text = "About Sidekick"
        '
        'MnuToolLoanCalc
        '
        Me.MnuToolLoanCalc.Name = "MnuToolLoanCalc"
        Me.MnuToolLoanCalc.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolLoanCalc.Text = "Loan Calculator"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.CmdExit)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(53, 344)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(645, 108)
        Me.Frame3.TabIndex = 11
        Me.Frame3.TabStop = False
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.ForeColor = System.Drawing.Color.Purple
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(276, 26)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(99, 65)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "&Exit"
        Me.CmdExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.LblUser)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(53, 35)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(645, 55)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        'LblUser
        '
        Me.LblUser.BackColor = System.Drawing.SystemColors.Control
        Me.LblUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUser.ForeColor = System.Drawing.Color.DarkOrchid
        Me.LblUser.Location = New System.Drawing.Point(18, 15)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblUser.Size = New System.Drawing.Size(604, 28)
        Me.LblUser.TabIndex = 1
        Me.LblUser.Text = "reading your file ..."
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Command2)
        Me.Frame1.Controls.Add(Me.CmdReports)
        Me.Frame1.Controls.Add(Me.Command1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(53, 106)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(645, 222)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.Color.Purple
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(274, 80)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(108, 65)
        Me.Command2.TabIndex = 8
        Me.Command2.Text = "&Searches"
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
        '
        'CmdReports
        '
        Me.CmdReports.BackColor = System.Drawing.SystemColors.Control
        Me.CmdReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdReports.ForeColor = System.Drawing.Color.Purple
        Me.CmdReports.Image = CType(resources.GetObject("CmdReports.Image"), System.Drawing.Image)
        Me.CmdReports.Location = New System.Drawing.Point(95, 80)
        Me.CmdReports.Name = "CmdReports"
        Me.CmdReports.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdReports.Size = New System.Drawing.Size(99, 65)
        Me.CmdReports.TabIndex = 4
        Me.CmdReports.Text = "&Reports"
        Me.CmdReports.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdReports.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.Color.Purple
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(469, 80)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(99, 65)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "&Tools"
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        '
        'MnuToolsRawData
        '
        Me.MnuToolsRawData.Name = "MnuToolsRawData"
        Me.MnuToolsRawData.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsRawData.Text = "Create Raw Data"
        '
        'MnuRptOtherHdg
        '
        Me.MnuRptOtherHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptOtherFrt, Me.MnuRptProdSch})
        Me.MnuRptOtherHdg.Name = "MnuRptOtherHdg"
        Me.MnuRptOtherHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptOtherHdg.Text = "Other Reports"
        '
        'MnuRptOtherFrt
        '
        Me.MnuRptOtherFrt.Name = "MnuRptOtherFrt"
        Me.MnuRptOtherFrt.Size = New System.Drawing.Size(184, 22)
        Me.MnuRptOtherFrt.Text = "Freight Manifest"
        '
        'MnuRptProdSch
        '
        Me.MnuRptProdSch.Name = "MnuRptProdSch"
        Me.MnuRptProdSch.Size = New System.Drawing.Size(184, 22)
        Me.MnuRptProdSch.Text = "Production Schedule"
        '
        'MnuSearches
        '
        Me.MnuSearches.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSearchFindDescr, Me.MnuSearchChkGST, Me.MnuSearchJobSearch, Me.MnuSearchCategory})
        Me.MnuSearches.Name = "MnuSearches"
        Me.MnuSearches.Size = New System.Drawing.Size(65, 20)
        Me.MnuSearches.Text = "Searches"
        '
        'MnuSearchFindDescr
        '
        Me.MnuSearchFindDescr.Name = "MnuSearchFindDescr"
        Me.MnuSearchFindDescr.Size = New System.Drawing.Size(208, 22)
        Me.MnuSearchFindDescr.Text = "Find a Description"
        '
        'MnuSearchChkGST
        '
        Me.MnuSearchChkGST.Name = "MnuSearchChkGST"
        Me.MnuSearchChkGST.Size = New System.Drawing.Size(208, 22)
        Me.MnuSearchChkGST.Text = "Find GST Exceptions"
        '
        'MnuSearchJobSearch
        '
        Me.MnuSearchJobSearch.Name = "MnuSearchJobSearch"
        Me.MnuSearchJobSearch.Size = New System.Drawing.Size(208, 22)
        Me.MnuSearchJobSearch.Text = "Find Job Exceptions"
        '
        'MnuSearchCategory
        '
        Me.MnuSearchCategory.Name = "MnuSearchCategory"
        Me.MnuSearchCategory.Size = New System.Drawing.Size(208, 22)
        Me.MnuSearchCategory.Text = "Find Catgeory Exceptions"
        '
        'MnuToolInterest
        '
        Me.MnuToolInterest.Name = "MnuToolInterest"
        Me.MnuToolInterest.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolInterest.Text = "Compound Interest"
        '
        'MnuToolConversions
        '
        Me.MnuToolConversions.Name = "MnuToolConversions"
        Me.MnuToolConversions.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolConversions.Text = "Conversions"
        '
        'MnuTools
        '
        Me.MnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuToolInterest, Me.MnuToolConversions, Me.MnuToolCurrency, Me.MnuToolsACC, Me.MnuToolsFoodstuffs, Me.MnuToolsPurchaseOrders, Me.MnuToolsRawData, Me.MnuToolsSaleInvoices, Me.MnuToolsSaleOrders, Me.MnuToolsEmail, Me.MnuToolItemLabels, Me.MnuToolLoanCalc, Me.MnuToolsMail, Me.MnuToolsValidate})
        Me.MnuTools.Name = "MnuTools"
        Me.MnuTools.Size = New System.Drawing.Size(46, 20)
        Me.MnuTools.Text = "Tools"
        '
        'MnuToolCurrency
        '
        Me.MnuToolCurrency.Name = "MnuToolCurrency"
        Me.MnuToolCurrency.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolCurrency.Text = "Convert Foreign Values"
        '
        'MnuToolsACC
        '
        Me.MnuToolsACC.Name = "MnuToolsACC"
        Me.MnuToolsACC.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsACC.Text = "Create ACC Upload fIle"
        '
        'MnuToolsFoodstuffs
        '
        Me.MnuToolsFoodstuffs.Name = "MnuToolsFoodstuffs"
        Me.MnuToolsFoodstuffs.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsFoodstuffs.Text = "Create Foodstuffs Upload file"
        '
        'MnuToolsPurchaseOrders
        '
        Me.MnuToolsPurchaseOrders.Name = "MnuToolsPurchaseOrders"
        Me.MnuToolsPurchaseOrders.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsPurchaseOrders.Text = "Create Purchase Orders"
        '
        'MnuToolsSaleInvoices
        '
        Me.MnuToolsSaleInvoices.Name = "MnuToolsSaleInvoices"
        Me.MnuToolsSaleInvoices.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsSaleInvoices.Text = "Create Sale Invoices"
        '
        'MnuToolsSaleOrders
        '
        Me.MnuToolsSaleOrders.Name = "MnuToolsSaleOrders"
        Me.MnuToolsSaleOrders.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsSaleOrders.Text = "Create Sale Orders"
        '
        'MnuToolsEmail
        '
        Me.MnuToolsEmail.Name = "MnuToolsEmail"
        Me.MnuToolsEmail.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsEmail.Text = "Email Customers"
        '
        'MnuToolItemLabels
        '
        Me.MnuToolItemLabels.Name = "MnuToolItemLabels"
        Me.MnuToolItemLabels.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolItemLabels.Text = "Inventory Item Labels"
        '
        'MnuToolsMail
        '
        Me.MnuToolsMail.Name = "MnuToolsMail"
        Me.MnuToolsMail.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsMail.Text = "Mail Merge File"
        '
        'MnuToolsValidate
        '
        Me.MnuToolsValidate.Name = "MnuToolsValidate"
        Me.MnuToolsValidate.Size = New System.Drawing.Size(227, 22)
        Me.MnuToolsValidate.Text = "Validate Import File"
        '
        'MnuRptOtherCDList
        '
        Me.MnuRptOtherCDList.Name = "MnuRptOtherCDList"
        Me.MnuRptOtherCDList.Size = New System.Drawing.Size(181, 22)
        Me.MnuRptOtherCDList.Text = "Customer Card List"
        '
        'MnuRptCustHdg
        '
        Me.MnuRptCustHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptOtherCDList, Me.MnuRptCustDetail, Me.MnuRptCustPmts})
        Me.MnuRptCustHdg.Name = "MnuRptCustHdg"
        Me.MnuRptCustHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptCustHdg.Text = "Customer Reports"
        '
        'MnuRptCustDetail
        '
        Me.MnuRptCustDetail.Name = "MnuRptCustDetail"
        Me.MnuRptCustDetail.Size = New System.Drawing.Size(181, 22)
        Me.MnuRptCustDetail.Text = "Customer Details"
        '
        'MnuRptCustPmts
        '
        Me.MnuRptCustPmts.Name = "MnuRptCustPmts"
        Me.MnuRptCustPmts.Size = New System.Drawing.Size(181, 22)
        Me.MnuRptCustPmts.Text = "Customer Payments"
        '
        'MnuRptBudgetForeCastTA
        '
        Me.MnuRptBudgetForeCastTA.Name = "MnuRptBudgetForeCastTA"
        Me.MnuRptBudgetForeCastTA.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetForeCastTA.Text = "Budget Forecast (Trading Accounts)"
        '
        'MnuRptBudgetFCastCats
        '
        Me.MnuRptBudgetFCastCats.Name = "MnuRptBudgetFCastCats"
        Me.MnuRptBudgetFCastCats.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetFCastCats.Text = "Budget Forecast (Categories)"
        '
        'MnuRptBudgetForeCast
        '
        Me.MnuRptBudgetForeCast.Name = "MnuRptBudgetForeCast"
        Me.MnuRptBudgetForeCast.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetForeCast.Text = "Budget Forecast (Profit and Loss)"
        '
        'MnuRptBudgetFCastJobs
        '
        Me.MnuRptBudgetFCastJobs.Name = "MnuRptBudgetFCastJobs"
        Me.MnuRptBudgetFCastJobs.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetFCastJobs.Text = "Budget Forecast (Jobs)"
        '
        'MnuRptGLDetail
        '
        Me.MnuRptGLDetail.Name = "MnuRptGLDetail"
        Me.MnuRptGLDetail.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLDetail.Text = "General Ledger (Detail)"
        '
        'MnuRptGLHdg
        '
        Me.MnuRptGLHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptBSWLY, Me.MnuRptGLConsBS, Me.MnuRptGLConBgtComp, Me.RptMnuGLConBgtFCast, Me.MnuRptGLConsPL, Me.MnuRptGLConsTB, Me.MnuRptGLDetail, Me.MnuRptPlItem, Me.MnuRptGLTradAc, Me.MnuRptPRFWLY})
        Me.MnuRptGLHdg.Name = "MnuRptGLHdg"
        Me.MnuRptGLHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptGLHdg.Text = "General Ledger Reports"
        '
        'MnuRptBSWLY
        '
        Me.MnuRptBSWLY.Name = "MnuRptBSWLY"
        Me.MnuRptBSWLY.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptBSWLY.Text = "Balance Sheet (With Last Year)"
        '
        'MnuRptGLConsBS
        '
        Me.MnuRptGLConsBS.Name = "MnuRptGLConsBS"
        Me.MnuRptGLConsBS.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLConsBS.Text = "Consolidated Balance Sheet"
        '
        'MnuRptGLConBgtComp
        '
        Me.MnuRptGLConBgtComp.Name = "MnuRptGLConBgtComp"
        Me.MnuRptGLConBgtComp.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLConBgtComp.Text = "Consolidated Budget Comparison"
        '
        'RptMnuGLConBgtFCast
        '
        Me.RptMnuGLConBgtFCast.Name = "RptMnuGLConBgtFCast"
        Me.RptMnuGLConBgtFCast.Size = New System.Drawing.Size(255, 22)
        Me.RptMnuGLConBgtFCast.Text = "Consolidated Budget Forecast"
        '
        'MnuRptGLConsPL
        '
        Me.MnuRptGLConsPL.Name = "MnuRptGLConsPL"
        Me.MnuRptGLConsPL.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLConsPL.Text = "Consolidated Profit and Loss"
        '
        'MnuRptGLConsTB
        '
        Me.MnuRptGLConsTB.Name = "MnuRptGLConsTB"
        Me.MnuRptGLConsTB.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLConsTB.Text = "Consolidated Trial Balance"
        '
        'MnuRptPlItem
        '
        Me.MnuRptPlItem.Name = "MnuRptPlItem"
        Me.MnuRptPlItem.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptPlItem.Text = "Profit and Loss (Item)"
        '
        'MnuRptGLTradAc
        '
        Me.MnuRptGLTradAc.Name = "MnuRptGLTradAc"
        Me.MnuRptGLTradAc.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptGLTradAc.Text = "Profit and Loss (Trading Accounts)"
        '
        'MnuRptPRFWLY
        '
        Me.MnuRptPRFWLY.Name = "MnuRptPRFWLY"
        Me.MnuRptPRFWLY.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptPRFWLY.Text = "Profit and Loss (With Last Year)"
        '
        'MnuRptBudgetCompLScape
        '
        Me.MnuRptBudgetCompLScape.Name = "MnuRptBudgetCompLScape"
        Me.MnuRptBudgetCompLScape.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetCompLScape.Text = "Budget Comparison (Landscape)"
        '
        'Setup
        '
        Me.Setup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCompInfo, Me.MnuMyobFile, Me.MnuPrefs, Me.MnuReg, Me.MnuUser})
        Me.Setup.Name = "Setup"
        Me.Setup.Size = New System.Drawing.Size(49, 20)
        Me.Setup.Text = "Setup"
        '
        'MnuCompInfo
        '
        Me.MnuCompInfo.Name = "MnuCompInfo"
        Me.MnuCompInfo.Size = New System.Drawing.Size(192, 22)
        Me.MnuCompInfo.Text = "Company Information"
        '
        'MnuMyobFile
        '
        Me.MnuMyobFile.Name = "MnuMyobFile"
        Me.MnuMyobFile.Size = New System.Drawing.Size(192, 22)
        Me.MnuMyobFile.Text = "MYOB Connection"
        '
        'MnuPrefs
        '
        Me.MnuPrefs.Name = "MnuPrefs"
        Me.MnuPrefs.Size = New System.Drawing.Size(192, 22)
        Me.MnuPrefs.Text = "Preferences"
        '
        'MnuReg
        '
        Me.MnuReg.Name = "MnuReg"
        Me.MnuReg.Size = New System.Drawing.Size(192, 22)
        Me.MnuReg.Text = "Registration"
        '
        'MnuUser
        '
        Me.MnuUser.Name = "MnuUser"
        Me.MnuUser.Size = New System.Drawing.Size(192, 22)
        Me.MnuUser.Text = "User Access Control"
        '
        'MnuRptBudgetCompJobsPL
        '
        Me.MnuRptBudgetCompJobsPL.Name = "MnuRptBudgetCompJobsPL"
        Me.MnuRptBudgetCompJobsPL.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetCompJobsPL.Text = "Budget Comparison (Jobs Profit and Loss)"
        '
        'MnuExit
        '
        Me.MnuExit.Name = "MnuExit"
        Me.MnuExit.Size = New System.Drawing.Size(132, 22)
        Me.MnuExit.Text = "Exit"
        '
        'MnuPrintSetup
        '
        Me.MnuPrintSetup.Name = "MnuPrintSetup"
        Me.MnuPrintSetup.Size = New System.Drawing.Size(132, 22)
        Me.MnuPrintSetup.Text = "Print Setup"
        '
        'MainMenu1
        '
        Me.MainMenu1.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.Setup, Me.MnuReports, Me.MnuSearches, Me.MnuTools, Me.ChartsToolStripMenuItem, Me.Help})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(743, 24)
        Me.MainMenu1.TabIndex = 13
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFileOpen, Me.MnuPrintSetup, Me.MnuExit})
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(37, 20)
        Me.MnuFile.Text = "File"
        '
        'MnuFileOpen
        '
        Me.MnuFileOpen.Name = "MnuFileOpen"
        Me.MnuFileOpen.Size = New System.Drawing.Size(132, 22)
        Me.MnuFileOpen.Text = "Open"
        '
        'MnuReports
        '
        Me.MnuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptBudgetHdg, Me.CategoryReportsToolStripMenuItem, Me.CurrencyReportsToolStripMenuItem, Me.MnuRptCustHdg, Me.MnuRptGLHdg, Me.GSTReportsToolStripMenuItem, Me.MnuRptInvHdg, Me.MnuRptJobHdg, Me.PayrollReportsToolStripMenuItem, Me.MnuRptPurchHdg, Me.MnuRptSalesHdg, Me.MnuRptSPHdg, Me.TimeBillingToolStripMenuItem, Me.MnuRptOtherHdg})
        Me.MnuReports.Name = "MnuReports"
        Me.MnuReports.Size = New System.Drawing.Size(59, 20)
        Me.MnuReports.Text = "Reports"
        '
        'MnuRptBudgetHdg
        '
        Me.MnuRptBudgetHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuBgtAlert, Me.MnuRptBudgetCompCatPL, Me.MnuRptBudgetCompJobsPL, Me.MnuRptBudgetCompJobsOrd, Me.MnuRptBgtCompPT, Me.MnuRptBudgetCompLScape, Me.MnuRptPLBFC, Me.MnuRptBudgetFCastCats, Me.MnuRptBudgetFCastJobs, Me.MnuRptBudgetForeCast, Me.MnuRptBudgetForeCastTA})
        Me.MnuRptBudgetHdg.Name = "MnuRptBudgetHdg"
        Me.MnuRptBudgetHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptBudgetHdg.Text = "Budget Reports"
        '
        'MnuBgtAlert
        '
        Me.MnuBgtAlert.Name = "MnuBgtAlert"
        Me.MnuBgtAlert.Size = New System.Drawing.Size(328, 22)
        Me.MnuBgtAlert.Text = "Budget Alert"
        '
        'MnuRptBudgetCompCatPL
        '
        Me.MnuRptBudgetCompCatPL.Name = "MnuRptBudgetCompCatPL"
        Me.MnuRptBudgetCompCatPL.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetCompCatPL.Text = "Budget Comparison (Categories Profit and Loss)"
        '
        'MnuRptBudgetCompJobsOrd
        '
        Me.MnuRptBudgetCompJobsOrd.Name = "MnuRptBudgetCompJobsOrd"
        Me.MnuRptBudgetCompJobsOrd.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBudgetCompJobsOrd.Text = "Budget Comparison (Jobs with Orders)"
        '
        'MnuRptBgtCompPT
        '
        Me.MnuRptBgtCompPT.Name = "MnuRptBgtCompPT"
        Me.MnuRptBgtCompPT.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptBgtCompPT.Text = "Budget Comparison (Portrait)"
        '
        'MnuRptPLBFC
        '
        Me.MnuRptPLBFC.Name = "MnuRptPLBFC"
        Me.MnuRptPLBFC.Size = New System.Drawing.Size(328, 22)
        Me.MnuRptPLBFC.Text = "Budget Comparison (With Forecast)"
        '
        'CategoryReportsToolStripMenuItem
        '
        Me.CategoryReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCatgyBgtComp, Me.MnuCatgyBgtFcst, Me.MnuCatgyPL, Me.MnuCatgyPLMulti})
        Me.CategoryReportsToolStripMenuItem.Name = "CategoryReportsToolStripMenuItem"
        Me.CategoryReportsToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.CategoryReportsToolStripMenuItem.Text = "Category Reports"
        '
        'MnuCatgyBgtComp
        '
        Me.MnuCatgyBgtComp.Name = "MnuCatgyBgtComp"
        Me.MnuCatgyBgtComp.Size = New System.Drawing.Size(320, 22)
        Me.MnuCatgyBgtComp.Text = "Category Budget Comparison (Profit and Loss)"
        '
        'MnuCatgyBgtFcst
        '
        Me.MnuCatgyBgtFcst.Name = "MnuCatgyBgtFcst"
        Me.MnuCatgyBgtFcst.Size = New System.Drawing.Size(320, 22)
        Me.MnuCatgyBgtFcst.Text = "Category Budget Forecast"
        '
        'MnuCatgyPL
        '
        Me.MnuCatgyPL.Name = "MnuCatgyPL"
        Me.MnuCatgyPL.Size = New System.Drawing.Size(320, 22)
        Me.MnuCatgyPL.Text = "Category Profit and Loss"
        '
        'MnuCatgyPLMulti
        '
        Me.MnuCatgyPLMulti.Name = "MnuCatgyPLMulti"
        Me.MnuCatgyPLMulti.Size = New System.Drawing.Size(320, 22)
        Me.MnuCatgyPLMulti.Text = "Category Profit and Loss (Multi-Period)"
        '
        'CurrencyReportsToolStripMenuItem
        '
        Me.CurrencyReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptOtherCurrency, Me.MnuRptSalesbyCurrency, Me.MnuRptSalesbyCurrencyDetail})
        Me.CurrencyReportsToolStripMenuItem.Name = "CurrencyReportsToolStripMenuItem"
        Me.CurrencyReportsToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.CurrencyReportsToolStripMenuItem.Text = "Currency Reports"
        '
        'MnuRptOtherCurrency
        '
        Me.MnuRptOtherCurrency.Name = "MnuRptOtherCurrency"
        Me.MnuRptOtherCurrency.Size = New System.Drawing.Size(218, 22)
        Me.MnuRptOtherCurrency.Text = "Currency Payment Analysis"
        '
        'MnuRptSalesbyCurrency
        '
        Me.MnuRptSalesbyCurrency.Name = "MnuRptSalesbyCurrency"
        Me.MnuRptSalesbyCurrency.Size = New System.Drawing.Size(218, 22)
        Me.MnuRptSalesbyCurrency.Text = "Sales by Currency"
        '
        'MnuRptSalesbyCurrencyDetail
        '
        Me.MnuRptSalesbyCurrencyDetail.Name = "MnuRptSalesbyCurrencyDetail"
        Me.MnuRptSalesbyCurrencyDetail.Size = New System.Drawing.Size(218, 22)
        Me.MnuRptSalesbyCurrencyDetail.Text = "Sales by Currency (Details)"
        '
        'GSTReportsToolStripMenuItem
        '
        Me.GSTReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptGSTExceptions, Me.MnuRptOtherGST})
        Me.GSTReportsToolStripMenuItem.Name = "GSTReportsToolStripMenuItem"
        Me.GSTReportsToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.GSTReportsToolStripMenuItem.Text = "GST Reports"
        '
        'MnuRptGSTExceptions
        '
        Me.MnuRptGSTExceptions.Name = "MnuRptGSTExceptions"
        Me.MnuRptGSTExceptions.Size = New System.Drawing.Size(154, 22)
        Me.MnuRptGSTExceptions.Text = "GST Exceptions"
        '
        'MnuRptOtherGST
        '
        Me.MnuRptOtherGST.Name = "MnuRptOtherGST"
        Me.MnuRptOtherGST.Size = New System.Drawing.Size(154, 22)
        Me.MnuRptOtherGST.Text = "GST Report"
        '
        'MnuRptInvHdg
        '
        Me.MnuRptInvHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptInvAB, Me.MnuRptInventorySO, Me.MnuRptInvAVM, Me.MnuRptInvBTC, Me.MnuRptInvUse, Me.MnuRptINVCBT, Me.RptMnuINVCSO, Me.MnuRptInvFreightAdj, Me.MnuRptInvDetail, Me.MnuRptInvCosts, Me.MnuRptInvLcn, Me.MnuRptInvPrices, Me.MnuRptInvOrderForm, Me.MnuInvSaleForm, Me.MnuRptInventoryCompSum, Me.MnuRptInvStkAlert, Me.MnuRptInventoryST, Me.MnuRptInventoryVal})
        Me.MnuRptInvHdg.Name = "MnuRptInvHdg"
        Me.MnuRptInvHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptInvHdg.Text = "Inventory Reports"
        '
        'MnuRptInvAB
        '
        Me.MnuRptInvAB.Name = "MnuRptInvAB"
        Me.MnuRptInvAB.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvAB.Text = "Inventory Aged Balances"
        '
        'MnuRptInventorySO
        '
        Me.MnuRptInventorySO.Name = "MnuRptInventorySO"
        Me.MnuRptInventorySO.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInventorySO.Text = "Inventory Availability"
        '
        'MnuRptInvAVM
        '
        Me.MnuRptInvAVM.Name = "MnuRptInvAVM"
        Me.MnuRptInvAVM.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvAVM.Text = "Inventory Avaliability (Monthly)"
        '
        'MnuRptInvBTC
        '
        Me.MnuRptInvBTC.Name = "MnuRptInvBTC"
        Me.MnuRptInvBTC.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvBTC.Text = "Inventory Built Item Cost"
        '
        'MnuRptInvUse
        '
        Me.MnuRptInvUse.Name = "MnuRptInvUse"
        Me.MnuRptInvUse.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvUse.Text = "Inventory Component Usage"
        '
        'MnuRptINVCBT
        '
        Me.MnuRptINVCBT.Name = "MnuRptINVCBT"
        Me.MnuRptINVCBT.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptINVCBT.Text = "Inventory Components for Built Items"
        '
        'RptMnuINVCSO
        '
        Me.RptMnuINVCSO.Name = "RptMnuINVCSO"
        Me.RptMnuINVCSO.Size = New System.Drawing.Size(274, 22)
        Me.RptMnuINVCSO.Text = "Inventory Components by Sales Order"
        '
        'MnuRptInvFreightAdj
        '
        Me.MnuRptInvFreightAdj.Name = "MnuRptInvFreightAdj"
        Me.MnuRptInvFreightAdj.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvFreightAdj.Text = "Inventory Freight Adjustments"
        '
        'MnuRptInvDetail
        '
        Me.MnuRptInvDetail.Name = "MnuRptInvDetail"
        Me.MnuRptInvDetail.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvDetail.Text = "Inventory Item Details"
        '
        'MnuRptInvCosts
        '
        Me.MnuRptInvCosts.Name = "MnuRptInvCosts"
        Me.MnuRptInvCosts.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvCosts.Text = "Inventory Landed Costs"
        '
        'MnuRptInvLcn
        '
        Me.MnuRptInvLcn.Name = "MnuRptInvLcn"
        Me.MnuRptInvLcn.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvLcn.Text = "Inventory Locations"
        '
        'MnuRptInvPrices
        '
        Me.MnuRptInvPrices.Name = "MnuRptInvPrices"
        Me.MnuRptInvPrices.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvPrices.Text = "Inventory Price List"
        '
        'MnuRptInvOrderForm
        '
        Me.MnuRptInvOrderForm.Name = "MnuRptInvOrderForm"
        Me.MnuRptInvOrderForm.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvOrderForm.Text = "Inventory Purchases Order Form"
        '
        'MnuInvSaleForm
        '
        Me.MnuInvSaleForm.Name = "MnuInvSaleForm"
        Me.MnuInvSaleForm.Size = New System.Drawing.Size(274, 22)
        Me.MnuInvSaleForm.Text = "Inventory Sales Order Form"
        '
        'MnuRptInventoryCompSum
        '
        Me.MnuRptInventoryCompSum.Name = "MnuRptInventoryCompSum"
        Me.MnuRptInventoryCompSum.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInventoryCompSum.Text = "Inventory Status Report"
        '
        'MnuRptInvStkAlert
        '
        Me.MnuRptInvStkAlert.Name = "MnuRptInvStkAlert"
        Me.MnuRptInvStkAlert.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInvStkAlert.Text = "Inventory Stock Alert"
        '
        'MnuRptInventoryST
        '
        Me.MnuRptInventoryST.Name = "MnuRptInventoryST"
        Me.MnuRptInventoryST.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInventoryST.Text = "Inventory Stock Turn"
        '
        'MnuRptInventoryVal
        '
        Me.MnuRptInventoryVal.Name = "MnuRptInventoryVal"
        Me.MnuRptInventoryVal.Size = New System.Drawing.Size(274, 22)
        Me.MnuRptInventoryVal.Text = "Inventory Valuation"
        '
        'MnuRptJobHdg
        '
        Me.MnuRptJobHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptJobActivity, Me.MnuRptJobAlert, Me.MnuRptJobBgtCompPL, Me.MnuRptJobOrders, Me.MnuRptJobBgFCast, Me.MnuRptJobComp, Me.MnuRptJobList, Me.MnuRptJobProf, Me.MnuRptJobPLJob, Me.MnuRptJobPLJobMP, Me.MnuRptJobRslts, Me.MnuRptJonWMGN, Me.MnuRptJobTrn})
        Me.MnuRptJobHdg.Name = "MnuRptJobHdg"
        Me.MnuRptJobHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptJobHdg.Text = "Job Reports"
        '
        'MnuRptJobActivity
        '
        Me.MnuRptJobActivity.Name = "MnuRptJobActivity"
        Me.MnuRptJobActivity.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobActivity.Text = "Job Activity"
        '
        'MnuRptJobAlert
        '
        Me.MnuRptJobAlert.Name = "MnuRptJobAlert"
        Me.MnuRptJobAlert.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobAlert.Text = "Job Budget Alert"
        '
        'MnuRptJobBgtCompPL
        '
        Me.MnuRptJobBgtCompPL.Name = "MnuRptJobBgtCompPL"
        Me.MnuRptJobBgtCompPL.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobBgtCompPL.Text = "Job Budget Comparison (Profit and Loss)"
        '
        'MnuRptJobOrders
        '
        Me.MnuRptJobOrders.Name = "MnuRptJobOrders"
        Me.MnuRptJobOrders.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobOrders.Text = "Job Budget Comparison (with Orders)"
        '
        'MnuRptJobBgFCast
        '
        Me.MnuRptJobBgFCast.Name = "MnuRptJobBgFCast"
        Me.MnuRptJobBgFCast.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobBgFCast.Text = "Job Budget Forecast"
        '
        'MnuRptJobComp
        '
        Me.MnuRptJobComp.Name = "MnuRptJobComp"
        Me.MnuRptJobComp.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobComp.Text = "Job Comparison"
        '
        'MnuRptJobList
        '
        Me.MnuRptJobList.Name = "MnuRptJobList"
        Me.MnuRptJobList.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobList.Text = "Job List"
        '
        'MnuRptJobProf
        '
        Me.MnuRptJobProf.Name = "MnuRptJobProf"
        Me.MnuRptJobProf.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobProf.Text = "Job Profitability"
        '
        'MnuRptJobPLJob
        '
        Me.MnuRptJobPLJob.Name = "MnuRptJobPLJob"
        Me.MnuRptJobPLJob.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobPLJob.Text = "Job Profit and Loss"
        '
        'MnuRptJobPLJobMP
        '
        Me.MnuRptJobPLJobMP.Name = "MnuRptJobPLJobMP"
        Me.MnuRptJobPLJobMP.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobPLJobMP.Text = "Job Profit and Loss (Multi-Period)"
        '
        'MnuRptJobRslts
        '
        Me.MnuRptJobRslts.Name = "MnuRptJobRslts"
        Me.MnuRptJobRslts.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobRslts.Text = "Job Results (With Expenses)"
        '
        'MnuRptJonWMGN
        '
        Me.MnuRptJonWMGN.Name = "MnuRptJonWMGN"
        Me.MnuRptJonWMGN.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJonWMGN.Text = "Job Sales (With Categories)"
        '
        'MnuRptJobTrn
        '
        Me.MnuRptJobTrn.Name = "MnuRptJobTrn"
        Me.MnuRptJobTrn.Size = New System.Drawing.Size(290, 22)
        Me.MnuRptJobTrn.Text = "Job Transactions"
        '
        'PayrollReportsToolStripMenuItem
        '
        Me.PayrollReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPayTS})
        Me.PayrollReportsToolStripMenuItem.Name = "PayrollReportsToolStripMenuItem"
        Me.PayrollReportsToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.PayrollReportsToolStripMenuItem.Text = "Payroll Reports"
        '
        'MnuPayTS
        '
        Me.MnuPayTS.Name = "MnuPayTS"
        Me.MnuPayTS.Size = New System.Drawing.Size(221, 22)
        Me.MnuPayTS.Text = "Payroll Timesheet Summary"
        '
        'MnuRptPurchHdg
        '
        Me.MnuRptPurchHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptPurchCurrency, Me.MnuRptPurchItem, Me.MnuRptPurchPaid, Me.MnuRptPurchPayable, Me.MnuRptPurchSumm})
        Me.MnuRptPurchHdg.Name = "MnuRptPurchHdg"
        Me.MnuRptPurchHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptPurchHdg.Text = "Purchases Reports"
        '
        'MnuRptPurchCurrency
        '
        Me.MnuRptPurchCurrency.Name = "MnuRptPurchCurrency"
        Me.MnuRptPurchCurrency.Size = New System.Drawing.Size(194, 22)
        Me.MnuRptPurchCurrency.Text = "Purchases by Currency"
        '
        'MnuRptPurchItem
        '
        Me.MnuRptPurchItem.Name = "MnuRptPurchItem"
        Me.MnuRptPurchItem.Size = New System.Drawing.Size(194, 22)
        Me.MnuRptPurchItem.Text = "Purchases by Item"
        '
        'MnuRptPurchPaid
        '
        Me.MnuRptPurchPaid.Name = "MnuRptPurchPaid"
        Me.MnuRptPurchPaid.Size = New System.Drawing.Size(194, 22)
        Me.MnuRptPurchPaid.Text = "Purchases Detail"
        '
        'MnuRptPurchPayable
        '
        Me.MnuRptPurchPayable.Name = "MnuRptPurchPayable"
        Me.MnuRptPurchPayable.Size = New System.Drawing.Size(194, 22)
        Me.MnuRptPurchPayable.Text = "Purchases Payable"
        '
        'MnuRptPurchSumm
        '
        Me.MnuRptPurchSumm.Name = "MnuRptPurchSumm"
        Me.MnuRptPurchSumm.Size = New System.Drawing.Size(194, 22)
        Me.MnuRptPurchSumm.Text = "Purchases Summary"
        '
        'MnuRptSalesHdg
        '
        Me.MnuRptSalesHdg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalesByCurrencyToolStripMenuItem, Me.SalesByCustmerNewToolStripMenuItem, Me.SalesByItemNewToolStripMenuItem, Me.MnuRptSalesJob, Me.MnuRptSalesLocn, Me.MnuRptSaleSuppl, Me.MnuRptSalesDetails, Me.MnuRptSalesOrders, Me.MnuRptSalesRecv, Me.MnuRptSalesSummary})
        Me.MnuRptSalesHdg.Name = "MnuRptSalesHdg"
        Me.MnuRptSalesHdg.Size = New System.Drawing.Size(196, 22)
        Me.MnuRptSalesHdg.Text = "Sales Reports"
        '
        'SalesByCurrencyToolStripMenuItem
        '
        Me.SalesByCurrencyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptSalesCurrency2, Me.MnuRptSalesCurrencyDetails2})
        Me.SalesByCurrencyToolStripMenuItem.Name = "SalesByCurrencyToolStripMenuItem"
        Me.SalesByCurrencyToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SalesByCurrencyToolStripMenuItem.Text = "Sales by Currency"
        '
        'MnuRptSalesCurrency2
        '
        Me.MnuRptSalesCurrency2.Name = "MnuRptSalesCurrency2"
        Me.MnuRptSalesCurrency2.Size = New System.Drawing.Size(213, 22)
        Me.MnuRptSalesCurrency2.Text = "Sales By Currency"
        '
        'MnuRptSalesCurrencyDetails2
        '
        Me.MnuRptSalesCurrencyDetails2.Name = "MnuRptSalesCurrencyDetails2"
        Me.MnuRptSalesCurrencyDetails2.Size = New System.Drawing.Size(213, 22)
        Me.MnuRptSalesCurrencyDetails2.Text = "Sales by Currency (Details)"
        '
        'SalesByCustmerNewToolStripMenuItem
        '
        Me.SalesByCustmerNewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptSalesSBC2, Me.MnuRptSalesSBCItem2, Me.MnuRptSalesSBCItemDtl2, Me.MnuRptSalesItemInvoice2, Me.MnuRptSalesSBCustMonthly2, Me.MnuRptCustMargins2, Me.MnuRptSaleBackOrders, Me.MnuRptSBCTurn2, Me.MnuRptSalesValue2, Me.MnuRptSalesVar2})
        Me.SalesByCustmerNewToolStripMenuItem.Name = "SalesByCustmerNewToolStripMenuItem"
        Me.SalesByCustmerNewToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SalesByCustmerNewToolStripMenuItem.Text = "Sales by Customer"
        '
        'MnuRptSalesSBC2
        '
        Me.MnuRptSalesSBC2.Name = "MnuRptSalesSBC2"
        Me.MnuRptSalesSBC2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesSBC2.Text = "Sales by Customer"
        '
        'MnuRptSalesSBCItem2
        '
        Me.MnuRptSalesSBCItem2.Name = "MnuRptSalesSBCItem2"
        Me.MnuRptSalesSBCItem2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesSBCItem2.Text = "Sales by Customer (Item)"
        '
        'MnuRptSalesSBCItemDtl2
        '
        Me.MnuRptSalesSBCItemDtl2.Name = "MnuRptSalesSBCItemDtl2"
        Me.MnuRptSalesSBCItemDtl2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesSBCItemDtl2.Text = "Sales by Customer (Item Detail)"
        '
        'MnuRptSalesItemInvoice2
        '
        Me.MnuRptSalesItemInvoice2.Name = "MnuRptSalesItemInvoice2"
        Me.MnuRptSalesItemInvoice2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesItemInvoice2.Text = "Sales by Customer (Invoice)"
        '
        'MnuRptSalesSBCustMonthly2
        '
        Me.MnuRptSalesSBCustMonthly2.Name = "MnuRptSalesSBCustMonthly2"
        Me.MnuRptSalesSBCustMonthly2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesSBCustMonthly2.Text = "Sales by Customer (Monthly Items)"
        '
        'MnuRptCustMargins2
        '
        Me.MnuRptCustMargins2.Name = "MnuRptCustMargins2"
        Me.MnuRptCustMargins2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptCustMargins2.Text = "Sales by Customer (Monthly Margins)"
        '
        'MnuRptSaleBackOrders
        '
        Me.MnuRptSaleBackOrders.Name = "MnuRptSaleBackOrders"
        Me.MnuRptSaleBackOrders.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSaleBackOrders.Text = "Sales by Customer (Orders)"
        '
        'MnuRptSBCTurn2
        '
        Me.MnuRptSBCTurn2.Name = "MnuRptSBCTurn2"
        Me.MnuRptSBCTurn2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSBCTurn2.Text = "Sales by Customer (Turnover)"
        '
        'MnuRptSalesValue2
        '
        Me.MnuRptSalesValue2.Name = "MnuRptSalesValue2"
        Me.MnuRptSalesValue2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesValue2.Text = "Sales by Customer (Value)"
        '
        'MnuRptSalesVar2
        '
        Me.MnuRptSalesVar2.Name = "MnuRptSalesVar2"
        Me.MnuRptSalesVar2.Size = New System.Drawing.Size(273, 22)
        Me.MnuRptSalesVar2.Text = "Sales by Customer (Variance)"
        '
        'SalesByItemNewToolStripMenuItem
        '
        Me.SalesByItemNewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptSalesItem2, Me.MnuRptSalesSBItem2, Me.MnuRptSalesSBItemMonthly2, Me.MnuRptItemShip2, Me.MnuRptSalesItmVar2, Me.MnuRptItemWLY2, Me.MnuRptItemVol2})
        Me.SalesByItemNewToolStripMenuItem.Name = "SalesByItemNewToolStripMenuItem"
        Me.SalesByItemNewToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SalesByItemNewToolStripMenuItem.Text = "Sales by Item"
        '
        'MnuRptSalesItem2
        '
        Me.MnuRptSalesItem2.Name = "MnuRptSalesItem2"
        Me.MnuRptSalesItem2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptSalesItem2.Text = "Sales by Item"
        '
        'MnuRptSalesSBItem2
        '
        Me.MnuRptSalesSBItem2.Name = "MnuRptSalesSBItem2"
        Me.MnuRptSalesSBItem2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptSalesSBItem2.Text = "Sales by Item (Customer)"
        '
        'MnuRptSalesSBItemMonthly2
        '
        Me.MnuRptSalesSBItemMonthly2.Name = "MnuRptSalesSBItemMonthly2"
        Me.MnuRptSalesSBItemMonthly2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptSalesSBItemMonthly2.Text = "Sales by Item (Monthly)"
        '
        'MnuRptItemShip2
        '
        Me.MnuRptItemShip2.Name = "MnuRptItemShip2"
        Me.MnuRptItemShip2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptItemShip2.Text = "Sales by Item (Shipping Summary)"
        '
        'MnuRptSalesItmVar2
        '
        Me.MnuRptSalesItmVar2.Name = "MnuRptSalesItmVar2"
        Me.MnuRptSalesItmVar2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptSalesItmVar2.Text = "Sales by Item (Variance)"
        '
        'MnuRptItemWLY2
        '
        Me.MnuRptItemWLY2.Name = "MnuRptItemWLY2"
        Me.MnuRptItemWLY2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptItemWLY2.Text = "Sales by Item (With Last Year)"
        '
        'MnuRptItemVol2
        '
        Me.MnuRptItemVol2.Name = "MnuRptItemVol2"
        Me.MnuRptItemVol2.Size = New System.Drawing.Size(255, 22)
        Me.MnuRptItemVol2.Text = "Sales by Item (With Volumes)"
        '
        'MnuRptSalesJob
        '
        Me.MnuRptSalesJob.Name = "MnuRptSalesJob"
        Me.MnuRptSalesJob.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesJob.Text = "Sales By Job"
        '
        'MnuRptSalesLocn
        '
        Me.MnuRptSalesLocn.Name = "MnuRptSalesLocn"
        Me.MnuRptSalesLocn.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesLocn.Text = "Sales by Location"
        '
        'MnuRptSaleSuppl
        '
        Me.MnuRptSaleSuppl.Name = "MnuRptSaleSuppl"
        Me.MnuRptSaleSuppl.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSaleSuppl.Text = "Sales by Supplier"
        '
        'MnuRptSalesDetails
        '
        Me.MnuRptSalesDetails.Name = "MnuRptSalesDetails"
        Me.MnuRptSalesDetails.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesDetails.Text = "Sales Details"
        '
        'MnuRptSalesOrders
        '
        Me.MnuRptSalesOrders.Name = "MnuRptSalesOrders"
        Me.MnuRptSalesOrders.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesOrders.Text = "Sales Orders"
        '
        'MnuRptSalesRecv
        '
        Me.MnuRptSalesRecv.Name = "MnuRptSalesRecv"
        Me.MnuRptSalesRecv.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesRecv.Text = "Sales Receivable"
        '
        'MnuRptSalesSummary
        '
        Me.MnuRptSalesSummary.Name = "MnuRptSalesSummary"
        Me.MnuRptSalesSummary.Size = New System.Drawing.Size(171, 22)
        Me.MnuRptSalesSummary.Text = "Sales Summary"
        '
        'TimeBillingToolStripMenuItem
        '
        Me.TimeBillingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRptTBJob, Me.MnuRptOtherTBActSum, Me.MnuRptOtherTBInvSum})
        Me.TimeBillingToolStripMenuItem.Name = "TimeBillingToolStripMenuItem"
        Me.TimeBillingToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.TimeBillingToolStripMenuItem.Text = "Time Billing"
        '
        'MnuRptTBJob
        '
        Me.MnuRptTBJob.Name = "MnuRptTBJob"
        Me.MnuRptTBJob.Size = New System.Drawing.Size(233, 22)
        Me.MnuRptTBJob.Text = "Time Billing (Job Detail)"
        '
        'MnuRptOtherTBActSum
        '
        Me.MnuRptOtherTBActSum.Name = "MnuRptOtherTBActSum"
        Me.MnuRptOtherTBActSum.Size = New System.Drawing.Size(233, 22)
        Me.MnuRptOtherTBActSum.Text = "Time Billing Activity Summary"
        '
        'MnuRptOtherTBInvSum
        '
        Me.MnuRptOtherTBInvSum.Name = "MnuRptOtherTBInvSum"
        Me.MnuRptOtherTBInvSum.Size = New System.Drawing.Size(233, 22)
        Me.MnuRptOtherTBInvSum.Text = "Time Billing Invoice Summary"
        '
        'ChartsToolStripMenuItem
        '
        Me.ChartsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuChartJobList, Me.MnuChartCustSales, Me.MnuChartCustTurnover, Me.MnuChartCustMargins, Me.MnuChartSPMargins, Me.MnuChartSPSumm})
        Me.ChartsToolStripMenuItem.Name = "ChartsToolStripMenuItem"
        Me.ChartsToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.ChartsToolStripMenuItem.Text = "Charts"
        '
        'MnuChartJobList
        '
        Me.MnuChartJobList.Name = "MnuChartJobList"
        Me.MnuChartJobList.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartJobList.Text = "Job List"
        '
        'MnuChartCustSales
        '
        Me.MnuChartCustSales.Name = "MnuChartCustSales"
        Me.MnuChartCustSales.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartCustSales.Text = "Customer Sales"
        '
        'MnuChartCustTurnover
        '
        Me.MnuChartCustTurnover.Name = "MnuChartCustTurnover"
        Me.MnuChartCustTurnover.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartCustTurnover.Text = "Customer Turnover"
        '
        'MnuChartCustMargins
        '
        Me.MnuChartCustMargins.Name = "MnuChartCustMargins"
        Me.MnuChartCustMargins.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartCustMargins.Text = "Sales by Customer (Monthly Margins)"
        '
        'MnuChartSPMargins
        '
        Me.MnuChartSPMargins.Name = "MnuChartSPMargins"
        Me.MnuChartSPMargins.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartSPMargins.Text = "Salesperson Sales (Monthly Margins)"
        '
        'MnuChartSPSumm
        '
        Me.MnuChartSPSumm.Name = "MnuChartSPSumm"
        Me.MnuChartSPSumm.Size = New System.Drawing.Size(273, 22)
        Me.MnuChartSPSumm.Text = "Salesperson Sales Summary"
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 476)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(743, 22)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 33
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "Sidekick Reports"
        Me.StatusBarPanel1.Width = 250
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 300
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Text = "Date"
        Me.StatusBarPanel3.Width = 120
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Text = "Time"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "E:\VB-MyProgsVBNet\Sidekick Two\bin\SK2Help.chm"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 498)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MainMenu1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sidekick Reports"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
