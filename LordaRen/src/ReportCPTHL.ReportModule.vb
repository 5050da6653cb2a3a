' Builds an Excel report of customer receipts, limited to customers whose payments applied to
' invoices reach a threshold amount. The one routine gets a date range and threshold from dialogs,
' loads jobs, employees and customer cards, then pages through customer payments from the
' AccountRight API and stores one row per payment and invoice pair in parallel AryCP arrays. It
' then totals applied amounts per customer, flags the rows that meet the threshold, builds
' fixed-width sort keys, sorts them with QSort and writes detail lines plus currency, salesperson
' and grand totals to a worksheet. All state is held in module-level variables shared with helpers
' such as AddToCPArrays, PrintSummary and DoNewPage, so the order in which they run matters.
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts

Partial Module ReportCPTHL

    ''' <summary>
    ''' Runs the whole report in a fixed order: reset, dialogs, reference data, payment download,
    ''' threshold selection, sort keys, then Excel output. Most early exits call MainWrapUp first.
    ''' The exits after the job and card reads, after Escape during payment reading, after the
    ''' currency dialog and after the output-file prompt return directly.
    ''' </summary>
    Public Sub CPTHLReportModule(ByRef RptNo)

        'CPTHLReportModule (Receipts by Customer Paid Amt threshold)
        MaxArySub = 0
        ' Each parallel array starts with a single element. Rows are numbered from 1, so index 0
        ' is never filled. IncreaseArrays is called to grow the arrays once TotArySub passes
        ' MaxArySub.
        ReDim AryCPPmtUID(MaxArySub), AryCPPmtAmt(MaxArySub), AryCPPmtDate(MaxArySub), AryCPCustUID(MaxArySub), AryCPCustSub(MaxArySub), AryCPChecked(MaxArySub), AryCPReported(MaxArySub)
        ReDim AryCPSaleUID(MaxArySub), AryCPInvNbr(MaxArySub), AryCPInvDate(MaxArySub)
        ReDim AryCPInvAmtApplied(MaxArySub), AryCPInvBalance(MaxArySub), AryCPInvJobCode(MaxArySub), AryCPInvSPSub(MaxArySub), AryCPInvForeignCode(MaxArySub)
        ReDim AryCPInvForeignPmtAmt(MaxArySub), AryCPInvForeignAmtApplied(MaxArySub), AryCPInvForeignBalance(MaxArySub)
        ReDim SortArray(MaxArySub)
        ' A BodyFont left at zero from an earlier run defaults to 9.
        If BodyFont = 0 Then
            BodyFont = 9
        End If
        BudgetMth = 0 : BudgetYtd = 0
        ' Module-level counters, totals and "last seen" break values keep their values between
        ' runs. They are reset here so that subtotals and headings from a previous report do not
        ' carry over.
        iBlankCPmtPO = 0 : iBlankInvPO = 0 : MaxArySub = 0 : NbrCustEntries = 0 : NbrSalesPersons = 0 : NbrSP = 0
        NbrWdth = 11 : NewpaymentsFound = 0 : NewPage = 0 : NeedHdg = True : PageNbr = 0 : PrnCopies = 0
        PrtCancelled = 0 : PrintGrTots = 0 : ShowPrtDialog = True : SomethingPrinted = 0 : TotLines = 0
        TotArySub = 0 : TotArySub = 0 : TotInvceSub = 0 : WantItemSubTot = 0 : XLastPmtUID = "" : PLRecsRead = 0
        SalesRecsRead = 0 : LastCustomerName = "" : sLastItemCode = "" : sLastSPName = ""
        sLastCurrencyCode = "" : sLastCurrencyText = "" : sTotalType = ""
        CustAppliedTot = 0 : ForeignAppliedTot = 0 : SPAppliedTot = 0 : GrAppliedTot = 0
        CustPaidTot = 0 : ForeignPaidTot = 0 : GrPaidTot = 0 : SPPaidTot = 0
        QtyTot = 0 : GrQtyTot = 0 : SPPaidTot = 0 : SPSales = 0 : SPCost = 0 : SPProfit = 0 : SPQtySold = 0
        GrTotSales = 0 : GrTotCost = 0 : GrTotProfit = 0 : GrTotUnits = 0

        ' DatefromKeys selects which dialog supplies the dates. Both dialogs provide the same four
        ' values, and ExitOkay is checked after each one to detect a cancel.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapUp()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapUp()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
        End If

        ' Derives the other date forms used later. sODBCFromDate goes into the API filter, and
        ' sFromYMD/sToYMD are used for the YYYYMMDD range test when the sort keys are built.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        FilterCPTHL.ShowDialog()

        'CPTHLReportFunction (Receipts by Customer Paid Amt threshold))
        If Not ExitOkay Then
            MainWrapUp()
            Exit Sub
        End If

        ' ThresholdV is read from the filter form before it is disposed on the next line. Setting
        ' NewPayments to True sends the selection stage through the "NEW" marking block.
        NewPayments = True : ThresholdV = FilterCPTHL.PmtThreshold

        FilterCPTHL.Dispose()

        ' An ABN column is added to the output only when the user's country is AU.
        If UserCountry = "AU" Then
            IncludeABN = True
        Else
            IncludeABN = False
        End If

        ' Jobs are read only when job codes are wanted and have not already been loaded in full.
        If Not FullJobsHaveBeenRead And IncludeJobs Then
            ReadJobsByID(LongestJobCode)
            If Not ExitOkay Or EscapeKeyPressed Then
                Exit Sub
            End If
        End If

        'We get a new "full" list of employees to use as salespersons
        TotEmplSub = 0
        ' TotEmplSub is reset so the employee list is rebuilt. EmplName is later indexed by the
        ' salesperson subscript stored for each invoice row.
        Call ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        If TotEmplSub = 0 Then
            sTxt = "No Employees found for Salespersons "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapUp()
            Exit Sub
        End If

        'We always read ALL customer cards    
        If Not MainCardsHaveBeenRead Then
            ReadMainCards(TotMainCrdSub)
            If Not ExitOkay Or EscapeKeyPressed Then
                Exit Sub
            End If
        End If
        ' TotMainCrdSub also holds the count when cards were loaded in an earlier run. The report
        ' stops if there are no customers to match payments against.
        If TotMainCrdSub = 0 Then
            sTxt = "No Customers found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No customers")
            MainWrapUp()
            Exit Sub
        End If
        ' AryCardTotal is indexed by the card subscript returned from BinarySearch. It holds each
        ' customer's total applied amount for the threshold test at the sort stage.
        ReDim AryCardTotal(TotMainCrdSub)

        'MYOB 11 CPTHL custpmt cursor CPTHL
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Customer Payment details ..."
        ReadingDBase.Show()

        ' Payments from every page are collected into one VB Collection before any are processed,
        ' so the progress bar maximum can be set to the full count.
        Dim CustomerPayService = New CustomerPaymentService(APIConfig, Nothing, APITokens)
        Dim PmtCollection As New Collection
        Dim PmtList As PagedCollection(Of CustomerPayment)
        Dim CrtPayment As CustomerPayment = New CustomerPayment

        Try
            ' OData filter with an inclusive lower bound ("ge") and an exclusive upper bound
            ' ("lt"). Dates equal to sAPIToDatePlusOne are left out.
            sX = "?$filter=Date ge datetime" & "'" & sODBCFromDate & "'" & " and Date lt datetime" & "'" & sAPIToDatePlusOne & "'"
            PmtList = CustomerPayService.GetRange(APIDataFile, sX, APICredentials)
            For Each CrtPayment In PmtList.Items
                PmtCollection.Add(CrtPayment)
            Next
            ' The API returns results in pages. The loop keeps following NextPageLink until it is
            ' Nothing, so all payments in the range are gathered.
            Do While PmtList.NextPageLink IsNot Nothing
                PmtList = CustomerPayService.GetRange(APIDataFile, PmtList.NextPageLink.Query, APICredentials)
                For Each CrtPayment In PmtList.Items
                    PmtCollection.Add(CrtPayment)
                Next
            Loop
        Catch ex As Exception
            ' A failure on any page drops every payment read so far and ends the report.
            sX = "No transactions found"
            ReadingDBase.Close()
            sTxt = "Customer Payments could not be read: " & ex.Message
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            Okay = False
            MainWrapUp()
            Exit Sub
        End Try

        For Each CrtPayment In PmtCollection
            ' On the first payment, the "requesting" window is replaced by a progress bar sized to
            ' the number of payments collected.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = PmtCollection.Count
                Progress.Text = "Reading Customer Payments ..." : Progress.Show()
                ProgressShowing = True
            End If

            ' Takes the day, month and year by fixed positions in the date text. For example,
            ' "05/03/2024" gives "20240305", and a two-digit year such as "24" is widened to
            ' "2024".
            sXDatePaid = Left(CrtPayment.Date, 10)
            sXDay = Left(sXDatePaid, 2)
            sXMonth = Mid(sXDatePaid, 4, 2)
            sXYear = Mid(sXDatePaid, 7)
            If Len(sXYear) = 2 Then
                sXYear = "20" & sXYear
            End If
            sXThisDate = sXYear & sXMonth & sXDay

            sTrnDate = Left(CrtPayment.Date, 10)
            sTrnRef = CrtPayment.ReceiptNumber
            sTrnMemo = CrtPayment.Memo
            ' A payment with no customer attached falls back to an empty name here and an empty
            ' UID below, instead of failing.
            Try
                sTrnCardName = CrtPayment.Customer.Name
            Catch
                sTrnCardName = ""
            End Try

            sX = XSourceUID
            sCrtUID = CrtPayment.UID.ToString
            Try
                XCustUID = CrtPayment.Customer.UID.ToString
            Catch ex As Exception
                XCustUID = "" ' CustUID not found
            End Try

            XPmtUID = CrtPayment.UID.ToString

            AmtPdV = CrtPayment.AmountReceived
            ' An exchange rate of zero is treated as 1.
            If XExchRate = 0 Then XExchRate = 1
            TrnTotal = CrtPayment.AmountReceived
            ' Both amounts come from the same received total and are rounded the same way, so
            ' XGSTAmt is 0 for every payment.
            TrnInclAmt = TrnTotal : TrnExclAmt = TrnTotal : Roundup(TrnInclAmt, 2) : Roundup(TrnExclAmt, 2)
            XGSTAmt = TrnInclAmt - TrnExclAmt

            Try
                ' When no foreign amount can be read, it falls back to 0 rather than stopping the
                ' payment.
                ForeignAmt = CrtPayment.AmountReceivedForeign
            Catch ex As Exception
                ForeignAmt = 0
            End Try

            ' One pass is made per invoice the payment was applied to. A payment with no invoice
            ' lines adds no rows, although it still counts toward the progress bar.
            For LineNbr = 0 To CrtPayment.Invoices.Count - 1

                XSaleUID = CrtPayment.Invoices(LineNbr).UID.ToString
                XAmtApplied = CrtPayment.Invoices(LineNbr).AmountApplied
                Try
                    ForeignAmtApplied = CrtPayment.Invoices(LineNbr).AmountAppliedForeign
                Catch ex As Exception
                    ForeignAmtApplied = 0
                End Try

                ' sCrtStatus is tested right after ReadSaleInvoice, so the closed-sale check
                ' depends on that call having set it for this sale.
                ReadSaleInvoice(XSaleUID)

                ' When ClosedSalesOnlyCP is set, invoice lines on sales whose status is not "C"
                ' are skipped.
                If sCrtStatus <> "C" And ClosedSalesOnlyCP Then
                    '           ClosedSalesOnlyCP = 1 means Only Closed Sales are to be included
                    Continue For
                End If

                ' Searches the rows stored so far for the same payment and sale pair. If the pair
                ' repeats, AddToCPArrays is given the existing index instead of a new row.
                CPSub = 0
                For I = 1 To TotArySub
                    If AryCPPmtUID(I) = XPmtUID And AryCPSaleUID(I) = XSaleUID Then
                        CPSub = I : Exit For
                    End If
                Next

                If CPSub = 0 Then

                    TotArySub = TotArySub + 1

                    If TotArySub > MaxArySub Then
                        IncreaseArrays(MaxArySub)
                    End If
                    CPSub = TotArySub

                End If

                ' AddToCPArrays receives only the row index. It depends on the X... and Foreign...
                ' values set earlier in this loop for the current payment and invoice.
                Call AddToCPArrays(CPSub)

            Next

            RecCount = RecCount + 1
            ' DoEvents lets the form notice an Escape key press. Escape stops reading after the
            ' current payment, and the report then ends at the check below.
            Progress.PBar.Value = RecCount : Application.DoEvents() : If EscapeKeyPressed Then Exit For

        Next

        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        If EscapeKeyPressed Then Exit Sub

        ' Reaching this point with no rows means no payments fell in the range, or closed-only
        ' filtering removed every invoice line.
        If TotArySub = 0 Then
            sTxt = "No Customer Payments found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No customers")
            MainWrapUp()
            Exit Sub
        End If

        'MYOB 11 we now do not check threshold until we have added all amounts applied to invoices
        'Othewise we could get a threshold < than we expected when some allocated amounts have been applied to invoices

        If NewPayments Then
            'only report amt applied to cust/ if >= threshold
            'instead of reporting all for Cust/ if >= ThresholdV
            ReportPmts = 0
            ' For each row, sums AmountApplied over all rows of the same customer and marks that
            ' customer's rows "NEW" when the sum reaches ThresholdV. For example, with a threshold
            ' of 1000, rows of 600 and 500 give 1100, so both are marked. A customer with only 600
            ' is marked checked but not "NEW", so the sort stage drops it. Rows already marked
            ' "OLD" are not marked again but still count in the sum. Rows whose customer is not in
            ' the card list are never marked.
            For ArySub = 1 To TotArySub
                XCustUID = AryCPCustUID(ArySub)
                CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
                If CustSub > 0 Then
                    sX = MainCrdName(CustSub)
                    AryCPCustSub(ArySub) = CustSub
                    TotV = 0
                    If AryCPReported(ArySub) = "OLD" Then Continue For 'process only new payments since last report
                    For J = 1 To TotArySub
                        If AryCPCustUID(J) = XCustUID Then
                            TotV = TotV + AryCPInvAmtApplied(J)
                        End If
                    Next
                    If TotV >= ThresholdV Then
                        For J = 1 To TotArySub
                            If AryCPCustUID(J) = XCustUID Then
                                AryCPReported(J) = "NEW"
                                AryCPChecked(J) = True
                                ReportPmts = ReportPmts + 1
                            End If
                        Next
                    Else
                        For J = 1 To TotArySub
                            If AryCPCustUID(J) = XCustUID Then
                                AryCPChecked(J) = True
                            End If
                        Next
                    End If
                    ' The customer total is recomputed for each of that customer's rows, giving
                    ' the same value each time. ReportPmts only decides between continuing and the
                    ' "nothing over threshold" message.
                    AryCardTotal(CustSub) = TotV
                    NewpaymentsFound = NewpaymentsFound + 1
                End If
            Next
            If ReportPmts = 0 Then
                sTxt = "No Customer Payments found over the threshold (" & ThresholdV & ") for this report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No customers")
                MainWrapUp()
                Exit Sub
            End If
        End If
        ' This block mirrors the one above for rows already marked "OLD": it checks totals against
        ' the threshold but does not mark any rows "NEW".
        If Not NewPayments Then
            'instead of reporting all for Cust/ if >= ThresholdV
            For ArySub = 1 To TotArySub
                XCustUID = AryCPCustUID(ArySub)
                CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
                AryCPCustSub(ArySub) = CustSub
                TotV = 0
                If AryCPReported(ArySub) <> "OLD" Then Continue For 'Only report payments already reported previously
                For J = 1 To TotArySub
                    If AryCPCustUID(J) = XCustUID Then
                        TotV = TotV + AryCPInvAmtApplied(J)
                    End If
                Next
                If TotV >= ThresholdV Then
                    For J = 1 To TotArySub
                        If AryCPCustUID(J) = XCustUID Then
                            AryCPChecked(J) = True
                            ReportPmts = ReportPmts + 1
                        End If
                    Next
                Else
                    For J = 1 To TotArySub
                        If AryCPCustUID(J) = XCustUID Then
                            AryCPChecked(J) = True
                        End If
                    Next
                End If
                AryCardTotal(CustSub) = TotV
            Next
        End If

        ' The currency dialog appears only when foreign sales exist and conversion is off.
        ' Otherwise ConvertToLocal is forced True, which sends every later amount choice to the
        ' local figures.
        SelectedCurrCode = ""
        If ForeignSalesFound And Not ConvertToLocal Then
            FilterCurrency.ShowDialog()
            If Not ExitOkay Then
                Exit Sub
            End If
        Else
            ConvertToLocal = True
        End If

        ' SortArray is sized for every row, but only rows passing the filters below are counted in
        ' SortSub.
        ReDim SortArray(TotArySub)
        SortSub = 0
        For ArySub = 1 To TotArySub

            ' A row is kept only if it has the wanted "NEW"/"OLD" mark and its customer total
            ' still meets the threshold.
            If NewPayments And AryCPReported(ArySub) <> "NEW" Then Continue For
            If Not NewPayments And AryCPReported(ArySub) <> "OLD" Then Continue For
            CustSub = AryCPCustSub(ArySub)
            If AryCardTotal(CustSub) < ThresholdV Then Continue For
            sX = AryCPPmtDate(ArySub)
            ' The stored payment date is rearranged according to the Windows date order. Prefixing
            ' "20" gives the 8-character YYYYMMDD form, so the string comparison against
            ' sFromYMD/sToYMD also orders the dates correctly.
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sX)
            Else
                FlipDateUS(sX)
            End If
            sXThisDate = "20" & sX '20 made into a 4 digit year
            If sXThisDate < sFromYMD Or sXThisDate > sToYMD Then Continue For

            sCrtForeignCode = AryCPInvForeignCode(ArySub)
            ' With conversion off, "ALL" keeps every row, an empty selection keeps only local
            ' rows, and any other selection needs an exact code match. When converting, the code
            ' becomes spaces so all currencies sort together.
            If ForeignSalesFound Then
                If ConvertToLocal = False Then
                    Okay = False
                    If SelectedCurrCode = "ALL" Then
                        Okay = True
                    ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                        Okay = True
                    ElseIf sCrtForeignCode = SelectedCurrCode Then
                        Okay = True
                    End If
                End If
                If Not Okay Then Continue For
                If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                If ConvertToLocal Then sCrtForeignCode = Space(5)
            Else
                sCrtForeignCode = Space(5)
            End If

            XCustUID = AryCPCustUID(ArySub)
            CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
            ' Rows whose customer UID is not in the card list are dropped here.
            If CustSub < 1 Then Continue For
            sXCN = Left(MainCrdName(CustSub), FullCustNameLen)
            sXInvNo = AryCPInvNbr(ArySub)
            ' The row index is stored in the last five columns of every key layout, so after
            ' sorting each key leads back to its array row.
            sXSub = ArySub

            SPSub = AryCPInvSPSub(ArySub)
            If SPSub > 0 Then
                sCrtSPersonName = EmplName(AryCPInvSPSub(ArySub))
            Else
                sCrtSPersonName = "Unallocated"
            End If

            SortSub = SortSub + 1 : SortArray(SortSub) = Space(SortLen)
            If SortbyCustomer Then
                'sortseq was applied & spaces included between fields to make it more readable
                SortLen = 5 + FullCustNameLen + 8 + 8 + 5 + 20 : SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                Mid(SortArray(SortSub), 6, FullCustNameLen) = sXCN
                Mid(SortArray(SortSub), 5 + FullCustNameLen + 1, 8) = sXThisDate
                Mid(SortArray(SortSub), 5 + FullCustNameLen + 8 + 1, 8) = sXInvNo
                Mid(SortArray(SortSub), 5 + FullCustNameLen + 8 + 8 + 1, 20) = Space(20)
                Mid(SortArray(SortSub), 5 + FullCustNameLen + 8 + 8 + 20 + 1, 5) = sXSub
            ElseIf SortbyDate Then
                ' Date-order key. With FullCustNameLen = 30, SortLen is 76: currency in columns
                ' 1-5, date 6-13, name 14-43, invoice number 44-51, blanks 52-71, row index 72-76.
                SortLen = 21 + FullCustNameLen + 5 + 20 : SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                Mid(SortArray(SortSub), 6, 8) = sXThisDate
                Mid(SortArray(SortSub), 14, FullCustNameLen) = sXCN
                Mid(SortArray(SortSub), 13 + FullCustNameLen + 1, 8) = sXInvNo
                Mid(SortArray(SortSub), 13 + FullCustNameLen + 8 + 1, 20) = Space(20)
                Mid(SortArray(SortSub), 13 + FullCustNameLen + 8 + 20 + 1, 5) = sXSub
            ElseIf SortBySalesPerson Then
                ' Salesperson-order key. With FullCustNameLen = 30, SortLen is 76: currency in
                ' columns 1-5, salesperson 6-25, name 26-55, date 56-63, invoice number 64-71, row
                ' index 72-76.
                SortLen = 5 + FullCustNameLen + 8 + 8 + 5 + 20 : SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                Mid(SortArray(SortSub), 6, 20) = Left(sCrtSPersonName, 20)
                Mid(SortArray(SortSub), 26, FullCustNameLen) = sXCN
                Mid(SortArray(SortSub), 25 + FullCustNameLen + 1, 8) = sXThisDate
                Mid(SortArray(SortSub), 25 + FullCustNameLen + 8 + 1, 8) = sXInvNo
                Mid(SortArray(SortSub), 25 + FullCustNameLen + 8 + 8 + 1, 5) = sXSub
            End If

        Next

        TotSortSub = SortSub

        If SortSub = 0 Then
            sTxt = "No Customer Payments found in the date range specified"
            iMsgR = MsgBox(sTxt, vbOKOnly, "No customers")
            MainWrapUp()
            Exit Sub
        End If
        ' The currency code leads every key, so each currency's rows stay together in the sorted
        ' output for the currency breaks below.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' BodyFont is set to 9 here. Unless PTLines supplies page lengths, the 66 portrait and 48
        ' landscape line counts therefore apply.
        RptCustNameLen = 20 : BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
            If BodyFont = 10 Then
                PtrtLines = 63 : LscpLines = 45
            End If
            If BodyFont = 11 Then
                PtrtLines = 60 : LscpLines = 42
            End If
            If BodyFont = 12 Then
                PtrtLines = 57 : LscpLines = 39
            End If
        End If
        RptLines = LscpLines
        PrnOrient = 2

        'sRightCol tests necessary to reprint headings on a new page
        sX = "ABCDEFGHIJKLMNOP"

        NextCol = 1 : NameCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        If IncludeAddress Then AddressCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        If IncludeABN Then ABNCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        PmtDateCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        PmtAmtCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        InvDateCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        InvNoCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        AppliedCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1 : sRightCol = AppliedCol
        If IncludeJobs Then
            JobCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1 : sRightCol = JobCol
        End If

        OutputFileType = "EXCEL"
        ' Output goes only to an Excel file. Cancelling the file prompt switches the flags back to
        ' printer output and ends the routine.
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = False : PrintToFile = True : ExcelFile = True
        Else
            OutputFileType = ""
            PrintToPrinter = True : PrintToFile = False
            Exit Sub
        End If

        If IncludeAddress Then
            ' Landscape ("L") is used when the address column is included, and portrait ("P")
            ' otherwise.
            sX = "L"
        Else
            sX = "P"
        End If

        OpenExcelFile(XLAPP, XLWB, XLWS, sX)
        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = False

        For ArySub = 1 To TotSortSub

            If NeedHdg Or NewPage Then
                Call DoNewPage(TotLines, XLWS)
            End If

            If PrtCancelled Then Exit For

            ' In Demo run mode, unless Lorlaro is set, output stops after about 30 lines with the
            ' sCeasePrinting message. Because ExcelFile is already True, that message goes into
            ' the sheet.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                If ExcelFile Then
                    XLRow = XLRow + 1 : XLWS.Cells.Item(XLRow, "A").Value = sCeasePrinting
                Else
                    PrintLine(9, Space(6)) : PrintLine(9, sX)
                End If
                PrtCancelled = True
                Exit For
            End If

            ' Recovers the array row from the last five characters of the sorted key. Val ignores
            ' the trailing spaces left after a short index.
            CPSub = Val(Right(SortArray(ArySub), 5))
            XCustUID = AryCPCustUID(CPSub)
            CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)

            ' CustomerName is only used to detect customer breaks. The sheet always shows the full
            ' card name in column A.
            If SortbyName Then
                CustomerName = MainCrdName(CustSub)
            Else
                CustomerName = Left(MainCrdName(CustSub), RptCustNameLen)
            End If

            CrtSPSub = AryCPInvSPSub(CPSub)
            If CrtSPSub > 0 Then
                sCrtSPersonName = EmplName(CrtSPSub)
            Else
                sCrtSPersonName = "Unallocated"
            End If

            ' The previous salesperson's subtotal is written before any currency heading, so a
            ' currency change also closes the current salesperson's block.
            If SortBySalesPerson Then
                If sCrtSPersonName <> sLastSPName Then
                    If sLastSPName <> "" Then
                        AppliedV = SPAppliedTot : PaidV = SPPaidTot : sTotalName = ""
                        PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
                    End If
                End If
            End If

            ' When the currency changes, the previous currency's total is written, then a bold
            ' blue currency heading. The customer and salesperson "last" values are cleared so
            ' their headings start again in the new currency.
            If ForeignSalesFound And Not ConvertToLocal Then
                If AryCPInvForeignCode(CPSub) = "" Then
                    sCrtForeignCode = "LOCAL"
                    sCurrencyText = "Local Currency"
                Else
                    sCrtForeignCode = AryCPInvForeignCode(CPSub)
                    ' Looks up the currency name. If the code is not in the currency table,
                    ' sCurrencyText keeps its previous value.
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J) : Exit For
                        End If
                    Next
                End If
                If sCrtForeignCode <> sLastCurrencyCode Then
                    If sLastCurrencyCode <> "" Then
                        AppliedV = ForeignAppliedTot : PaidV = ForeignPaidTot
                        sTotalName = "Total " & sLastCurrencyText : sTotalType = ""
                        PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                    XLWS.Cells.Item(XLRow, "A").Value = sCurrencyText : XLRow = XLRow + 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    ForeignAppliedTot = 0 : ForeignPaidTot = 0 : LastCustomerName = "" : sLastSPName = ""
                End If
                sLastCurrencyCode = sCrtForeignCode : sLastCurrencyText = sCurrencyText
            End If
            If SortBySalesPerson Then
                If sCrtSPersonName <> sLastSPName Then
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLWS.Cells.Item(XLRow, "A").Value = sCrtSPersonName : XLRow = XLRow + 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    SPAppliedTot = 0 : SPPaidTot = 0
                    NbrSalesPersons = NbrSalesPersons + 1
                End If
            End If

            ' PrintCustHeading receives the running customer totals and entry count by reference
            ' when the customer changes.
            If SortbyCustomer Then
                If CustomerName <> LastCustomerName Then
                    PrintCustHeading(CustAppliedTot, CustPaidTot,
                            CustTotSales, CustTotCost, CustTotProfit, CustTotUnits, NbrCustEntries, TotLines, NoCostCols, XLWS)
                    LastInvNbr = ""
                End If
            End If

            ' This block and the one below have opposite conditions, so exactly one runs. Local
            ' rows and converted reports use local amounts, and foreign rows with conversion off
            ' use the foreign amounts.
            If AryCPInvForeignCode(CPSub) = "" Or ConvertToLocal Then

                PaidV = AryCPPmtAmt(CPSub)
                FmtStr = PaidV
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtPaid = FmtStr
                XPmtUID = AryCPPmtUID(CPSub)
                ' For consecutive rows of the same payment, the paid amount is shown only on the
                ' first. The applied amount is shown on every row.
                If XPmtUID = XLastPmtUID Then sCrtPaid = "" ' Only print pmt amt once
                XLastPmtUID = XPmtUID
                AppliedV = AryCPInvAmtApplied(CPSub)
                FmtStr = AppliedV
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtApplied = FmtStr

            End If

            If AryCPInvForeignCode(CPSub) <> "" And Not ConvertToLocal Then

                PaidV = AryCPInvForeignPmtAmt(CPSub)
                FmtStr = PaidV
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtPaid = FmtStr
                XPmtUID = AryCPPmtUID(CPSub)
                If XPmtUID = XLastPmtUID Then sCrtPaid = "" ' Only print pmt amt once
                XLastPmtUID = XPmtUID
                AppliedV = AryCPInvForeignAmtApplied(CPSub)
                FmtStr = AppliedV
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtApplied = FmtStr

            End If

            XLWS.Cells(XLRow, "A").Value = MainCrdName(CustSub)
            If IncludeAddress Then XLWS.Cells(XLRow, AddressCol).Value = MainCrdStreet(CustSub)
            If IncludeABN Then XLWS.Cells(XLRow, ABNCol).Value = MainCrdABN(CustSub)
            ' The stored date text is converted with DateValue, so Excel receives a real date
            ' rather than text.
            XLWS.Cells(XLRow, PmtDateCol).Value = DateValue(AryCPPmtDate(CPSub))
            XLWS.Cells(XLRow, PmtAmtCol).Value = sCrtPaid
            XLWS.Cells(XLRow, InvDateCol).Value = DateValue(AryCPInvDate(CPSub))
            XLWS.Cells(XLRow, InvNoCol).Value = AryCPInvNbr(CPSub)
            XLWS.Cells(XLRow, AppliedCol).Value = sCrtApplied
            If IncludeJobs Then
                ' A leading apostrophe makes Excel keep the job code as text.
                XLWS.Cells(XLRow, JobCol).Value = "'" & AryCPInvJobCode(CPSub)
            End If
            XLRow = XLRow + 1

            ' Paid is added only when it was shown, so a payment is counted once across its
            ' invoices. For example, a payment of 900 applied 300 to each of three invoices adds
            ' 900 paid and 900 applied.
            If sCrtPaid <> "" Then CustPaidTot = CustPaidTot + PaidV
            CustAppliedTot = CustAppliedTot + AppliedV
            NbrCustEntries = NbrCustEntries + 1
            If sCrtPaid <> "" Then SPPaidTot = SPPaidTot + PaidV
            SPAppliedTot = SPAppliedTot + AppliedV
            If sCrtPaid <> "" Then ForeignPaidTot = ForeignPaidTot + PaidV
            ForeignAppliedTot = ForeignAppliedTot + AppliedV
            If sCrtPaid <> "" Then GrPaidTot = GrPaidTot + PaidV
            GrAppliedTot = GrAppliedTot + AppliedV

            SomethingPrinted = True : TotLines = TotLines + 1

            LastCustomerName = CustomerName
            sLastSPName = sCrtSPersonName

        Next

        '     Staggard for odbc
        'closing that part of report for current customer - & for last customer if necessary
        If Not PrtCancelled Then
            ' The last open salesperson and currency groups have no later break to close them, so
            ' their totals are written here after the loop.
            If SomethingPrinted Then
                If SortbyCustomer Then
                    'PrintCustTotal (not required for dollars CR/REF)
                End If
                If SortBySalesPerson Then
                    If sLastSPName <> "" Then
                        AppliedV = SPAppliedTot : PaidV = SPPaidTot : sTotalName = ""
                        PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
                    End If
                End If
                If sLastCurrencyCode <> "" Then
                    AppliedV = ForeignAppliedTot : PaidV = ForeignPaidTot
                    sTotalName = "Total " & sLastCurrencyText : sTotalType = ""
                    PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
                End If

                ' The grand total is left out when there is only one salesperson, whose subtotal
                ' already covers every row. It is printed only when all amounts are in local
                ' currency.
                If SortBySalesPerson And NbrSalesPersons = 1 Then

                Else
                    If ConvertToLocal Then
                        AppliedV = GrAppliedTot : PaidV = GrPaidTot
                        sTotalName = "" : sTotalType = "GT"
                        PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
                    End If

                End If
                ' A note is added to the sheet when the report was limited to closed sales.
                If ClosedSalesOnlyCP Then
                    sX = "Note: Payments on closed sales only are included"
                    XLWS.Cells(XLRow, "A").Value = sX : XLRow = XLRow + 1
                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If

        ' The normal end of the report also goes through MainWrapUp, like most early exits.
        Call MainWrapUp()

    End Sub

End Module
