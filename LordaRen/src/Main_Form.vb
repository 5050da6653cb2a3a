' Turns menu clicks into report and tool runs through one pattern. Each handler writes a short
' report code into the shared RptNo variable and passes it with ReportIsValid to InitialiseReport.
' When ReportIsValid is True afterwards, the handler calls the routine for that code, usually
' passing RptNo again. Many routines serve several codes, so the code is the only difference
' between those menu entries at this level. Chart entries set MakeChart to True between
' initialisation and the report call. Tool entries set extra shared values first or open a modal
' dialog, and some handlers stop after InitialiseReport.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form
#Region " Charts"

    ''' <summary>
    ''' Shares CustMarginReport with the customer-margin entry MnuRptCustMargins2_Click. Here the
    ''' routine instead receives the SPMGN code and a MakeChart value of True.
    ''' </summary>
    Private Sub MnuChartSPMargins_Click(sender As Object, e As EventArgs) Handles MnuChartSPMargins.Click

        ' RptNo is assigned rather than declared here, so it is shared. It must be set before
        ' InitialiseReport, because both that call and the report routine receive it, and skipping
        ' this line would pass on the code left by the previous menu click.
        RptNo = "SPMGN"
        ' Form initialize - supliers profit margins
        InitialiseReport(RptNo, ReportIsValid)
        ' Set after InitialiseReport and before the report call, so the flag is True when
        ' CustMarginReport runs. It is set even when ReportIsValid is False, and no handler in
        ' this class sets it back to False.
        MakeChart = True
        ' The test uses the value ReportIsValid holds once InitialiseReport returns. On False the
        ' handler ends without calling any report routine.
        If ReportIsValid = True Then CustMarginReport(RptNo)
    End Sub
    ''' <summary>
    ''' Chart-only entry: no handler in this class passes ITSSPS without also setting MakeChart.
    ''' </summary>
    Private Sub MnuChartSPSumm_Click(sender As Object, e As EventArgs) Handles MnuChartSPSumm.Click

        RptNo = "ITSSPS"
        ' Form initialize - Sale Summary
        InitialiseReport(RptNo, ReportIsValid)
        ' Same placement as the other chart handlers: after initialisation, before the report
        ' routine, whatever ReportIsValid turns out to be.
        MakeChart = True
        If ReportIsValid = True Then ITSSPReportModule(RptNo)
    End Sub

    ''' <summary>
    ''' Same body as MnuRptTBJob_Click below: both send ASJD through InitialiseReport to
    ''' ASReportModule, so a change in behaviour for this code needs making in both.
    ''' </summary>
    Public Sub MnuRptOtherTBJob_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "ASJD"
        'OPEN DIAGNOSTIC REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then ASReportModule(RptNo)
    End Sub
    Private Sub MnuRptTBJob_Click(sender As Object, e As EventArgs) Handles MnuRptTBJob.Click

        RptNo = "ASJD"
        'OPEN DIAGNOSTIC REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then ASReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' No routine follows InitialiseReport, so anything the BC code does has to happen within that
    ''' call; ReportIsValid is set up but never tested here.
    ''' </summary>
    Public Sub MnuToolBarCodes_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "BC"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' BGTFC shares CFlowReportModule with the consolidated forecast code CONFC in
    ''' RptMnuGLConBgtFCast_Click.
    ''' </summary>
    Public Sub MnuRptBudgetForeCast_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptBudgetForeCast.Click

        RptNo = "BGTFC"
        'OPEN Forecast CASHFLOW REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CFlowReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' The BFTRD code goes to TRDACReport, not to the forecast routines used by the neighbouring
    ''' budget entries.
    ''' </summary>
    Public Sub MnuRptBudgetForeCastTA_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptBudgetForeCastTA.Click

        RptNo = "BFTRD"
        'OPEN BUDGET FORECAST REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then TRDACReport(RptNo)
    End Sub
    Private Sub MnuRptBSWLY_Click(sender As Object, e As EventArgs) Handles MnuRptBSWLY.Click

        RptNo = "BSWLY"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then BSPLWLYReport(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only: BSBGT reaches no report routine from this handler.
    ''' </summary>
    Public Sub MnuRptBgtBS_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "BSBGT"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' Identical to MnuCatgyBgtComp_Click further down; both pass CBGT to JBGTReportModule.
    ''' </summary>
    Public Sub MnuRptBudgetCompCatPL_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptBudgetCompCatPL.Click

        RptNo = "CBGT"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBGTReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' CCBS also goes to JBGTReportModule, so that routine receives either CBGT or CCBS.
    ''' </summary>
    Public Sub MnuRptBudgetCompCatBS_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CCBS"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBGTReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Identical to MnuCatgyBgtFcst_Click; both pass CBGTF to JBGTFReportModule.
    ''' </summary>
    Public Sub MnuRptBudgetFCastCats_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptBudgetFCastCats.Click

        RptNo = "CBGTF"
        'OPEN BUDGET FORECAST REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBGTFReportModule(RptNo)
    End Sub
    Public Sub MnuToolConExcel_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CONS"
        InitialiseReport(RptNo, ReportIsValid)
        ' Unlike the other report calls, ExcelConsolidate is given no code. CONS is passed only to
        ' InitialiseReport.
        If ReportIsValid = True Then ExcelConsolidate()
    End Sub
    Public Sub MnuToolConversions_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuToolConversions.Click

        RptNo = "CONV"
        InitialiseReport(RptNo, ReportIsValid)
        ' ShowDialog opens Conversions modally, so this handler returns only after that dialog
        ' closes; the CONV code is not handed to the dialog.
        If ReportIsValid = True Then Conversions.ShowDialog()
    End Sub
    Public Sub MnuToolCopyFile_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "COPY"
        ' ToolAction is assigned before InitialiseReport, so it already holds COPY during that
        ' call. Nothing in this handler changes it afterwards.
        ToolAction = "COPY"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuToolInterest_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuToolInterest.Click

        RptNo = "COMP"
        ' MortType gets the same COMP text as RptNo. It is set before InitialiseReport and before
        ' MortDetails opens, so the value is in place for both.
        Tools.MortType = "COMP"
        InitialiseReport(RptNo, ReportIsValid)
        ' Modal, so the handler waits here until MortDetails is closed.
        If ReportIsValid = True Then MortDetails.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same code and routine as MnuRptBudgetCompCatPL_Click; both menu entries produce the same
    ''' call sequence.
    ''' </summary>
    Private Sub MnuCatgyBgtComp_Click(sender As Object, e As EventArgs) Handles MnuCatgyBgtComp.Click

        RptNo = "CBGT"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBGTReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Same as MnuRptBudgetFCastCats_Click: CBGTF to JBGTFReportModule.
    ''' </summary>
    Private Sub MnuCatgyBgtFcst_Click(sender As Object, e As EventArgs) Handles MnuCatgyBgtFcst.Click

        RptNo = "CBGTF"
        'OPEN BUDGET FORECAST REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBGTFReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only; no cash-flow routine is called for CFLSRC here.
    ''' </summary>
    Public Sub MnuRptCflow_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CFLSRC"
        'OPEN CASHFLOW REPORT
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' CRDTLS shares CUSTLSTReport with CRDLST in MnuRptOtherCDList_Click; the code is all that
    ''' separates the two menu entries.
    ''' </summary>
    Public Sub MnuRptCustDetail_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptCustDetail.Click

        RptNo = "CRDTLS"
        'OPEN COPY CUSTOMER DETAILS
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CUSTLSTReport(RptNo)
    End Sub
    Private Sub MnuRptCustPmts_Click_1(sender As Object, e As EventArgs) Handles MnuRptCustPmts.Click

        ' CPTHL is routed to CPTHLReportModule, not to the CPSPD or CPSPM payment codes, which
        ' have no follow-up call.
        RptNo = "CPTHL"
        'OPEN COPY CUSTOMER PAYMENT HISTORY
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CPTHLReportModule(RptNo)
    End Sub
    Public Sub MnuRptOtherCDList_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptOtherCDList.Click

        RptNo = "CRDLST"
        'OPEN COPY CUSTOMER DETAILS
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CUSTLSTReport(RptNo)
    End Sub
    ''' <summary>
    ''' CSDMC here and CSDMI in MnuRptSalesSBItemMonthly2_Click both go to CSDMNReport, differing
    ''' only in their final letter.
    ''' </summary>
    Private Sub MnuRptSalesSBCustMonthly2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBCustMonthly2.Click

        RptNo = "CSDMC"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CSDMNReport(RptNo)
    End Sub
    Private Sub MnuRptCustMargins2_Click(sender As Object, e As EventArgs) Handles MnuRptCustMargins2.Click

        RptNo = "CSMGN"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CustMarginReport(RptNo)
    End Sub
    Private Sub MnuRptSalesSBItemMonthly2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBItemMonthly2.Click

        RptNo = "CSDMI"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CSDMNReport(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for CPSPD, as for CPSPM and CSTOF just below.
    ''' </summary>
    Public Sub MnuRptCustPmts_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CPSPD"
        'OPEN Customer payments Details BY TIME REPORT
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptCustPmtsSP_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CPSPM"
        'OPEN Customer payments Summary BY MONTH REPORT
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptCustOrder_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "CSTOF"
        'OPEN Customer order form
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' Table form of CSTRN. MnuChartCustTurnover_Click passes the same code to the same routine and
    ''' differs only by setting MakeChart.
    ''' </summary>
    Private Sub MnuRptSBCTurn2_Click(sender As Object, e As EventArgs) Handles MnuRptSBCTurn2.Click

        RptNo = "CSTRN"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CSTurnOverModule(RptNo)
    End Sub
    Private Sub MnuChartCustTurnover_Click(sender As Object, e As EventArgs) Handles MnuChartCustTurnover.Click

        RptNo = "CSTRN"
        ' Form initialize - turnover
        InitialiseReport(RptNo, ReportIsValid)
        ' For the single-column entry above, MakeChart keeps whatever earlier value it had, which
        ' may still be True from a previous chart click.
        MakeChart = True
        If ReportIsValid = True Then CSTurnOverModule(RptNo)
    End Sub
    Private Sub MnuRptSalesVar2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesVar2.Click

        ' CSVAR goes to SalesVarModule, while the sales listing CSSAL below goes to
        ' CustSaleModule; the two share no routine.
        RptNo = "CSVAR"
        ' Form initialize - customer sales variance
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then SalesVarModule(RptNo)
    End Sub
    Private Sub MnuRptSalesValue2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesValue2.Click

        RptNo = "CSSAL"
        ' Form initialize - customer sales listing
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CustSaleModule(RptNo)
    End Sub
    ''' <summary>
    ''' CTPLS here and CTPLM in MnuCatgyPLMulti_Click both reach JBPLMReportModule.
    ''' </summary>
    Private Sub MnuCatgyPL_Click(sender As Object, e As EventArgs) Handles MnuCatgyPL.Click

        RptNo = "CTPLS"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBPLMReportModule(RptNo)
    End Sub
    Private Sub MnuCatgyPLMulti_Click(sender As Object, e As EventArgs) Handles MnuCatgyPLMulti.Click

        RptNo = "CTPLM"
        ' Form initialize - Multi Column Category P&L
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then JBPLMReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' CONBS, CONPL and CONTB in the next two handlers all go to CBSReport.
    ''' </summary>
    Public Sub MnuRptGLConsBS_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptGLConsBS.Click

        RptNo = "CONBS"
        'OPEN Consolidated Company Budget REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CBSReport(RptNo)
    End Sub
    ''' <summary>
    ''' The consolidated forecast reuses CFlowReportModule, the same routine as BGTFC.
    ''' </summary>
    Private Sub RptMnuGLConBgtFCast_Click(sender As Object, e As EventArgs) Handles RptMnuGLConBgtFCast.Click

        RptNo = "CONFC"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CFlowReportModule(RptNo)
    End Sub
    Public Sub MnuRptGLConsPL_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptGLConsPL.Click

        RptNo = "CONPL"
        'OPEN Consolidated Company Budget REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CBSReport(RptNo)
    End Sub
    Private Sub MnuRptGLConsTB_Click(sender As Object, e As EventArgs) Handles MnuRptGLConsTB.Click

        RptNo = "CONTB"
        'OPEN CONSOLIDATED COMPANY TRIAL BALANCE
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CBSReport(RptNo)
    End Sub
    ''' <summary>
    ''' Among the CON codes, CONBC is the one sent to PLBGTReportModule rather than CBSReport or
    ''' CFlowReportModule.
    ''' </summary>
    Private Sub MnuRptGLConBgtComp_Click(sender As Object, e As EventArgs) Handles MnuRptGLConBgtComp.Click

        RptNo = "CONBC"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then PLBGTReportModule(RptNo)
    End Sub

    Private Sub MnuRptOtherCurrency_Click_1(sender As Object, e As EventArgs) Handles MnuRptOtherCurrency.Click

        ' CURPMT is handed to CurrencyPayments once initialisation succeeds.
        RptNo = "CURPMT"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then CurrencyPayments(RptNo)
    End Sub
    Private Sub MnuToolCurrency_Click(sender As Object, e As EventArgs) Handles MnuToolCurrency.Click

        RptNo = "CYRATE"
        InitialiseReport(RptNo, ReportIsValid)
        ' ToolCurrencyRate is opened modally; the CYRATE code goes only to InitialiseReport.
        If ReportIsValid = True Then ToolCurrencyRate.ShowDialog()
    End Sub
    Private Sub MnuRptOtherFrt_Click(sender As Object, e As EventArgs) Handles MnuRptOtherFrt.Click

        RptNo = "FRTMAN"
        ' Form initialize - freight Manager
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then FRTMANReport(RptNo)
    End Sub
    ''' <summary>
    ''' GLDTL and the four search entries below (GLCAT, GLDSC, GLJOB, GLGST) all call
    ''' GLReportModule. Each handler differs only in the code it writes to RptNo.
    ''' </summary>
    Public Sub MnuRptGLDetail_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptGLDetail.Click

        RptNo = "GLDTL"
        ' General Ledger Module - wholly new form created
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GLReportModule(RptNo)
    End Sub
    Public Sub MnuSearchCategory_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuSearchCategory.Click

        RptNo = "GLCAT"
        ' General Ledger Module - wholly new form created
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GLReportModule(RptNo)
    End Sub
    Public Sub MnuSearchFindDescr_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuSearchFindDescr.Click

        RptNo = "GLDSC"
        ' General Ledger Module - wholly new form created
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GLReportModule(RptNo)
    End Sub
    Public Sub MnuSearchJobSearch_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuSearchJobSearch.Click

        RptNo = "GLJOB"
        ' General Ledger Module - wholly new form created
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GLReportModule(RptNo)
    End Sub
    Public Sub MnuSearchChkGST_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuSearchChkGST.Click

        RptNo = "GLGST"
        ' General Ledger Module - wholly new form created
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GLReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' GST and GSTEXC use separate routines, GSTReportModule and GSTEXCReportModule.
    ''' </summary>
    Private Sub MnuRptOtherGST_Click(sender As Object, e As EventArgs) Handles MnuRptOtherGST.Click

        RptNo = "GST"
        'OPEN GST REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GSTReportModule(RptNo)
    End Sub
    Private Sub MnuRptGSTExceptions_Click(sender As Object, e As EventArgs) Handles MnuRptGSTExceptions.Click

        RptNo = "GSTEXC"
        'OPEN GST REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then GSTEXCReportModule(RptNo)
    End Sub
#End Region
    Private Sub MnuRptInvAB_Click(sender As Object, e As EventArgs) Handles MnuRptInvAB.Click

        RptNo = "INVAB"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVABReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for INVADJ.
    ''' </summary>
    Public Sub MnuToolAdjInv_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "INVADJ"
        'OPEN ADJUST INVENTORY
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' INVAVL here and INVST in MnuRptInventoryST_Click share INVAVLReportModule.
    ''' </summary>
    Public Sub MnuRptInventorySO_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptInventorySO.Click

        RptNo = "INVAVL"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVAVLReportModule(RptNo)
    End Sub
    Private Sub MnuRptInvAVM_Click(sender As Object, e As EventArgs) Handles MnuRptInvAVM.Click

        RptNo = "INVAVM"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVAVMReport(RptNo)
    End Sub
    Private Sub MnuRptINVCBT_Click(sender As Object, e As EventArgs) Handles MnuRptINVCBT.Click

        RptNo = "INVCBT"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVCBTReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for INVCH.
    ''' </summary>
    Public Sub MnuRptInventoryCHanges_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "INVCH"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptInventoryCompSum_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptInventoryCompSum.Click

        RptNo = "INVCPS"
        'OPEN INVENTORY COMPLETE STOCKTAKE SUMMARY
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVCSReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' The INVCSO code is routed to INVBMReportModule.
    ''' </summary>
    Private Sub RptMnuINVCSO_Click_1(sender As Object, e As EventArgs) Handles RptMnuINVCSO.Click

        RptNo = "INVCSO"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVBMReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' INVFRA goes to INVFreightAdjustments, which receives the code like the other inventory
    ''' routines.
    ''' </summary>
    Private Sub MnuRptInvFreightAdj_Click(sender As Object, e As EventArgs) Handles MnuRptInvFreightAdj.Click

        RptNo = "INVFRA"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVFreightAdjustments(RptNo)
    End Sub
    Private Sub MnuRptInvCosts_Click(sender As Object, e As EventArgs) Handles MnuRptInvCosts.Click

        RptNo = "INVLDC"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVLNDCSTReport(RptNo)
    End Sub
    Public Sub MnuRptSalesDetails_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptSalesDetails.Click

        RptNo = "INVOD"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INDSReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for INVORD.
    ''' </summary>
    Public Sub MnuRptInventoryOrderSumm_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "INVORD"
        'OPEN INVENTORY ORDER SUMMARY
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' Also uses INVPL, but stops after initialisation. InventoryPriceListToolStripMenuItem_Click
    ''' initialises the same code and then prints the price list.
    ''' </summary>
    Public Sub MnuRptInventoryPL_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "INVPL"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' INVPFM and INVSFM below go to separate order-form routines, MakeInvPurchaseOrderForm and
    ''' MakeInvSalesOrderForm.
    ''' </summary>
    Private Sub MnuRptInvOrderForm_Click(sender As Object, e As EventArgs) Handles MnuRptInvOrderForm.Click

        RptNo = "INVPFM"
        'OPEN INVENTORY PURCHASE ORDER FORMS
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then MakeInvPurchaseOrderForm(RptNo)
    End Sub
    Private Sub MnuInvSaleForm_Click(sender As Object, e As EventArgs) Handles MnuInvSaleForm.Click

        RptNo = "INVSFM"
        'OPEN INVENTORY SALES ORDER FORMS
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then MakeInvSalesOrderForm(RptNo)
    End Sub
    Public Sub MnuRptInventoryST_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptInventoryST.Click

        RptNo = "INVST"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVAVLReportModule(RptNo)
    End Sub
    Private Sub MnuRptInventoryVal_Click(sender As Object, e As EventArgs) Handles MnuRptInventoryVal.Click

        RptNo = "INVVAL"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVVALReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for INVMD. INVDTL in MnuRptInvDetail_Click is the inventory-detail code
    ''' that reaches a report routine.
    ''' </summary>
    Public Sub MnuRptInvMD_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "INVMD"
        'OPEN INVENTORY DETAILS REPORT
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Private Sub MnuRptInvStkAlert_Click_1(sender As Object, e As EventArgs) Handles MnuRptInvStkAlert.Click

        RptNo = "INVALT"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVALTReport(RptNo)
    End Sub
    Private Sub MnuRptInvDetail_Click(sender As Object, e As EventArgs) Handles MnuRptInvDetail.Click

        RptNo = "INVDTL"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVDTLReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' INVPD here and INVPS in MnuRptPurchSumm_Click both call INDPReportModule.
    ''' </summary>
    Public Sub MnuRptPurchPaid_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptPurchPaid.Click

        RptNo = "INVPD"
        'OPEN INVENTORY PURCHASED PAID REPORT
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INDPReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Handles the MnuRptInvPrices menu item and is the INVPL handler that reaches PrintPriceList.
    ''' </summary>
    Private Sub InventoryPriceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MnuRptInvPrices.Click

        RptNo = "INVPL"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then PrintPriceList(RptNo)
    End Sub
    Public Sub MnuRptPurchSumm_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles MnuRptPurchSumm.Click

        RptNo = "INVPS"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INDPReportModule(RptNo)
    End Sub
    Private Sub MnuRptInvLcn_Click(sender As Object, e As EventArgs) Handles MnuRptInvLcn.Click

        RptNo = "INVLCN"
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then INVLCNReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only. MnuRptSalesJobCust_Click below has the same body and the same ITMJBC
    ''' code.
    ''' </summary>
    Public Sub MnuRptJobCust_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "ITMJBC"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptJobItem_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "ITMJBI"
        ' Form initialize - Item Job
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' ITMPUR goes to ITMPURCHReportModule and ITMSAL below to ITMSALEReportModule; purchase and
    ''' sale history use separate routines.
    ''' </summary>
    Private Sub MnuRptPurchItem_Click(sender As Object, e As EventArgs) Handles MnuRptPurchItem.Click

        RptNo = "ITMPUR"
        ' Form initialize - purchase history
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then ITMPURCHReportModule(RptNo)
    End Sub
    Private Sub MnuRptSalesItem2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesItem2.Click

        RptNo = "ITMSAL"
        ' Form initialize - sales history
        InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then ITMSALEReportModule(RptNo)
    End Sub
    ''' <summary>
    ''' Initialisation only for ITMGRP.
    ''' </summary>
    Public Sub MnuRptSalesItemGrp_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "ITMGRP"
        ' Form initialize - sales item group
        InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' Same ITMJBC code and initialisation-only body as MnuRptJobCust_Click.
    ''' </summary>
    Public Sub MnuRptSalesJobCust_Click(eventSender As System.Object, eventArgs As System.EventArgs)

        RptNo = "ITMJBC"
        InitialiseReport(RptNo, ReportIsValid)
    End Sub

End Class
