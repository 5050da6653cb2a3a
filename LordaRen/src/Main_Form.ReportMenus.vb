' Routes the main form's report menu clicks to report modules, with one handler per menu entry,
' grouped by report family. Each handler writes a short report code into the form-level field
' RptNo and passes RptNo and ReportIsValid to InitialiseReport. In most handlers, a report module
' then starts with RptNo, but only when ReportIsValid is True after that call. The code must be in
' RptNo before InitialiseReport runs, and the ReportIsValid test must come after it. Several codes
' lead to the same module, where the code passed in is the only argument that differs. The two
' chart entries also set MakeChart before their module runs.
Partial Class Main_Form
    Inherits System.Windows.Forms.Form
#Region "ITEM  Reports"
    Public Sub MnuRptSalesJobItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "ITMJBI"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    ''' <summary>
    ''' Handled through the designer-declared MnuRptItemShip2 control, so renaming that control
    ''' means changing this Handles clause too.
    ''' </summary>
    Private Sub MnuRptItemShip2_Click(sender As Object, e As EventArgs) Handles MnuRptItemShip2.Click
        ' RptNo is a form field, not a local, so this code is still held after the click returns;
        ' InitialiseReport and the report module both read it from here.
        RptNo = "ITMSHP"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            ' ITMSHP is passed on unchanged, so the module receives exactly the code that
            ' InitialiseReport just checked.
            Call ReportITMSHIP.ITMSHIPReport(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' The ITMVAR code and the ReportCSVAR.SalesVarModule target share no name, so this line is the
    ''' only place that ties this menu entry to that module.
    ''' </summary>
    Private Sub MnuRptSalesItmVar2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesItmVar2.Click
        RptNo = "ITMVAR"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportCSVAR.SalesVarModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' ITMWLY reaches its own module, ReportITMWLY, and no other handler here sends that code.
    ''' </summary>
    Private Sub MnuRptItemWLY2_Click(sender As Object, e As EventArgs) Handles MnuRptItemWLY2.Click
        RptNo = "ITMWLY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportITMWLY.ITMWLYReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' ITSSPC is the first of four codes (ITSSPC, ITSSPD, ITSSPS, ITSSPU) that all end in
    ''' ReportSPSales.ITSSPReportModule; swapping one of these codes changes which variant that
    ''' shared module is asked for.
    ''' </summary>
    Public Sub MnuRptSPCustomer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSPCustomer.Click
        RptNo = "ITSSPC"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSPSales.ITSSPReportModule(RptNo)
        End If

    End Sub

    Public Sub MnuRptSPSalesItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSPSalesItem.Click
        RptNo = "ITSSPD"
        Call InitialiseReport(RptNo, ReportIsValid)

        ' Same target as the ITSSPC handler above; the ITSSPD code is the only thing that
        ' separates the two calls.
        If ReportIsValid = True Then
            Call ReportSPSales.ITSSPReportModule(RptNo)
        End If

    End Sub

    ''' <summary>
    ''' ITSCIT and ITSITM, in the next handler, both run ReportITP.ITPReportModule, so the two menu
    ''' entries differ only in the code they pass.
    ''' </summary>
    Private Sub MnuRptSalesSBCItem2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBCItem2.Click
        RptNo = "ITSCIT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportITP.ITPReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Same module as ITSCIT, reached with ITSITM.
    ''' </summary>
    Private Sub MnuRptSalesSBItem2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBItem2.Click
        RptNo = "ITSITM"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportITP.ITPReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' INVUSE sits among the item reports but is sent to ReportINVUSAGE; it shares its target with
    ''' no other code here.
    ''' </summary>
    Private Sub MnuRptInvUse_Click(sender As Object, e As EventArgs) Handles MnuRptInvUse.Click
        RptNo = "INVUSE"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportINVUSAGE.INVUSEReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' ITSVOL maps one-to-one onto ReportITSVOL.ITSVOLModule.
    ''' </summary>
    Private Sub MnuRptItemVol2_Click(sender As Object, e As EventArgs) Handles MnuRptItemVol2.Click
        RptNo = "ITSVOL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportITSVOL.ITSVOLModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' The INVOS code goes to ReportSALEItemDtl.INDSReportModule; the module name and the code
    ''' differ, so this call is the only link between them.
    ''' </summary>
    Public Sub MnuRptSalesSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSalesSummary.Click
        RptNo = "INVOS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALEItemDtl.INDSReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' This is the table form of ITSCS; MnuChartCustSales below makes the same call with MakeChart
    ''' set as well.
    ''' </summary>
    Private Sub MnuRptSalesSBC2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBC2.Click
        RptNo = "ITSCS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportITSCS.ITSCSReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' For example, a click sets RptNo to ITSCS, runs InitialiseReport, sets MakeChart to True, and
    ''' then, if ReportIsValid is True, calls ReportITSCS.ITSCSReportModule with ITSCS. That is the
    ''' same call the plain entry makes, so MakeChart is the only difference.
    ''' </summary>
    Private Sub MnuChartCustSales_Click(sender As Object, e As EventArgs) Handles MnuChartCustSales.Click
        RptNo = "ITSCS"
        Call InitialiseReport(RptNo, ReportIsValid)
        ' MakeChart is set after InitialiseReport returns and before the module runs, so the
        ' module sees True on this path. It is set whether or not the check passed, and this
        ' handler never sets it back to False.
        MakeChart = True
        If ReportIsValid = True Then
            Call ReportITSCS.ITSCSReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Third of the four ReportSPSales codes, reached with ITSSPS.
    ''' </summary>
    Public Sub MnuRptSPSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSPSummary.Click
        RptNo = "ITSSPS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSPSales.ITSSPReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' Fourth ReportSPSales code, ITSSPU.
    ''' </summary>
    Public Sub MnuRptSPSalesUnits_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSPSalesUnits.Click
        RptNo = "ITSSPU"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSPSales.ITSSPReportModule(RptNo)
        End If

    End Sub
#End Region
#Region "Jobs Reports"
    ''' <summary>
    ''' JBACT is the only code that reaches ReportJBACT.
    ''' </summary>
    Public Sub MnuRptJobActivity_Click_1(sender As Object, e As EventArgs) Handles MnuRptJobActivity.Click
        RptNo = "JBACT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBACT.JBACTReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JBALT is the only code that reaches ReportJBALT.
    ''' </summary>
    Private Sub MnuRptJobAlert_Click(sender As Object, e As EventArgs) Handles MnuRptJobAlert.Click
        RptNo = "JBALT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBALT.JBALTReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JBGTF is also sent by MnuRptBudgetFCastJobs_Click, so these two menu entries produce the
    ''' same report call.
    ''' </summary>
    Public Sub MnuRptJobBgFCast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobBgFCast.Click
        RptNo = "JBGTF"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGTF.JBGTFReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' JBGT is sent by this handler and by MnuRptBudgetCompJobsPL_Click;
    ''' ReportJBGT.JBGTReportModule also receives JCBS further down, so it is reached with two
    ''' different codes.
    ''' </summary>
    Public Sub MnuRptJobBgtCompPL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobBgtCompPL.Click
        RptNo = "JBGT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGT.JBGTReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' Identical code and target to MnuRptJobBgtCompPL_Click, so changing one without the other
    ''' makes the two menu entries disagree.
    ''' </summary>
    Public Sub MnuRptBudgetCompJobsPL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptBudgetCompJobsPL.Click
        RptNo = "JBGT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGT.JBGTReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' Second entry for JBGTF; see MnuRptJobBgFCast_Click.
    ''' </summary>
    Public Sub MnuRptBudgetFCastJobs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptBudgetFCastJobs.Click
        RptNo = "JBGTF"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGTF.JBGTFReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' The target's name follows the JBCOL code, but ReportJBCOMP.JBCOLReportModule also receives
    ''' JBLIST from the job list handlers.
    ''' </summary>
    Public Sub MnuRptJobComp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobComp.Click
        RptNo = "JBCOL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBCOMP.JBCOLReportModule(RptNo)
        End If

    End Sub
    Public Sub MnuRptJobCOSAnalysis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBCOS"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptSalesSBCJob_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBIQC"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptSalesSBPCJob_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBPCI"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    ''' <summary>
    ''' JBLIST shares the JBCOL module; the code passed in is what differs from MnuRptJobComp_Click.
    ''' </summary>
    Public Sub MnuRptJobList_Click(sender As Object, e As EventArgs) Handles MnuRptJobList.Click
        RptNo = "JBLIST"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBCOMP.JBCOLReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Chart variant of JBLIST, with the same order as the customer sales chart: InitialiseReport
    ''' first, then MakeChart, then the module only if the check passed.
    ''' </summary>
    Private Sub MnuChartJobList_Click(sender As Object, e As EventArgs) Handles MnuChartJobList.Click
        RptNo = "JBLIST"
        Call InitialiseReport(RptNo, ReportIsValid)
        MakeChart = True
        If ReportIsValid = True Then
            Call ReportJBCOMP.JBCOLReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JBORD is also sent by MnuRptJobOrders_Click, so both entries lead to the same ReportJBORD
    ''' call.
    ''' </summary>
    Private Sub MnuRptBudgetCompJobsOrd_Click(sender As Object, e As EventArgs) Handles MnuRptBudgetCompJobsOrd.Click
        RptNo = "JBORD"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBORD.JBORDReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' JBPLM and JBPLS both go to ReportJBPLM.JBPLMReportModule; this handler uses the same code as
    ''' MnuRptJobPLJobMP_Click.
    ''' </summary>
    Public Sub MnuRptGLPLJobsMP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBPLM"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBPLM.JBPLMReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same code and target as MnuRptJobPLJob_Click.
    ''' </summary>
    Public Sub MnuRptGLPLJobs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBPLS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBPLM.JBPLMReportModule(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' INVBTC sits in the jobs group but targets ReportINVBTCOST, which no other code here reaches.
    ''' </summary>
    Private Sub MnuRptInvBTC_Click(sender As Object, e As EventArgs) Handles MnuRptInvBTC.Click
        RptNo = "INVBTC"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportINVBTCOST.INVBTCReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JBRSLT maps one-to-one onto ReportJBRSLT.
    ''' </summary>
    Private Sub MnuRptJobRslts_Click(sender As Object, e As EventArgs) Handles MnuRptJobRslts.Click
        RptNo = "JBRSLT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBRSLT.JBRSLTReportModule(RptNo)
        End If
    End Sub

    Public Sub MnuRptJobManager_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBSPM"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    ''' <summary>
    ''' Second entry for JBORD; see MnuRptBudgetCompJobsOrd_Click.
    ''' </summary>
    Public Sub MnuRptJobOrders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobOrders.Click
        RptNo = "JBORD"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBORD.JBORDReportModule(RptNo)
        End If
    End Sub
    Public Sub MnuRptJobPay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBPAY"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    ''' <summary>
    ''' JBPLS reaches the JBPLM module, so that module receives both codes.
    ''' </summary>
    Public Sub MnuRptJobPLJob_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobPLJob.Click
        RptNo = "JBPLS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBPLM.JBPLMReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' JBPLM here matches the code in MnuRptGLPLJobsMP_Click.
    ''' </summary>
    Public Sub MnuRptJobPLJobMP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptJobPLJobMP.Click
        RptNo = "JBPLM"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBPLM.JBPLMReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JBPROF maps one-to-one onto ReportJBPROF.
    ''' </summary>
    Private Sub MnuRptJobProf_Click(sender As Object, e As EventArgs) Handles MnuRptJobProf.Click
        RptNo = "JBPROF"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBPROF.JBPROFReportModule(RptNo)
        End If
    End Sub
    Public Sub MnuRptJobSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBSMX"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    Public Sub MnuRptJobSummCOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBSUM"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    Public Sub MnuRptJobSyn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBSYN"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    Public Sub MnuRptJobTBS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBTBS"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' JBTRN maps one-to-one onto ReportJBTRN.
    ''' </summary>
    Private Sub MnuRptJobTrn_Click(sender As Object, e As EventArgs) Handles MnuRptJobTrn.Click
        RptNo = "JBTRN"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBTRN.JBTRNReportModule(RptNo)
        End If
    End Sub
    Public Sub MnuRptJobWIPAnalysis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JBWIP"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' JBWMGN goes to ReportJBWMGN.JBWithMarginModule, whose name differs from the code.
    ''' </summary>
    Private Sub MnuRptJonWMGN_Click(sender As Object, e As EventArgs) Handles MnuRptJonWMGN.Click
        RptNo = "JBWMGN"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBWMGN.JBWithMarginModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' JCBS is the second code that ReportJBGT.JBGTReportModule receives, alongside JBGT.
    ''' </summary>
    Public Sub MnuRptBudgetCompJobsBS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JCBS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGT.JBGTReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Same JCBS code and target as MnuRptBudgetCompJobsBS_Click.
    ''' </summary>
    Public Sub MnuRptJobBgtCompBS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "JCBS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportJBGT.JBGTReportModule(RptNo)
        End If
    End Sub

#End Region
#Region "Labels Reports"
    Public Sub MnuRptOtherLabelsItems_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "LBLINV"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    Public Sub MnuRptOtherLabelsSales_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "LBLSL"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
#End Region
#Region "Payroll Reports"
    ''' <summary>
    ''' PAYTS is the only payroll code in this file, and it is routed to ReportASD.ASReportModule.
    ''' </summary>
    Public Sub MnuPayTS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPayTS.Click
        RptNo = "PAYTS"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportASD.ASReportModule(RptNo)
        End If
    End Sub
#End Region
#Region "Purchases Reports"
    ''' <summary>
    ''' PCHCRY (#086) is this report's own code, so the licence and user-access checks and the
    ''' status bar use Purchases by Currency, not Purchases Payable (PCHPAY, #082).
    ''' </summary>
    Private Sub MnuRptPurchCurrency_Click(sender As Object, e As EventArgs) Handles MnuRptPurchCurrency.Click
        RptNo = "PCHCRY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPCHCRY.PURCHCRYReport(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' PCHPAY goes to ReportPAYABLES.PayablesReport, a module separate from the currency report
    ''' above.
    ''' </summary>
    Private Sub MnuRptPurchPayable_Click(sender As Object, e As EventArgs) Handles MnuRptPurchPayable.Click
        RptNo = "PCHPAY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPAYABLES.PayablesReport(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' PLALRT is grouped with the purchase reports and routed to ReportPLALERT.BgtAlertModule.
    ''' </summary>
    Private Sub MnuBgtAlert_Click(sender As Object, e As EventArgs) Handles MnuBgtAlert.Click
        RptNo = "PLALRT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPLALERT.BgtAlertModule(RptNo)
        End If
    End Sub


    Public Sub MnuRptGLPLCash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "PLCASH"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' PLBFC maps one-to-one onto ReportPLBFC.
    ''' </summary>
    Private Sub MnuRptPLBFC_Click(sender As Object, e As EventArgs) Handles MnuRptPLBFC.Click
        RptNo = "PLBFC"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPLBFC.PLBFCReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' PLBGT maps one-to-one onto ReportPLBGT.
    ''' </summary>
    Public Sub MnuRptBudgetCompLScape_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptBudgetCompLScape.Click
        RptNo = "PLBGT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPLBGT.PLBGTReportModule(RptNo)
        End If
    End Sub

    Public Sub MnuRptGLPLCat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "PLCAT"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' The menu name MnuRptBgtCompPT does not match the code, so PLWLY, and through it ReportPLWLY,
    ''' comes only from this line.
    ''' </summary>
    Private Sub MnuRptBgtCompPT_Click(sender As Object, e As EventArgs) Handles MnuRptBgtCompPT.Click
        RptNo = "PLWLY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPLWLY.PLWLYReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' PLITEM maps one-to-one onto ReportPLItem.
    ''' </summary>
    Public Sub MnuRptPlItem_Click(sender As Object, e As EventArgs) Handles MnuRptPlItem.Click
        RptNo = "PLITEM"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPLItem.PLItemReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' PLTRD goes to ReportTRDAC.TRDACReport, whose name differs from the code.
    ''' </summary>
    Public Sub MnuRptGLTradAc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptGLTradAc.Click
        RptNo = "PLTRD"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportTRDAC.TRDACReport(RptNo)
        End If
    End Sub
#End Region
#Region "Production Reports"

    ''' <summary>
    ''' PRDSC is the only production code and reaches ReportPRDSC.
    ''' </summary>
    Private Sub MnuRptProdSch_Click_1(sender As Object, e As EventArgs) Handles MnuRptProdSch.Click
        RptNo = "PRDSC"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportPRDSC.PRDSCReportModule(RptNo)
        End If
    End Sub
#End Region
#Region "Statistic Reports"
    Public Sub MnuRptOtherSPTrans_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "SPTRN"
        Call InitialiseReport(RptNo, ReportIsValid)

    End Sub
    ''' <summary>
    ''' PRFWLY goes to ReportBSWLY.BSPLWLYReport, whose name differs from the code.
    ''' </summary>
    Private Sub MnuRptPRFWLY_Click(sender As Object, e As EventArgs) Handles MnuRptPRFWLY.Click
        RptNo = "PRFWLY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportBSWLY.BSPLWLYReport(RptNo)
        End If
    End Sub
#End Region
#Region "Sales Reports"
    ''' <summary>
    ''' SALBKO maps one-to-one onto ReportSALEBKO.
    ''' </summary>
    Private Sub MnuRptSaleBackOrders_Click(sender As Object, e As EventArgs) Handles MnuRptSaleBackOrders.Click
        RptNo = "SALBKO"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALEBKO.SaleBKOReportModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' SALCRY is also sent by MnuRptSalesCurrency2_Click, so both menu entries make the same
    ''' ReportSALECRY call.
    ''' </summary>
    Private Sub MnuRptSalesbyCurrency_Click(sender As Object, e As EventArgs) Handles MnuRptSalesbyCurrency.Click
        RptNo = "SALCRY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECRY.SALCRYReport(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' Second entry for SALCRY; keep it in step with MnuRptSalesbyCurrency_Click.
    ''' </summary>
    Private Sub MnuRptSalesCurrency2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesCurrency2.Click
        RptNo = "SALCRY"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECRY.SALCRYReport(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' SALCRD is also sent by MnuRptSalesCurrencyDetails2_Click, with the same target.
    ''' </summary>
    Private Sub MnuRptSalesbyCurrencyDetail_Click(sender As Object, e As EventArgs) Handles MnuRptSalesbyCurrencyDetail.Click
        RptNo = "SALCRD"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECRD.SALECRDReport(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' Second entry for SALCRD; keep it in step with MnuRptSalesbyCurrencyDetail_Click.
    ''' </summary>
    Private Sub MnuRptSalesCurrencyDetails2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesCurrencyDetails2.Click
        RptNo = "SALCRD"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECRD.SALECRDReport(RptNo)
        End If
    End Sub
    Public Sub MnuRptSalesForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "SALEFM"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' SALEJOB goes to ReportSALEJOB.SalesByJobModule and is the longest code in this file.
    ''' </summary>
    Private Sub MnuRptSalesJob_Click(sender As Object, e As EventArgs) Handles MnuRptSalesJob.Click
        RptNo = "SALEJOB"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALEJOB.SalesByJobModule(RptNo)
        End If
    End Sub

    ''' <summary>
    ''' SPCOMM goes to ReportSPSN.SPCOMMReport, and no other code here reaches that module.
    ''' </summary>
    Public Sub MnuRptSPCommission_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuRptSPCommission.Click
        RptNo = "SPCOMM"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSPSN.SPCOMMReport(RptNo)
        End If

    End Sub
    ''' <summary>
    ''' SPCUST and SBSIGP, the latter two handlers down, both run ReportSBS.SBSReportModule and
    ''' differ only in the code passed.
    ''' </summary>
    Private Sub MnuRptSPCust_Click_1(sender As Object, e As EventArgs) Handles MnuRptSPCust.Click
        RptNo = "SPCUST"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSBS.SBSReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' SALINV goes to ReportSALECustINV.SaleInvModule.
    ''' </summary>
    Private Sub MnuRptSalesItemInvoice2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesItemInvoice2.Click
        RptNo = "SALINV"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECustINV.SaleInvModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' Second code for ReportSBS; see MnuRptSPCust_Click_1.
    ''' </summary>
    Private Sub MnuRptSPSalesItemGroups_Click_1(sender As Object, e As EventArgs) Handles MnuRptSPSalesItemGroups.Click
        RptNo = "SBSIGP"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSBS.SBSReportModule(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' SALELC goes to ReportSALELCN, whose name differs slightly from the code.
    ''' </summary>
    Private Sub MnuRptSalesLocn_Click(sender As Object, e As EventArgs) Handles MnuRptSalesLocn.Click
        RptNo = "SALELC"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALELCN.SALELCNReportModule(RptNo)
        End If

    End Sub


    Public Sub MnuRptSalesReceivable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        RptNo = "SALESR"
        Call InitialiseReport(RptNo, ReportIsValid)
    End Sub
    ''' <summary>
    ''' SLCUDT goes to ReportSALECUSTDTL.SalesWithItemDetail.
    ''' </summary>
    Private Sub MnuRptSalesSBCItemDtl2_Click(sender As Object, e As EventArgs) Handles MnuRptSalesSBCItemDtl2.Click
        RptNo = "SLCUDT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSALECUSTDTL.SalesWithItemDetail(RptNo)
        End If
    End Sub
    ''' <summary>
    ''' SPRATE maps one-to-one onto ReportSPRATE.SPRateReport.
    ''' </summary>
    Private Sub MnuRptSPRate_Click(sender As Object, e As EventArgs) Handles MnuRptSPRate.Click
        RptNo = "SPRATE"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid = True Then
            Call ReportSPRATE.SPRateReport(RptNo)
        End If

    End Sub

#End Region

End Class
