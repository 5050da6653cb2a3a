' Lists the available reports in a grid, lets the user keep a favourites list and an autorun
' choice, and runs the selected report through a dispatch on its report code. Favourites are held
' two ways: as five 25-character flag strings covering report numbers 1 to 125, and as an "F" at
' RptFavPos inside each RptNames entry; Reports_Load copies the flags into the entries, and the
' add/remove button updates both. Each change of view calls CountReports and then LoadGrid, in
' that order, because LoadGrid sizes RptNameSub from the ActiveReports value CountReports sets.
' RptNameSub maps each 1-based grid row to its 0-based RptNames index, and every handler that acts
' on the current row goes through it. Main_Form is hidden while this form is open and is shown
' again when the form closes.
Partial Friend Class Reports
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' 0 means all reports are listed and -1 means favourites only; LoadGrid tests it as a Boolean,
    ''' so any nonzero value selects favourites.
    ''' </summary>
    Public ShowFavourites As Short
    ''' <summary>
    ''' Zero-based RptNames index of the report being run, set in CmdSelect_Click from the grid row
    ''' or from AutoRunIndex.
    ''' </summary>
    Dim RNbr As Short
    ''' <summary>
    ''' iRow is a zero-based RptNames index and iRptNbr the matching one-based report number that
    ''' picks a flag string; CountReports also reuses iRptNbr as its counter.
    ''' </summary>
    Public iRow, iRptNbr As Short
    ''' <summary>
    ''' Number of reports the current view should list, as computed by CountReports; LoadGrid sizes
    ''' RptNameSub from it and uses it as a row limit.
    ''' </summary>
    Public ActiveReports As Short
    ''' <summary>
    ''' RptA25 to RptE25 each hold 25 flag characters, "1" for a favourite and a space otherwise; A
    ''' covers report numbers 1-25, B 26-50, C 51-75, D 76-100 and E 101-125, so report n sits at
    ''' position n minus the block's base.
    ''' </summary>
    Public RptA25 As String
    Public RptB25 As String
    Public RptC25 As String
    Public RptD25 As String
    Public RptE25 As String

    ''' <summary>
    ''' ANSI entry point of the HTML Help control, used here to open a CHM file at a given help
    ''' context.
    ''' </summary>
    Private Declare Ansi Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

    ''' <summary>
    ''' Switches between the favourites view and the all-reports view, relabelling both buttons so
    ''' CmdBtn2 matches the view, then recounts and reloads the grid.
    ''' </summary>
    Public Sub CmdBtn1_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdBtn1.Click
        If ShowFavourites = 0 Then
            ShowFavourites = -1
            CmdBtn1.Text = "All"
            CmdBtn2.Text = "Remove"
        Else
            ShowFavourites = 0
            CmdBtn1.Text = "Show"
            CmdBtn2.Text = "Add"
        End If
        CountReports()
        LoadGrid(ActiveReports)
    End Sub

    Private Sub CmdBtn2_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdBtn2.Click
        ' CurrentRow.Index is zero-based; adding 1 matches the 1-based RptNameSub slots filled by
        ' LoadGrid.
        N = DGReports.CurrentRow.Index + 1
        If N < 1 Then Exit Sub
        ' In the all-reports view the button adds the row as a favourite; in the favourites view
        ' it removes it.
        If ShowFavourites = 0 Then
            'do favourite add
            iRow = RptNameSub(N)
            ' Example: a row mapping to RptNames index 60 gives report number 61, which falls in
            ' the 51-75 block and sets position 61 - 50 = 11 of RptC25. Numbers above 125 change
            ' no flag string, but the "F" mark below is still written.
            iRptNbr = iRow + 1
            If iRptNbr <= 25 Then
                N = iRptNbr
                Mid$(RptA25, N, 1) = "1"
            End If
            If iRptNbr > 25 And iRptNbr <= 50 Then
                N = iRptNbr - 25
                Mid$(RptB25, N, 1) = "1"
            End If
            If iRptNbr > 50 And iRptNbr <= 75 Then
                N = iRptNbr - 50
                Mid$(RptC25, N, 1) = "1"
            End If
            If iRptNbr > 75 And iRptNbr <= 100 Then
                N = iRptNbr - 75
                Mid$(RptD25, N, 1) = "1"
            End If
            If iRptNbr > 100 And iRptNbr <= 125 Then
                N = iRptNbr - 100
                Mid$(RptE25, N, 1) = "1"
            End If
            ' Marking the RptNames entry lets CountReports and LoadGrid see the change at once
            ' without rereading the flag strings.
            Mid$(RptNames(iRow), RptFavPos, 1) = "F"
            CountReports()
            LoadGrid(ActiveReports)
        Else
            'do favourite remove
            iRptNbr = RptNameSub(N)
            ' Same row-to-report-number mapping as the add branch, but kept in iRptNbr rather than
            ' iRow.
            iRptNbr = iRptNbr + 1
            If iRptNbr <= 25 Then
                N = iRptNbr
                Mid$(RptA25, N, 1) = " "
            End If
            If iRptNbr > 25 And iRptNbr <= 50 Then
                N = iRptNbr - 25
                Mid$(RptB25, N, 1) = " "
            End If
            If iRptNbr > 50 And iRptNbr <= 75 Then
                N = iRptNbr - 50
                Mid$(RptC25, N, 1) = " "
            End If
            If iRptNbr > 75 And iRptNbr <= 100 Then
                N = iRptNbr - 75
                Mid$(RptD25, N, 1) = " "
            End If
            If iRptNbr > 100 And iRptNbr <= 125 Then
                N = iRptNbr - 100
                Mid$(RptE25, N, 1) = " "
            End If
            ' iRptNbr - 1 is back to the zero-based RptNames index. Removing the last favourite
            ' leaves CountReports with zero, so it switches back to the all-reports view.
            Mid$(RptNames(iRptNbr - 1), RptFavPos, 1) = " "
            CountReports()
            LoadGrid(ActiveReports)
        End If
    End Sub

    Private Sub CmdCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdCancel.Click
        ' Closing also raises Reports_FormClosed, which shows Main_Form; this path additionally
        ' resets Main_Form's two panels.
        Me.Close()
        Main_Form.ReSetPanelZero()
        Main_Form.ResetPanelOne()
        sCallingForm = "MAIN"
        Main_Form.Show()
    End Sub

    Public Sub CmdSelect_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdSelect.Click
        ' Without a report autorun, the report comes from the selected grid row; with one,
        ' AutoRunIndex picks it directly.
        If AutoRunIndex = 0 Or AutoRunType <> "Reports" Then
            N = DGReports.CurrentRow.Index + 1
            RNbr = RptNameSub(N)
        ElseIf AutoRunType = "Reports" Then
            N = AutoRunIndex
            ' AutoRunIndex is a one-based report number, so subtracting 1 gives the RptNames index
            ' directly, bypassing the grid and any favourites filter.
            RNbr = N - 1
        End If
        ' Also stops when AutoRunIndex is zero or negative on the autorun path.
        If N < 1 Then Exit Sub
        ' Each RptNames entry holds the report code in its first 9 characters, a 3-character
        ' report number at RptNbrPos and the display name from RptNamePos to the end. Val turns
        ' "007" into 7 and a non-numeric field into 0.
        RptNo = RTrim(Strings.Left(RptNames(RNbr), 9)) 'report code
        RptNbr = Val(Mid$(RptNames(RNbr), RptNbrPos, 3)) 'report number
        RptName = RTrim(Mid$(RptNames(RNbr), RptNamePos)) 'report name display

        ' For an autorun, the user confirms in AutoRunMessage first; ExitOkay left False there
        ' (for example by Escape) cancels the run.
        If AutoRunIndex > 0 And AutoRunType = "Reports" Then
            AutoRunMessage.AutoRunName.Text = RptName
            AutoRunMessage.ShowDialog()
            If ExitOkay = False Then
                Exit Sub
            End If
        End If

        sCallingForm = "RPTS"
        ' The report code and ReportIsValid are passed together; dispatch continues only if
        ' ReportIsValid is True after the call.
        InitialiseReport(RptNo, ReportIsValid)
        If Not ReportIsValid Then Exit Sub
        ' The help context for the chosen report is assigned before any report module runs.
        HelpIDAllocate.AssignHelpID(HelpContextID)

        ' Each code is tested in its own If against the full trimmed code. Codes whose If has an
        ' empty body do nothing beyond the initialisation above. Several codes share one module,
        ' and passing RptNo lets that module receive which code was chosen.
        If RptNo = "ASJD" Then ReportASD.ASReportModule(RptNo)
        If RptNo = "BSBGT" Then
        End If
        If RptNo = "BSCASH" Then
        End If
        If RptNo = "BSWLY" Then ReportBSWLY.BSPLWLYReport(RptNo)
        If RptNo = "BGTFC" Then ReportCFLow.CFlowReportModule(RptNo)

        If RptNo = "BFTRD" Then ReportTRDAC.TRDACReport(RptNo)
        If RptNo = "CBGT" Then ReportJBGT.JBGTReportModule(RptNo)
        If RptNo = "CBGTF" Then ReportJBGTF.JBGTFReportModule(RptNo)
        If RptNo = "CCBS" Then
        End If
        If RptNo = "CFLSRC" Then
        End If
        If RptNo = "CONBS" Then ReportCBS.CBSReport(RptNo)
        If RptNo = "CONPL" Then ReportCBS.CBSReport(RptNo)
        If RptNo = "CONTB" Then ReportCBS.CBSReport(RptNo)
        If RptNo = "CONBC" Then ReportPLBGT.PLBGTReportModule(RptNo)
        If RptNo = "CONFC" Then ReportCFLow.CFlowReportModule(RptNo)
        If RptNo = "CPSPD" Then
        End If
        If RptNo = "CPSPM" Then
        End If
        If RptNo = "CPTHL" Then ReportCPTHL.CPTHLReportModule(RptNo)
        If RptNo = "CRDLST" Then ReportCSTLST.CUSTLSTReport(RptNo)
        If RptNo = "CRDTLS" Then ReportCSTLST.CUSTLSTReport(RptNo)
        If RptNo = "CSDMC" Then ReportCSDMN.CSDMNReport(RptNo)
        If RptNo = "CSDMI" Then ReportCSDMN.CSDMNReport(RptNo)
        If RptNo = "CSHST" Then
        End If
        If RptNo = "CSMGN" Then ReportCSMGN.CustMarginReport(RptNo)
        If RptNo = "CSTOF" Then
        End If
        If RptNo = "CSSAL" Then ReportCSVALUE.CustSaleModule(RptNo)
        If RptNo = "CSTRN" Then ReportCSTRN.CSTurnOverModule(RptNo)
        If RptNo = "CSVAR" Then ReportCSVAR.SalesVarModule(RptNo)
        If RptNo = "CTPLM" Then ReportJBPLM.JBPLMReportModule(RptNo)
        If RptNo = "CTPLS" Then ReportJBPLM.JBPLMReportModule(RptNo)

        If RptNo = "CURPMT" Then ReportCURPMT.CurrencyPayments(RptNo)


        If RptNo = "FRTMAN" Then ReportFrtMan.FRTMANReport(RptNo)
        If RptNo = "GLDTL" Then ReportGLDTL.GLReportModule(RptNo)

        If RptNo = "GST" Then ReportGST.GSTReportModule(RptNo)
        If RptNo = "GSTEXC" Then ReportGSTEXC.GSTEXCReportModule(RptNo)
        If RptNo = "INVAB" Then ReportINVAB.INVABReportModule(RptNo)
        If RptNo = "INVALT" Then ReportINVALT.INVALTReport(RptNo)

        If RptNo = "INVAVL" Then ReportINVS.INVAVLReportModule(RptNo)
        If RptNo = "INVAVM" Then ReportINVAVM.INVAVMReport(RptNo)
        If RptNo = "INVBTC" Then ReportINVBTCOST.INVBTCReportModule(RptNo)
        If RptNo = "INVCBT" Then ReportINVCBT.INVCBTReportModule(RptNo)
        If RptNo = "INVCH" Then
        End If
        If RptNo = "INVCPS" Then ReportINVStatus.INVCSReportModule(RptNo)
        If RptNo = "INVCSO" Then ReportINVBM.INVBMReportModule(RptNo)
        If RptNo = "INVDTL" Then ReportINVDTL.INVDTLReportModule(RptNo)
        If RptNo = "INVFRA" Then ReportINVFRADJ.INVFreightAdjustments(RptNo)

        If RptNo = "INVLBL" Then ToolItemLabel.PrintItemLabels(RptNo)
        If RptNo = "INVLCN" Then ReportINVLCN.INVLCNReportModule(RptNo)
        If RptNo = "INVLDC" Then ReportINVLNDCST.INVLNDCSTReport(RptNo)
        If RptNo = "INVOD" Then ReportSALEItemDtl.INDSReportModule(RptNo)
        If RptNo = "INVOS" Then ReportSALEItemDtl.INDSReportModule(RptNo)
        If RptNo = "INVPFM" Then ReportINVPFM.MakeInvPurchaseOrderForm(RptNo)
        If RptNo = "INVPL" Then ReportINVPL.PrintPriceList(RptNo)
        If RptNo = "INVPS" Then ReportINVPS.INDPReportModule(RptNo)
        If RptNo = "INVPD" Then ReportINVPS.INDPReportModule(RptNo)
        If RptNo = "INVSFM" Then ReportINVSFM.MakeInvSalesOrderForm(RptNo)
        If RptNo = "INVST" Then ReportINVS.INVAVLReportModule(RptNo)

        If RptNo = "INVUSE" Then ReportINVUSAGE.INVUSEReportModule(RptNo)
        If RptNo = "INVVAL" Then ReportINVVAL.INVVALReportModule(RptNo)
        If RptNo = "ITMCMC" Then
        End If
        If RptNo = "ITMCMI" Then
        End If
        If RptNo = "ITMGRP" Then
        End If
        If RptNo = "ITMJBC" Then
        End If
        If RptNo = "ITMPUR" Then ReportITMPUR.ITMPURCHReportModule(RptNo)
        If RptNo = "ITMSAL" Then ReportITMSALE.ITMSALEReportModule(RptNo)
        If RptNo = "ITMSHP" Then ReportITMSHIP.ITMSHIPReport(RptNo)
        If RptNo = "ITMVAR" Then ReportCSVAR.SalesVarModule(RptNo)
        If RptNo = "ITMWLY" Then ReportITMWLY.ITMWLYReportModule(RptNo)
        If RptNo = "ITMWTN" Then
        End If
        If RptNo = "ITSCGP" Then
        End If
        If RptNo = "ITSCIT" Then ReportITP.ITPReportModule(RptNo)
        If RptNo = "ITSCS" Then ReportITSCS.ITSCSReportModule(RptNo)
        If RptNo = "ITSITM" Then ReportITP.ITPReportModule(RptNo)
        If RptNo = "ITSSPC" Then ReportSPSales.ITSSPReportModule(RptNo)
        ' Both codes go to the same handler as ITSSPC and ITSSPS.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then ReportSPSales.ITSSPReportModule(RptNo)
        If RptNo = "ITSSPS" Then ReportSPSales.ITSSPReportModule(RptNo)
        If RptNo = "ITSVOL" Then ReportITSVOL.ITSVOLModule(RptNo)

        If RptNo = "JBACT" Then ReportJBACT.JBACTReportModule(RptNo)
        If RptNo = "JBALT" Then ReportJBALT.JBALTReportModule(RptNo)
        If RptNo = "JCBS" Then
        End If
        If RptNo = "JBCOL" Then ReportJBCOMP.JBCOLReportModule(RptNo)
        If RptNo = "JBORD" Then ReportJBORD.JBORDReportModule(RptNo)
        If RptNo = "JBCOS" Then
        End If
        If RptNo = "JBCST" Then
        End If
        If RptNo = "JBGT" Then ReportJBGT.JBGTReportModule(RptNo)
        If RptNo = "JBGTF" Then ReportJBGTF.JBGTFReportModule(RptNo)
        If RptNo = "JBIQC" Then
        End If
        If RptNo = "JBLIST" Then ReportJBCOMP.JBCOLReportModule(RptNo)
        If RptNo = "JBPAY" Then
        End If
        If RptNo = "JBPCI" Then
        End If
        If RptNo = "JBPLM" Then ReportJBPLM.JBPLMReportModule(RptNo)
        If RptNo = "JBPLS" Then ReportJBPLM.JBPLMReportModule(RptNo)
        If RptNo = "JBPROF" Then ReportJBPROF.JBPROFReportModule(RptNo)
        If RptNo = "JBRSLT" Then ReportJBRSLT.JBRSLTReportModule(RptNo)
        If RptNo = "JBSMX" Then
        End If
        If RptNo = "JBSPM" Then
        End If
        If RptNo = "JBSUM" Then
        End If
        If RptNo = "JBSYN" Then
        End If
        If RptNo = "JBTBS" Then
        End If
        If RptNo = "JBTRN" Then ReportJBTRN.JBTRNReportModule(RptNo)
        If RptNo = "JBWIP" Then
        End If
        If RptNo = "JBWMGN" Then ReportJBWMGN.JBWithMarginModule(RptNo)

        If RptNo = "LBLINV" Then
        End If
        If RptNo = "LBLSL" Then
        End If
        If RptNo = "PAYTS" Then ReportASD.ASReportModule(RptNo)
        If RptNo = "PCHCRY" Then ReportPCHCRY.PURCHCRYReport(RptNo)
        If RptNo = "PCHPAY" Then ReportPAYABLES.PayablesReport(RptNo)
        If RptNo = "PLALRT" Then ReportPLALERT.BgtAlertModule(RptNo)
        If RptNo = "PLBGT" Then ReportPLBGT.PLBGTReportModule(RptNo)
        If RptNo = "PLBFC" Then ReportPLBFC.PLBFCReportModule(RptNo)
        If RptNo = "PLCASH" Then
        End If
        If RptNo = "PLCAT" Then
        End If
        If RptNo = "PLITEM" Then ReportPLItem.PLItemReportModule(RptNo)
        If RptNo = "PLTRD" Then ReportTRDAC.TRDACReport(RptNo)
        If RptNo = "PLWLY" Then ReportPLWLY.PLWLYReportModule(RptNo)
        If RptNo = "PRDSC" Then ReportPRDSC.PRDSCReportModule(RptNo)
        If RptNo = "PRFWLY" Then ReportBSWLY.BSPLWLYReport(RptNo)
        If RptNo = "SALBKO" Then ReportSALEBKO.SaleBKOReportModule(RptNo)
        If RptNo = "SALCRD" Then ReportSALECRD.SALECRDReport(RptNo)
        If RptNo = "SALCRY" Then ReportSALECRY.SALCRYReport(RptNo)
        If RptNo = "SALEJOB" Then ReportSALEJOB.SalesByJobModule(RptNo)
        If RptNo = "SALELC" Then ReportSALELCN.SALELCNReportModule(RptNo)
        If RptNo = "SALEOD" Then ReportSALEORD.SaleReportModule(RptNo)
        If RptNo = "SALESR" Then ReportSALEREC.SALESRCVReport(RptNo)
        If RptNo = "SALSPL" Then ReportSaleSuppl.SaleBySupplierModule(RptNo)
        If RptNo = "SBSIGP" Then ReportSBS.SBSReportModule(RptNo)
        If RptNo = "SALINV" Then ReportSALECustINV.SaleInvModule(RptNo)
        If RptNo = "SLCUDT" Then ReportSALECUSTDTL.SalesWithItemDetail(RptNo)
        If RptNo = "SPCOMM" Then ReportSPSN.SPCOMMReport(RptNo)
        If RptNo = "SPCUST" Then ReportSBS.SBSReportModule(RptNo)
        If RptNo = "SPRATE" Then ReportSPRATE.SPRateReport(RptNo)
        If RptNo = "SPTRN" Then
        End If
        If RptNo = "SPMGN" Then ReportCSMGN.CustMarginReport(RptNo)
        If RptNo = "SSPMTH" Then ReportCSDMN.CSDMNReport(RptNo)
        If RptNo = "TBACT" Then ReportTBTS.TBReportModule(RptNo)
        If RptNo = "TBINV" Then ReportTBTS.TBReportModule(RptNo)

        ' Restores the prompt once the report module has returned.
        StatusBar2.Panels.Item(1).Text = "Select a Report"
    End Sub

    Private Sub Reports_Load(eventSender As Object, eventArgs As EventArgs) Handles Me.Load
        'set size and position
        Me.Height = Main_Form.Height
        Me.Width = Main_Form.Width
        Me.Location = Main_Form.Location
        'hide until startup finished
        Main_Form.Hide()
        sCallingForm = "RPTS"
        'display title and version
        sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build
        sX = sX & My.Application.Info.Version.Revision
        StatusBar2.Panels(0).Text = "SideKick Reports v" & sX
        ' Len of an unset string is 0, so missing flag strings become 25 spaces; a string shorter
        ' than 25 is replaced whole and its flags are lost.
        If Len(RptA25) < 25 Then
            RptA25 = New String(" "c, 25)
        End If
        If Len(RptB25) < 25 Then
            RptB25 = New String(" "c, 25)
        End If
        If Len(RptC25) < 25 Then
            RptC25 = New String(" "c, 25)
        End If
        If Len(RptD25) < 25 Then
            RptD25 = New String(" "c, 25)
        End If
        If Len(RptE25) < 25 Then
            RptE25 = New String(" "c, 25)
        End If
        ' L counts the favourites found, which decides the starting view.
        L = 0
        For I = 0 To TotalReports - 1
            iRptNbr = I + 1
            If iRptNbr <= 25 Then
                N = iRptNbr
                If Mid(RptA25, N, 1) = "1" Then
                    Mid$(RptNames(I), RptFavPos, 1) = "F"
                    L = L + 1
                End If
            ElseIf iRptNbr > 25 And iRptNbr <= 50 Then
                N = iRptNbr - 25
                If Mid(RptB25, N, 1) = "1" Then
                    Mid$(RptNames(I), RptFavPos, 1) = "F"
                    L = L + 1
                End If
            ElseIf iRptNbr > 50 And iRptNbr <= 75 Then
                N = iRptNbr - 50
                If Mid(RptC25, N, 1) = "1" Then
                    Mid$(RptNames(I), RptFavPos, 1) = "F"
                    L = L + 1
                End If
            ElseIf iRptNbr > 75 And iRptNbr <= 100 Then
                N = iRptNbr - 75
                If Mid(RptD25, N, 1) = "1" Then
                    Mid$(RptNames(I), RptFavPos, 1) = "F"
                    L = L + 1
                End If
            ElseIf iRptNbr > 100 And iRptNbr <= 125 Then
                N = iRptNbr - 100
                If Mid(RptE25, N, 1) = "1" Then
                    Mid$(RptNames(I), RptFavPos, 1) = "F"
                    L = L + 1
                End If
            End If
        Next
        ' If any favourite exists, the form opens in the favourites view.
        If L > 0 Then
            ShowFavourites = -1
        End If

        If ShowFavourites <> 0 Then
            CmdBtn1.Text = "All"
            CmdBtn2.Text = "Remove"
        Else
            CmdBtn1.Text = "Show"
            CmdBtn2.Text = "Add"
        End If
        CountReports()
        ' LoadGrid repeats this ReDim itself, so the map is sized from ActiveReports either way.
        ReDim RptNameSub(ActiveReports + 1)
        LoadGrid(ActiveReports)
        sX = ReportCompany
        ' Doubling each ampersand makes the label show a literal "&" rather than treat it as a
        ' mnemonic prefix.
        sX = Replace(sX, "&", "&&")
        LblUser.Text = sX
        StatusBar2.Panels.Item(1).Text = "Select a Report"
        StatusBar2.Panels.Item(2).Text = Today
    End Sub

    ''' <summary>
    ''' The untyped ByRef parameter shadows the ActiveReports field inside this method, so callers
    ''' pass the value to use.
    ''' </summary>
    Public Sub LoadGrid(ByRef ActiveReports)
        ' ReDim without Preserve clears the map; slots run from 0 to ActiveReports + 1, and slot 0
        ' is never filled because rows are numbered from 1.
        ReDim RptNameSub(ActiveReports + 1)
        Me.DGReports.AllowUserToResizeRows = False
        N = 0
        Me.DGReports.Rows.Clear()
        For J As Short = 0 To TotalReports - 1
            Okay = True
            ' Any nonzero ShowFavourites counts as True here.
            If ShowFavourites Then
                'do favourites only
                If Mid(RptNames(J), RptFavPos, 1) <> "F" Then Okay = False
            End If
            'filter for api users
            If APIDriver Then
                'admissable reports have an A in RptNames(RptARpos:1) = "A"
                If CompanyFileType = "AR" And Mid(RptNames(J), RptARPos, 1) <> "A" Then Okay = False
                ' AR files list only entries with "A" at RptARPos and ESS files only entries with
                ' "E" at RptEssPos; other file types pass this filter unchanged.
                If CompanyFileType = "ESS" And Mid(RptNames(J), RptEssPos, 1) <> "E" Then Okay = False
            End If
            If Okay Then
                N = N + 1 'allocate grid row to displayrows
                ' Rows past ActiveReports + 1 are skipped so RptNameSub(N) stays inside the bounds
                ' set above.
                If N <= ActiveReports + 1 Then
                    Me.DGReports.Rows.Add(Mid$(RptNames(J), RptNamePos))
                    ' Example: in the favourites view with only entries 3 and 10 marked, grid row
                    ' 1 maps to 3 and row 2 to 10.
                    RptNameSub(N) = J 'xref display order to reports order
                End If
            End If
        Next
        'autorun highlight
        If AutoRunKey <> "" And AutoRunType = "Reports" Then
            ' The key is the report number stored by CmdAutoRun_Click, tested as a substring of
            ' the whole entry; the first matching row is coloured and becomes AutoRunRow.
            For I = 1 To DGReports.Rows.Count
                If RptNames(RptNameSub(I)).Contains(AutoRunKey) Then
                    AutoRunRow = I - 1
                    Me.DGReports.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                    CmdAutoRun.BackColor = AutoColor
                    Exit For
                End If
            Next
        Else
            ' Without a report autorun, AutoRunRow is left at the first row.
            AutoRunRow = 0 ' no autorun selected
        End If

    End Sub

    Private Sub Reports_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        ' Esc and the close box end here too: bring back the main form that Reports_Load hid.
        sCallingForm = "MAIN"
        Main_Form.Show()
    End Sub

    ''' <summary>
    ''' Sets ActiveReports to the number of reports the current view should list and falls back to
    ''' the all-reports view when that number is zero.
    ''' </summary>
    Public Sub CountReports()
        iRptNbr = 0
        If ShowFavourites <> 0 Then
            'calculate how many are favourites
            For I = 0 To TotalReports - 1
                ' Favourites are counted without the API filter, so LoadGrid may list fewer rows
                ' than this count; it only uses the count as an upper bound.
                If Mid(RptNames(I), RptFavPos, 1) = "F" Then iRptNbr = iRptNbr + 1
            Next
        Else
            'show all (or all ARs)
            If APIDriver Then
                ' Same admissibility test LoadGrid applies for AR and ESS company files.
                For I = 0 To TotalReports - 1
                    If CompanyFileType = "AR" And Mid(RptNames(I), RptARPos, 1) = "A" Then iRptNbr = iRptNbr + 1
                    If CompanyFileType = "ESS" And Mid(RptNames(I), RptEssPos, 1) = "E" Then iRptNbr = iRptNbr + 1
                Next
            Else
                iRptNbr = TotalReports
            End If
        End If
        'if no favourites allocated, show all
        If iRptNbr < 1 Then
            ' This also applies in API mode when no report is admissible: ActiveReports becomes
            ' TotalReports, but LoadGrid still filters, so the grid may be empty.
            ShowFavourites = 0
            iRptNbr = TotalReports
            CmdBtn1.Text = "Show"
            CmdBtn2.Text = "Add"
        End If
        ' Callers follow this with LoadGrid(ActiveReports).
        ActiveReports = iRptNbr
    End Sub

    Public Sub MnuExit_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuExit.Click
    End Sub
    Public Sub MnuCompInfo_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuCompInfo.Click
        CompanyInfo.ShowDialog()
    End Sub
    Public Sub MnuMyobFile_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuMyobFile.Click
        DataSource.ShowDialog()
        ' The data source dialog can change ReportCompany, so the label is rebuilt with ampersands
        ' doubled.
        LblUser.Text = Replace(ReportCompany, "&", "&&")
    End Sub
    Public Sub MnuPrefs_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuPrefs.Click
        Preferences.ShowDialog()
    End Sub
    Public Sub MnuPrintSetup_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuPrintSetup.Click
        CdlgPrint.ShowDialog()
    End Sub
    Public Sub MnuReg_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuReg.Click
        ' HelpContextID is set before the dialog opens.
        HelpContextID = 5100
        RegOpts.ShowDialog()
        sX = ReportCompany
        sX = Replace(sX, "&", "&&")
        LblUser.Text = sX
    End Sub
    Public Sub MnuContents_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuContents.Click
        If Len(HelpFileName) = 0 Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", _
                   vbInformation, Me.Text)
        Else
            ' Errors from the HtmlHelp call are not raised; Err is checked right after and its
            ' description is shown.
            On Error Resume Next
            ' With HH_HELP_CONTEXT the last argument is a help context ID.
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, 4100)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, vbOKOnly, Nothing)
            End If
        End If
    End Sub
    Public Sub MnuAbout_Click(eventSender As Object, eventArgs As EventArgs) Handles MnuAbout.Click
        AboutForm.ShowDialog()
    End Sub
    Private Sub Sample_Click(eventSender As Object, eventArgs As EventArgs) Handles Sample.Click
        ' A Short starts at 0, so a SampleID still 0 after AssignSampleID means no sample.
        Dim SampleID As Short
        Dim SampleFile As String
        N = DGReports.CurrentRow.Index + 1
        If N < 1 Then Exit Sub
        ' N is reused to hold the RptNames index of the selected row.
        N = RptNameSub(N)
        ' The shared RptNo is updated to this row's code before the sample ID is assigned, the
        ' same field CmdSelect_Click sets.
        RptNo = RTrim(Strings.Left(RptNames(N), 9))
        HelpIDAllocate.AssignSampleID(SampleID)
        If SampleID = 0 Then
            iMsgR = MsgBox("A sample is not available for this report")
        Else
            Dim s As String = My.Application.Info.DirectoryPath
            ' FixPath is applied to the application directory before the file name is appended.
            SampleFile = FixPath(s) & "LordaRen.CHM"
            'show sample
            HtmlHelp(0, SampleFile, HH_HELP_CONTEXT, SampleID)
        End If
    End Sub
    Public Sub Notes_Click(eventSender As Object, eventArgs As EventArgs) Handles Notes.Click
        Dim NotesFile As String = ""
        N = DGReports.CurrentRow.Index + 1
        If N < 1 Then Exit Sub
        N = RptNameSub(N)
        RptNo = RTrim(Strings.Left(RptNames(N), 9))
        ' Uses the same help ID assignment as CmdSelect_Click; a HelpContextID of 0 afterwards
        ' means no notes.
        HelpIDAllocate.AssignHelpID(HelpContextID)
        If HelpContextID = 0 Then
            iMsgR = MsgBox("Notes are not available for this report")
        Else
            Dim s As String = My.Application.Info.DirectoryPath
            NotesFile = FixPath(s) & "SK2Help.CHM"
            'show Notes
            HtmlHelp(0, NotesFile, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Timer2 refreshes the clock shown in the fourth status panel.
        StatusBar2.Panels(3).Text = Now.ToShortTimeString
    End Sub
    Private Sub CmdAutoRun_Click(sender As Object, e As EventArgs) Handles CmdAutoRun.Click
        ' Only one autorun may be set at a time; one set in Tools blocks setting one here.
        If AutoRunType = "Tools" Then
            sTxt = "You already have AutoRun set up in Tools." & vbCrLf & vbCrLf
            sTxt = sTxt & " If you wish to set up AutoRun in Reports then please remove the Tool Autorun setting."
            N = MsgBox(sTxt, vbOKOnly, "AutoRun Settings")
            Exit Sub
        End If
        If AutoRunKey = "" Then
            'check for new autorun selected
            AutoRunRow = DGReports.CurrentRow.Index 'row of list selected 
            ' The 3-character report number is stored as the key, and LoadGrid searches for it
            ' when it rebuilds the grid.
            AutoRunKey = Mid$(RptNames(RptNameSub(AutoRunRow + 1)), RptNbrPos, 3) 'use report number as a key
            AutoRunType = "Reports" 'key to a report name
            ' After colouring the row, the selection moves to the next row, or to the previous row
            ' when this is the last one; in a one-row grid it stays where it is.
            If AutoRunRow < DGReports.Rows.Count - 1 Then
                'set new autorun color
                Me.DGReports.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                DGReports.CurrentCell = DGReports.Rows(AutoRunRow + 1).Cells(0)
                DGReports.Rows(AutoRunRow + 1).Selected = True
            Else
                Me.DGReports.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                If AutoRunRow > 0 Then
                    DGReports.CurrentCell = DGReports.Rows(AutoRunRow - 1).Cells(0)
                    DGReports.Rows(AutoRunRow - 1).Selected = True
                End If
            End If
            CmdAutoRun.BackColor = AutoColor 'show button selected
        Else
            'reset autorun
            AutoRunKey = ""
            AutoRunType = ""
            ' AutoRunRow is the grid row coloured by LoadGrid or by the branch above, and is reset
            ' to white here.
            Me.DGReports.Rows(AutoRunRow).DefaultCellStyle.BackColor = Color.White
            CmdAutoRun.BackColor = Color.Empty 'button deselected
        End If
    End Sub

    Private Sub Reports_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' check for escape key pressed
        If e.KeyCode = Keys.Escape Then
            EscapeKeyPressed = True ' add escape key setting to value for exitokay set by module reading data
            ExitOkay = False
            ' Closing raises Reports_FormClosed, which shows Main_Form again.
            Me.Close()
        End If
    End Sub
End Class
