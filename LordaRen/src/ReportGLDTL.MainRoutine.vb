Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK.Contracts.Version2

Partial Module ReportGLDTL

    ''' <summary>
    ''' General Ledger (Detail) and the four searches (GLDSC, GLGST, GLJOB, GLCAT). The readers keep
    ''' only the lines each search looks for; this routine asks for the options and dates, reads the
    ''' accounts and the transactions of the range, sorts them by account and date, and prints each
    ''' account's lines and totals and the grand total to a workbook.
    ''' </summary>
    Public Sub GLReportModule(ByRef RptNo As String)
        ' Column letters handed out in order to the optional columns, so the first optional column
        ' is always F.
        Dim sCols As String = "FGHIJKLMNOPQ"
        Dim ColNbr As Short = 0
        Dim RowSub As Short

        ' Nothing from an earlier run may carry into this one.
        TotAcSub = 0 : MaxAcSub = 0 : TotExchSub = 0 : MaxExchSub = 0
        ' ReDim to (0) leaves only the unused slot 0, and the counters are reset to 0, so each
        ' array fills again from index 1.
        ReDim AcUID(0), AcCode(0), AcName(0), AcType(0), AcLevel(0), AcClassType(0), AcParentCode(0), AcDescr(0), AcGSTCode(0), AcOpBal(0)
        ReDim AcActPrior(0), AcActMYOBYr(0), AcSelected(0), AcSortArray(0), AryAcSub(0), AryBgtPd(0), AryBgtYtd(0), AryBgtTot(0), AryExchAcCode(0)
        TotGldTrnSub = 0 : MaxGldTrnSub = 0 : TrnLineSub = 0 : MaxTrnLineSub = 0
        ReDim ArySetID(0), AryAccCode(0), AryJobCode(0), AryCardUID(0), AryDate(0), ArySrce(0), AryRef(0), ArySplit(0), AryMemo(0), AryLineMemo(0)
        ReDim AryCardName(0), AryAmt(0), AryGSTAmt(0), AryGSTCode(0), AryGrossed(0), AryCurrUID(0), TrnSortArray(0), TrnRecID(0), TrnRecUID(0), TrnLine(0)
        AcDrAmt = 0 : AcCrAmt = 0 : AcGSTAmt = 0 : AcTotAmt = 0 : AcBalAmt = 0 : AcBgtBal = 0
        GrDrAmt = 0 : GrCrAmt = 0 : GrGSTAmt = 0 : GrTotAmt = 0 : GrBalAmt = 0 : GrBgtBalV = 0
        TrnAmt = 0 : TrnGSTAmt = 0 : SearchTargetFound = 0 : SplitFound = 0 : NbrAcsPrinted = 0 : AcNamePrinted = 0
        LastAcCode = "" : sLastAcCode = "" : sRptType = "" : sRptSrchDscr = "" : sUserSrchDscr = ""
        ' -1 stands for True, so a heading is due before the first line.
        NeedHdg = -1 : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = -1 : SomethingPrinted = 0 : TotLines = 0
        ' Amounts are formatted to 12 characters wide.
        NbrWdth = 12 : MaxMemoLen = 40 : CustNameLen = 30

        If BodyFont = 0 Then BodyFont = 9
        ' Line counts set elsewhere take priority over the font table below.
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            ' Each extra point of font size takes 3 lines from both orientations, e.g. font 10
            ' gives 63 portrait and 45 landscape lines; a size outside 9 to 12 leaves the earlier
            ' values.
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If

        FilterBSPL.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        ' The filter form's choices are copied before the form is used again below.
        PLSelected = FilterBSPL.PLSelected : BSSelected = FilterBSPL.BSSelected
        GLReportFormat = FilterBSPL.GLReportFormat : ShowDescr = FilterBSPL.ShowDescription
        ShowJobs = FilterBSPL.ShowJobs : ShowBgtCol = FilterBSPL.ShowBudget

        ' The readers compare the upper-cased memos with the search text.
        If RptNo = "GLDSC" Then
            sRptSrchDscr = Trim(InputBox("Enter the description to find", "Find a Description"))
            sUserSrchDscr = UCase(sRptSrchDscr)
            If sUserSrchDscr = "" Then MainWrapup() : Exit Sub
        End If

        ' DatefromKeys picks which of the two date dialogs supplies the range; both give the same
        ' four values.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        ' The day is built as one less than the from-date's day, so a range starting on the 1st
        ' gives day 0, which DateSerial rolls back to the last day of the previous month.
        sDayBeforeFromYMD = Format(DateSerial(Val(Left(sFromYMD, 4)), Val(Mid(sFromYMD, 5, 2)), Val(Mid(sFromYMD, 7, 2)) - 1), "yyyyMMdd")

        ' Accounts in DisplayID order, so BinarySearch finds them by code.
        Dim AcService As New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService(APIConfig, Nothing, APITokens)
        Dim AcPage As PagedCollection(Of GeneralLedger.Account)
        Dim Accounts As New List(Of GeneralLedger.Account)
        Try
            ' The first page asks for DisplayID order, and each later page is fetched through
            ' NextPageLink's query; a failure on any page abandons the report.
            AcPage = AcService.GetRange(APIDataFile, "?$orderby=DisplayID", APICredentials)
            Accounts.AddRange(AcPage.Items)
            Do Until AcPage.NextPageLink Is Nothing
                AcPage = AcService.GetRange(APIDataFile, AcPage.NextPageLink.Query, APICredentials)
                Accounts.AddRange(AcPage.Items)
            Loop
        Catch ex As Exception
            iMsgR = MsgBox("No Accounts found")
            MainWrapup() : Exit Sub
        End Try
        For Each Acct In Accounts
            Ac.UID = Acct.UID.ToString : Ac.Code = Acct.DisplayID : Ac.Name = Acct.Name : Ac.Descr = Acct.Description
            ' ParentCode and sCrtTaxCode are cleared for each account, so a missing parent or tax
            ' code never keeps the previous account's value.
            Ac.Type = If(Acct.IsHeader, "H", "D") : Ac.OpBal = Acct.OpeningBalance : Ac.ParentCode = ""
            If Acct.ParentAccount IsNot Nothing Then Ac.ParentCode = Acct.ParentAccount.DisplayID
            sCrtTaxCode = "" : If Acct.TaxCode IsNot Nothing Then sCrtTaxCode = Acct.TaxCode.Code
            sExchAcCode = ""
            GLD_AddAccount(TotAcSub, MaxAcSub, MaxBgtSub, TotExchSub, MaxExchSub)
        Next
        ' These arrays are laid out for this report, so other reports read their own again.
        AccountsLoadedByID = False

        For AcSub = 1 To TotAcSub
            sCrtLD = Left(AcCode(AcSub), 1)
            AcSelected(AcSub) = 0
            ' Selection depends only on the first character of the code: "4" and above with the
            ' P&L option, below "4" with the balance-sheet option.
            If (PLSelected And sCrtLD >= "4") Or (BSSelected And sCrtLD < "4") Then AcSelected(AcSub) = -1
        Next
        If FilterBSPL.ChooseAccounts Then
            FilterTickBoxes.LstGroup.Items.Clear()
            For AcSub = 1 To TotAcSub
                ' Only selected detail accounts are offered, and each list item carries its AcSub
                ' index.
                If AcSelected(AcSub) And AcType(AcSub) = "D" Then FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AcCode(AcSub) & "  " & AcName(AcSub), AcSub))
            Next
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.CurrentArray = "GLDTL" : FilterTickBoxes.Text = "Account Selection"
            FilterTickBoxes.LblHeading.Text = "Select your Accounts"
            FilterTickBoxes.TotTBSub = TotAcSub : FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
        End If

        ' Tax codes, linked accounts and customers are read only when their flags show they have
        ' not been read yet; customers are needed only for format "C".
        If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
        GetTaxCodes(TotTaxSub, MaxTaxSub)
        If Not LinkedAccountsRead Then ReadLinkedAccounts()
        If GLReportFormat = "C" And Not CustomersHaveBeenReadByID Then ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)

        ' The running balance starts from the opening balance plus the year's activity before the range.
        If RptNo = "GLDTL" Then
            SetDatesForCurrentFile(sStartMYOBYearYMD, sEndMYOBYearYMD)
            ' Only GLDTL needs the prior actuals, because only GLDTL gets a Balance column.
            GLD_GetGLActualsFromMYOB(AcCode, AcActPrior, AcActMYOBYr, TotAcSub, AcMax, sODBCStartDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sStartMYOBYearYMD, sEndMYOBYearYMD, sDayBeforeFromYMD)
        End If
        ' The budget column starts from each account's budget for the months of the range.
        If ShowBgtCol Then
            Dim BgtService As New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountBudgetService(APIConfig, Nothing, APITokens)
            Try
                For Each Bgt In BgtService.GetRange(APIDataFile, "", APICredentials).Items
                    For Each BgtLine In Bgt.Budgets
                        ' A match returns an index above 0; budget lines for accounts not loaded
                        ' are ignored.
                        AcSub = BinarySearch(AcCode, BgtLine.Account.DisplayID, TotAcSub)
                        If AcSub > 0 Then
                            For Each MthBgt In BgtLine.MonthlyBudgets
                                ' Months are compared as yyyyMM text, so a range from the 15th of
                                ' one month takes that whole month's budget.
                                sX = Format(MthBgt.Year, "0000") & Format(MthBgt.Month, "00")
                                If sX >= Left(sFromYMD, 6) And sX <= Left(sToYMD, 6) Then AryBgtTot(AcSub) += MthBgt.Amount
                            Next
                        End If
                    Next
                Next
            Catch ex As Exception
                ' The report carries on; budget totals added before the failure are kept.
                iMsgR = MsgBox("No Account Budgets found")
            End Try
        End If

        ' The item list is read before any posting, as reading it sets the amounts a posting uses.
        GLD_GetItemAccount("", sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
        ' Each reader keeps the lines RptNo asks for and loads them through CommonLineUpdate.
        ' The readers take a transaction's category only when sJobCatFlag is "C". It is set for them
        ' alone: NewTableTrans, read by later reports, skips documents without a category while set.
        If RptNo = "GLCAT" Then sJobCatFlag = "C"
        API_GeneralJournal()
        API_SaleService() : API_SaleItem() : API_SaleProfessional() : API_SaleTimeBilling() : API_SaleMiscellaneous()
        API_PurchaseService() : API_PurchaseItem() : API_PurchaseProfessional() : API_PurchaseMiscellaneous()
        API_SpendMoney() : API_ReceiveMoney() : API_CustomerPayment() : API_SupplierPayment()
        API_TransferMoney() : API_InventoryAdjustment()
        ' Cleared as soon as the readers finish.
        sJobCatFlag = ""
        If EscapeKeyPressed Then Exit Sub
        ' Nothing kept by the readers means no report.
        If TotGldTrnSub = 0 Then
            iMsgR = MsgBox("No entries found in the date range specified ", vbOKOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' Sorted by account, then date, then the order read.
        ReDim TrnSortArray(TotGldTrnSub)
        ' Dates that IsDate cannot parse are put in the key as they are.
        For TrnSub = 1 To TotGldTrnSub
            sX = AryDate(TrnSub)
            If IsDate(sX) Then sX = Format(CDate(sX), "yyyyMMdd")
            ' The key is the code padded to 20, the date padded to 10 and the row number in 6
            ' digits, so after sorting the last 6 characters lead back to the row.
            TrnSortArray(TrnSub) = Left(AryAccCode(TrnSub) & Space(20), 20) & Left(sX & Space(10), 10) & Format(TrnSub, "000000")
        Next
        ' Sorted ascending over entries 1 to TotGldTrnSub.
        QSort(TrnSortArray, 1, TotGldTrnSub, "A")

        ' Date, Src, Ref and Memo come first; the other columns follow as the options ask.
        DateCol = "A" : SrcCol = "B" : RefnCol = "C" : MemoCol = "E"
        LineMemoCol = "" : CustNameCol = "" : JobCol = "" : TotAmtCol = "" : BalanceCol = "" : BudgetCol = "" : GSTAmtCol = "" : CodeCol = ""
        ' Letters are handed out in this order. E.g. format "P" in GLDTL without a description
        ' gives Dr F, Cr G and Balance H.
        If Len(ShowDescr) > 1 Then ColNbr += 1 : LineMemoCol = Mid(sCols, ColNbr, 1)
        If GLReportFormat = "C" Then ColNbr += 1 : CustNameCol = Mid(sCols, ColNbr, 1)
        If GLReportFormat <> "P" Then
            If ShowJobs Then ColNbr += 1 : JobCol = Mid(sCols, ColNbr, 1)
            ColNbr += 1 : TotAmtCol = Mid(sCols, ColNbr, 1)
        End If
        ColNbr += 1 : AmtDrCol = Mid(sCols, ColNbr, 1)
        ColNbr += 1 : AmtCrCol = Mid(sCols, ColNbr, 1)
        If RptNo = "GLDTL" Then ColNbr += 1 : BalanceCol = Mid(sCols, ColNbr, 1)
        If GLReportFormat <> "P" Then
            If ShowBgtCol Then
                ColNbr += 1 : BudgetCol = Mid(sCols, ColNbr, 1)
            ElseIf GLReportFormat = "G" And UserCountry <> "USA" Then
                ' GST takes two columns at once, e.g. ColNbr 4 becomes 6, giving GST in J and Code
                ' in K; budget and GST columns never both appear.
                ColNbr += 2 : GSTAmtCol = Mid(sCols, ColNbr - 1, 1) : CodeCol = Mid(sCols, ColNbr, 1)
            End If
        End If
        ' The last letter handed out marks the right edge of the report.
        sLastCol = Mid(sCols, ColNbr, 1)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then Exit Sub
        PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1
        ' Format "P" prints portrait with the portrait line count; every other format prints
        ' landscape.
        If GLReportFormat = "P" Then
            OpenExcelFile(XLAPP, XLWB, XLWS, "P") : RptLines = PtrtLines
        Else
            OpenExcelFile(XLAPP, XLWB, XLWS, "L") : RptLines = LscpLines
        End If
        XLRow = 1 : ShowPrtDialog = 0

        For TrnSub = 1 To TotGldTrnSub
            ' The row number comes back from the sort key's last six characters.
            RowSub = Val(Right(TrnSortArray(TrnSub), 6))
            AcSub = BinarySearch(AcCode, AryAccCode(RowSub), TotAcSub)
            ' Rows whose account is not loaded or not selected are skipped.
            If AcSub <= 0 Then Continue For
            If Not AcSelected(AcSub) Then Continue For
            ' In Demo mode, output stops after 30 lines unless Clearwater is set.
            If SKRunMode = "Demo" And TotLines > 30 And Not Clearwater Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If
            ' Rows for one account are next to each other after the sort, so a change of code
            ' starts a new account section.
            If AryAccCode(RowSub) <> LastAcCode Then
                ' sCrtLD still holds the closed account's first digit, as PrintAccountTotals needs.
                If LastAcCode <> "" Then PrintAccountTotals()
                sCrtAcCode = AcCode(AcSub) : sCrtLD = Left(sCrtAcCode, 1)
                OpBalV = AcActPrior(AcSub)
                ' Accounts starting with 2, 3, 4 or 8 have their prior activity negated.
                If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then OpBalV = -OpBalV
                ' The opening balance is added only for codes below "4".
                If sCrtLD < "4" Then OpBalV += AcOpBal(AcSub)
                AcBalAmt = OpBalV : OpBgtBalV = AryBgtTot(AcSub) : AcBgtBal = OpBgtBalV
                ' The number is turned into text so that PrepareFigs can format it to NbrWdth.
                FmtStr = RTrim(OpBalV)
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound) : sCrtOpBal = FmtStr
                FmtStr = RTrim(OpBgtBalV)
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound) : sCrtBgtBal = FmtStr
                ' An account heading needs room for at least two more lines, otherwise a new page
                ' is forced.
                If TotLines >= RptLines - 2 Then NewPage = -1 : NeedHdg = 0
                If NeedHdg Or NewPage Then DoNewPage()
                If PrtCancelled Then Exit For
                XLWS.Cells(XLRow, DateCol).Font.Bold = True
                XLWS.Cells(XLRow, DateCol).Value = sCrtAcCode & "  " & AcName(AcSub)
                ' The Balance column exists only in GLDTL, as set when the columns were assigned.
                If RptNo = "GLDTL" Then XLWS.Cells(XLRow, BalanceCol).Value = sCrtOpBal
                If ShowBgtCol Then XLWS.Cells(XLRow, BudgetCol).Value = sCrtBgtBal
                XLRow += 1 : TotLines += 1 : AcNamePrinted = -1
            End If
            ' Every sorted row in a selected account goes through these three calls in this order.
            SaveTransaction(RowSub)
            RetrieveTransaction(RowSub)
            ProcessTransaction()
        Next

        If Not PrtCancelled Then
            If SomethingPrinted Then
                ' The last account's totals are printed first, since no later change of code will
                ' close it.
                PrintAccountTotals()
                ' The grand totals are copied into the Trn fields so that PrintTotalLine prints
                ' them like any other total line.
                TrnDrv = GrDrAmt : TrnCrv = GrCrAmt : TrnGSTV = GrGSTAmt : TrnTotV = GrTotAmt : TrnBalV = GrBalAmt : TrnBgtBalV = GrBgtBalV
                ' sCrtLD is cleared and sRptType is set to "GT" for the grand total line.
                sCrtLD = "" : sRptType = "GT"
                XLWS.Cells(XLRow, DateCol).Value = "Grand Total"
                PrintTotalLine()
            Else
                iMsgR = MsgBox("No output to print for Report ", vbOKOnly, "No data for report")
            End If
        End If
        ' Runs at the end of a normal run and also after a demo cut-off.
        MainWrapup()

    End Sub

End Module
