''' <summary>
''' Builds an aged-payables report of open purchase bills as at a chosen date and writes it to an
''' Excel worksheet, either as one line per supplier and currency (summary) or as one line per bill
''' (detail). PayablesReport does the work in order: it asks for the date, reads bills in pages of
''' 100 from the AccountRight bill service and keeps the open or overdue ones in parallel
''' module-level arrays indexed by a row number. It then asks the user to pick suppliers and a
''' currency, builds fixed-width sort keys, sorts them and prints row by row. FindTheAgeColumn puts
''' a date into one of four month buckets, PrintSupplSummary writes supplier and grand totals, and
''' DoNewPage writes headings and page setup. The helpers take their inputs from module fields such
''' as sCrtPaymentDue, sXDate, sBalDueDate, the column letters and the total accumulators, so those
''' fields must be set before each call.
''' </summary>
Module ReportPAYABLES
    ''' <summary>
    ''' Per supplier index, set when at least one of that supplier's bills passes the open or
    ''' overdue test during the read. Together with a nonzero ArySupplTotal, it decides whether the
    ''' supplier appears in the supplier tick list.
    ''' </summary>
    Dim ArySupplOverdue() As Boolean
    ''' <summary>
    ''' Per supplier index, the running sum of the days-overdue figures of the supplier's printed
    ''' rows. It is divided by ArySupplNbrInv to give the average shown on the detail supplier total
    ''' line.
    ''' </summary>
    Dim ArySupplDays() As Integer
    Dim ArySupplNbrInv() As Short
    ''' <summary>
    ''' In a summary run these four age arrays are indexed by report row (ArySub), not by supplier,
    ''' and they are grown together with the row arrays. Each one holds the balance that falls in
    ''' one AgeColDate bucket.
    ''' </summary>
    Dim ArySupplAge1() As Decimal
    Dim ArySupplAge2() As Decimal
    Dim ArySupplAge3() As Decimal
    Dim ArySupplAge4() As Decimal
    ''' <summary>
    ''' Per supplier index, the sum of the local balances of the kept bills. It hides suppliers with
    ''' nothing owing from the tick list and is the figure used for the balance sort key.
    ''' </summary>
    Dim ArySupplTotal() As Decimal
    Dim ArySupplTotalForeign() As Decimal
    ''' <summary>
    ''' Row arrays from here to AryBalanceForeign are parallel: entry i of each one describes the
    ''' same report row. ArySupplSub(i) links that row back to the supplier arrays filled by
    ''' ReadSuppliersByID.
    ''' </summary>
    Dim ArySupplSub() As Short
    Dim AryDate() As String
    Dim AryInvNo() As String
    Dim AryTotal() As Decimal
    Dim AryPaymentDue() As String
    Dim AryBalDueDate() As String
    ''' <summary>
    ''' Days from the due date to the report date. A positive value means the bill is overdue; a
    ''' negative value means it is not yet due.
    ''' </summary>
    Dim AryDueDays() As Short
    Dim AryPaid() As Short
    ''' <summary>
    ''' Flipped, year-first boundary dates, using elements 1 to 4: the report date, then the last
    ''' day of each of the three months before it.
    ''' </summary>
    Dim AgeColDate(4) As String
    Dim AryBalance() As Decimal
    Dim AryPurchaseForeignCode() As String
    Dim AryTotalForeign() As Decimal
    Dim AryBalanceForeign() As Decimal
    Dim Age1tot As Decimal
    Dim Age2tot As Decimal
    Dim Age3tot As Decimal
    Dim Age4tot As Decimal
    ''' <summary>
    ''' Grand totals per age bucket, printed and cleared by the GTOT call of PrintSupplSummary.
    ''' </summary>
    Dim SubTotAge1 As Decimal
    Dim SubTotAge2 As Decimal
    Dim SubTotAge3 As Decimal
    Dim SubTotAge4 As Decimal
    ''' <summary>
    ''' Per-supplier totals per age bucket for the detail report, printed and cleared by each SUPPL
    ''' call of PrintSupplSummary.
    ''' </summary>
    Dim SupplTotAge1 As Decimal
    Dim SupplTotAge2 As Decimal
    Dim SupplTotAge3 As Decimal
    Dim SupplTotAge4 As Decimal
    Dim SPTotAge1 As Decimal
    Dim SPTotAge2 As Decimal
    Dim SPTotAge3 As Decimal
    Dim SPTotAge4 As Decimal
    Dim OnlyOneLine As Short
    Dim PrintSupplAddr As Short
    Dim AddrSub As Short
    Dim AvgeDays As Double
    Dim CustBalance As Decimal
    Dim DaysTot As Double
    Dim DueDateV As Short
    Dim DueDaysV As Short
    Dim IncludeAddress As Short
    Dim LastInvSub As Short
    ''' <summary>
    ''' Supplier index of the group being printed. PrintSupplSummary reads it to find that
    ''' supplier's average days overdue.
    ''' </summary>
    Dim LastSupplSub As Short
    Dim Line1Printed As Short
    Dim Line2Printed As Short
    Dim Line3Printed As Short
    Dim Line4Printed As Short
    Dim Line5Printed As Short
    Dim NbrCurrencyItems As Short
    Dim NbrCustItems As Short
    Dim NbrDays As Short
    Dim NbrTotCust As Short
    Dim sDueDays As String
    Dim sDueDate As String
    Dim SupplBalance As Decimal
    Dim TotBal As Decimal
    Dim TotBalance As Decimal
    Dim sBalDueDate As String
    Dim sCrtInvAmt As String
    Dim sCrtBalance As String
    Dim sCrtCurrency As String
    Dim sCrtCurrencyName As String
    Dim sLastCurrency As String
    Dim sXAddr As String
    Dim sXBal As String
    Dim sXDue As String
    Dim XSupplSub As Short
    Dim XPaid As Decimal
    Dim XSaleTot As Decimal
    Dim XSaleTotForeign As Decimal
    Dim XTotal As Decimal
    Dim XTotalForeign As Decimal
    ''' <summary>
    ''' Worksheet column letters, assigned after sorting from the summary or detail layout and
    ''' shared by all the printing code.
    ''' </summary>
    Dim NameCol As String
    Dim BalCol As String
    Dim Age1Col As String
    Dim Age2Col As String
    Dim Age3Col As String
    Dim Age4Col As String
    Dim DueDateCol As String
    Dim DaysOverCol As String
    '
    Sub PayablesReport(ByRef RptNo As String)
        ' Row arrays start with a single element (index 0, never used for a row) and grow 500 at a
        ' time as bills are kept.
        MaxInvSub = 0
        ReDim ArySupplSub(MaxInvSub)
        ReDim AryDate(MaxInvSub)
        ReDim AryInvNo(MaxInvSub)
        ReDim AryTotal(MaxInvSub)
        ReDim AryPaymentDue(MaxInvSub)
        ReDim AryBalDueDate(MaxInvSub)
        ReDim AryDueDays(MaxInvSub)
        ReDim AryPaid(MaxInvSub)
        ReDim AryBalance(MaxInvSub)
        ReDim AryPurchaseForeignCode(MaxInvSub)
        ReDim AryTotalForeign(MaxInvSub)
        ReDim AryBalanceForeign(MaxInvSub)
        '
        ConvertToLocal = 0
        CurrencyPrinted = 0
        LongestCustName = 0
        NeedHdg = True
        NewPage = 0
        NbrItems = 0
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotCardSub = 0
        TotBal = 0
        TotInvSub = 0
        TotLines = 0
        TotTBItems = 0
        sLastSupplName = ""
        LastSupplSub = 0
        CustBalance = 0
        TotBalance = 0
        SupplTotAge1 = 0
        SupplTotAge2 = 0
        SupplTotAge3 = 0
        SupplTotAge4 = 0
        SPTotAge1 = 0
        SPTotAge2 = 0
        SPTotAge3 = 0
        SPTotAge4 = 0
        SubTotAge1 = 0
        SubTotAge2 = 0
        SubTotAge3 = 0
        SubTotAge4 = 0
        '
        UseOnlyToDate = True
        DateRange.OnlyToNeeded = True
        DateRangeLabelText = "Payables as at:"
        DateRange.ShowDialog()
        ' A cancelled date dialog ends the report through MainWrapup.
        If ExitOkay = False Then MainWrapup() : Exit Sub

        sFromDate = DateRange.FromDateX
        sToDate = DateRange.ToDateX
        sStartFY = DateRange.StartFinancialYear
        sEndFY = DateRange.EndFinancialYear
        DateRange.Dispose()
        '
        If EscapeKeyPressed Then Exit Sub
        '
        sX = sToDate
        ' The year is at positions 7 to 10 of sToDate. Reducing it by 5 and keeping the first 6
        ' characters moves the query start five years before the report date, with the same day
        ' and month. 29 February becomes the 28th.
        sYY = Mid(sX, 7, 4)
        YY = Val(sYY)
        YY = YY - 5
        sYY = CStr(YY)
        sFromDate = Left(sToDate, 6) + sYY
        If Left(sFromDate, 2) = "29" And Mid(sFromDate, 4, 2) = "02" Then sFromDate = "28" & Mid(sFromDate, 3)
        '
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        ' Bucket boundaries: element 1 is the report date, and each later element is the last day
        ' of the month before the previous one. Example: with a flipped report date of 240315,
        ' element 2 is 2402 followed by MthDays(2), element 3 is 240131 and element 4 is 231231,
        ' because month 0 wraps to 12 and the year drops by one.
        AgeColDate(1) = sFlippedToDate
        sTxt = sFlippedToDate
        For I = 2 To 4
            ' The flipped string is read as a two-digit year followed by a two-digit month. The
            ' day is replaced by the month length from MthDays.
            YY = Val(Mid(sTxt, 1, 2))
            MM = Val(Mid(sTxt, 3, 2))
            MM = MM - 1
            If MM = 0 Then
                MM = 12
                YY = YY - 1
            End If
            sMM = CStr(MM)
            If Len(sMM) = 1 Then sMM = "0" + sMM
            DD = MthDays(MM)
            sX = CStr(YY) + sMM + CStr(DD)
            AgeColDate(I) = sX
            sTxt = sX
        Next
        '
        FilterPCHPAY.ShowDialog()
        If ExitOkay = False Then Exit Sub
        '
        SortBySupplier = False
        SortByInvoice = SortByInvoice
        SortByBalance = SortByBalance
        ' A balance sort or a name sort also sets SortBySupplier.
        If SortByBalance = True Then SortBySupplier = True
        If SortbyName = True Then SortBySupplier = True
        ' The address column is off, and the detail layout always adds the due-date and
        ' days-overdue columns.
        IncludeAddress = 0
        IncludeDueDate = True
        '
        If SuppliersHaveBeenReadByID = False Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Then Exit Sub
        End If
        ' With no suppliers there is nothing to age, so the report stops here with a message and
        ' without calling MainWrapup.
        If TotSupplSub = 0 Then
            sTxt = "No Suppliers found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Suppliers for report")
            Exit Sub
        End If
        '
        ReDim ArySupplOverdue(TotSupplSub)
        ReDim ArySupplDays(TotSupplSub)
        ReDim ArySupplNbrInv(TotSupplSub)
        ReDim ArySupplAge1(TotSupplSub)
        ReDim ArySupplAge2(TotSupplSub)
        ReDim ArySupplAge3(TotSupplSub)
        ReDim ArySupplAge4(TotSupplSub)
        ReDim ArySupplTotal(TotSupplSub)
        ReDim ArySupplTotalForeign(TotSupplSub)
        ' 
        ForeignPurchFound = 0
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Purchase Invoice details ..."
        ReadingDBase.Show()
        '
        '
        Dim sAPIX As String = ""
        ' Reply holds one page of bills. ItemList collects every page before any bill is
        ' processed, so the progress bar can be sized to the full count.
        Dim Reply As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill)
        Dim APIServicePurBills As New MYOB.AccountRight.SDK.Services.Purchase.BillService(APIConfig, Nothing, APITokens)
        Dim ItemList As New Collection
        Dim aSupplier As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill

            ' Paging: each pass adds 100 to the skip, so the first request skips 0 bills, the next
            ' skips 100, then 200, and each asks for 100 bills. The loop ends at the first empty
            ' page.
            PageTopV = 100
            PageSkipV = -100

            Do
                Try
                    PageSkipV = PageSkipV + 100
                    ' Asks for bills dated on or after the derived start date, five years back,
                    ' and before the day after the report date, so bills dated on the report date
                    ' itself are included.
                    sX = "?$filter=Date ge datetime'" + sODBCFromDate + "' and Date lt datetime'" + sAPIToDatePlusOne + "'" + "&$top=" & PageTopV & "&$skip=" & PageSkipV
                    Reply = APIServicePurBills.GetRange(APIDataFile, sX, APICredentials, Nothing)  'all
                    If Reply.Items.Count = 0 Then Exit Do
                    '
                    For Each aSupplier In Reply.Items
                        ItemList.Add(aSupplier)
                    Next aSupplier
                    '
                Catch ex As System.Exception
                    '
                    Okay = False
                    sX = "Error when reading Purchase Bills: " + vbCrLf
                    sX = sX + InterpretMYOBException(ex)
                    '
                    If TimeOutError Then
                        sX = sX + "  Do you wish to continue? "
                        iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                        If iMsgR = vbNo Then EscapeKeyPressed = True
                    Else
                        System.Windows.Forms.MessageBox.Show(sX, "An Error has occured ")
                        EscapeKeyPressed = True
                    End If
                    '
                    If EscapeKeyPressed Then
                        ReadingDBase.Close()
                        Okay = False
                        Exit Sub
                    End If
                    '
                    PageTopV = 100
                    PageSkipV = -100
                    TimeOutError = 0
                    ItemList.Clear()
                    Continue Do
                    '
                End Try
            Loop

            '
            For Each aSupplier In ItemList
                ' On the first bill, the reading window gives way to a progress bar. The bar
                ' counts every bill, whether kept or skipped.
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = ItemList.Count
                    Progress.Text = "Reading Purchase Invoices"
                    Progress.Show()
                    ProgressShowing = True
                End If

                sSaleUID = aSupplier.UID.ToString
                XSupplierUID = aSupplier.Supplier.UID.ToString
                ' Bills whose supplier is not in the supplier list are skipped.
                SupplSub = BinarySearch(ArySupplUID, XSupplierUID, TotSupplSub)
                If SupplSub < 1 Then GoTo NxtInvoice

                sCrtInvNo = aSupplier.Number

                ' Takes the first 10 characters of the bill date. Its flipped form is compared
                ' with the flipped report date so that bills dated after it are left out; closed
                ' bills are dropped next.
                sXDate = Left(aSupplier.Date, 10)
                sX = sXDate
                FlipDateNZ(sX)
                If sX > sFlippedToDate Then GoTo NxtInvoice
                sXStatus = aSupplier.Status.ToString
                If sXStatus = "Closed" Then GoTo NxtInvoice

                XSaleTot = aSupplier.TotalAmount
                XBalance = aSupplier.BalanceDueAmount
                ' A bill without a foreign currency has no foreign amounts or currency object, so
                ' reading them throws. The catch then treats the bill as local, with zero foreign
                ' figures and an empty code.
                Try
                    XSaleTotForeign = aSupplier.TotalAmountForeign.Value
                    XBalanceForeign = aSupplier.BalanceDueAmountForeign.Value
                    sCrtForeignCode = aSupplier.ForeignCurrency.Code
                Catch ex As System.Exception
                    XSaleTotForeign = 0
                    XBalanceForeign = 0
                    sCrtForeignCode = ""
                End Try

                sX = ArySupplName(SupplSub)
                sCrtPaymentDue = aSupplier.Terms.PaymentIsDue.ToString

                sBalDueDate = Left(aSupplier.Terms.DueDate.Value, 10)
                '
                NbrDays = DateDiff(DateInterval.Day, CDate(sBalDueDate), CDate(sToDate))

                ' Okay marks the bill to keep. In overdue-only mode a bill needs a due date no
                ' later than the report date, a nonzero balance and at least one day overdue;
                ' otherwise any nonzero balance is enough. In both modes a kept bill flags its
                ' supplier for the tick list.
                Okay = False
                If ShowOverdueOnly = True Then
                    sX = sBalDueDate
                    FlipDateNZ(sX)
                    If sX > sFlippedToDate Then GoTo NxtInvoice
                    '
                    If XBalance <> 0 And NbrDays > 0 Then
                        Okay = True
                        ArySupplOverdue(SupplSub) = True
                    End If
                Else
                    If XBalance <> 0 Then
                        Okay = True
                        ArySupplOverdue(SupplSub) = True 'no due date criteria here
                    End If
                End If
                If Okay = False Then GoTo NxtInvoice

                ' Splits the ship-to address into lines. sAPIX gets the first line, or an empty
                ' string when the address is missing.
                ReDim sSplitAddr(4)
                Try
                    sSplitAddr = Split(aSupplier.ShipToAddress, vbCrLf)
                Catch ex As System.Exception
                    sSplitAddr(0) = ""
                End Try
                sAPIX = sSplitAddr(0)
                '
                If SummaryReport = True Then
                    ArySub = 0
                    For I = 1 To TotInvSub
                        If ArySupplSub(I) <> SupplSub Then Continue For
                        If AryPurchaseForeignCode(I) <> sCrtForeignCode Then Continue For
                        ArySub = I
                    Next
                    sTxt = sCrtInvNo
                    sX = sCrtPaymentDue
                    MM = Val(Mid(sXDate, 4, 2))
                    sX2 = sFlippedToDate
                    ' Buckets this bill using sCrtPaymentDue, sXDate and sBalDueDate as set above.
                    ' For some payment terms it overwrites sBalDueDate with the bill date, and
                    ' that happens before the value is stored in AryBalDueDate below.
                    FindTheAgeColumn(N)
                    '
                    If sCrtForeignCode = "" Or ConvertToLocal Then
                        TotV = XBalance
                    Else
                        TotV = XBalanceForeign
                    End If
                    '
                End If
                '
                If SummaryReport = True And ArySub = 0 Or DetailReport = True Then
                    TotInvSub = TotInvSub + 1
                    ' All row arrays grow together by 500 so that the same index stays valid in
                    ' each one. The summary age arrays grow here as well, because they are indexed
                    ' by row.
                    If TotInvSub > MaxInvSub Then
                        MaxInvSub = MaxInvSub + 500
                        ReDim Preserve ArySupplSub(MaxInvSub)
                        ReDim Preserve AryDate(MaxInvSub)
                        ReDim Preserve AryInvNo(MaxInvSub)
                        ReDim Preserve AryTotal(MaxInvSub)
                        ReDim Preserve AryPaymentDue(MaxInvSub)
                        ReDim Preserve AryBalDueDate(MaxInvSub)
                        ReDim Preserve AryDueDays(MaxInvSub)
                        ReDim Preserve AryPaid(MaxInvSub)
                        ReDim Preserve AryBalance(MaxInvSub)
                        ReDim Preserve AryPurchaseForeignCode(MaxInvSub)
                        ReDim Preserve AryTotalForeign(MaxInvSub)
                        ReDim Preserve AryBalanceForeign(MaxInvSub)
                        ReDim Preserve ArySupplAge1(MaxInvSub)
                        ReDim Preserve ArySupplAge2(MaxInvSub)
                        ReDim Preserve ArySupplAge3(MaxInvSub)
                        ReDim Preserve ArySupplAge4(MaxInvSub)
                    End If
                    If UseShippingAddress Then
                        ArySupplSub(TotInvSub) = SupplSub
                    Else
                        ArySupplSub(TotInvSub) = SupplSub
                    End If
                    AryDate(TotInvSub) = sXDate
                    AryInvNo(TotInvSub) = sCrtInvNo
                    AryTotal(TotInvSub) = XSaleTot
                    AryPaymentDue(TotInvSub) = sCrtPaymentDue
                    AryBalDueDate(TotInvSub) = sBalDueDate
                    AryDueDays(TotInvSub) = CStr(NbrDays)
                    AryPaid(TotInvSub) = XPaid
                    AryPurchaseForeignCode(TotInvSub) = sCrtForeignCode
                    AryTotalForeign(TotInvSub) = XSaleTotForeign
                End If
                '
                If SummaryReport = True Then
                    ' A bill with no existing row was just appended, so its row is the new last
                    ' one. Example: supplier 7 has two bills in the same currency; the first
                    ' appends row 12, and the second finds row 12 and adds its balance there.
                    If ArySub = 0 Then ArySub = TotInvSub
                    AryPurchaseForeignCode(ArySub) = sCrtForeignCode
                    If N = 1 Then ArySupplAge1(ArySub) = ArySupplAge1(ArySub) + TotV
                    If N = 2 Then ArySupplAge2(ArySub) = ArySupplAge2(ArySub) + TotV
                    If N = 3 Then ArySupplAge3(ArySub) = ArySupplAge3(ArySub) + TotV
                    If N = 4 Then ArySupplAge4(ArySub) = ArySupplAge4(ArySub) + TotV
                    ' A row's balance keeps both a local sum and a foreign sum. The supplier total
                    ' always adds the local balance.
                    AryBalance(ArySub) = AryBalance(ArySub) + XBalance
                    AryBalanceForeign(ArySub) = AryBalanceForeign(ArySub) + XBalanceForeign
                    ArySupplTotal(SupplSub) = ArySupplTotal(SupplSub) + XBalance
                    ArySupplTotalForeign(SupplSub) = ArySupplTotalForeign(SupplSub) + XBalanceForeign
                End If
                ' A detail row holds one bill's balances. Supplier totals add up the same way as
                ' in the summary.
                If DetailReport = True Then
                    AryBalance(TotInvSub) = XBalance
                    AryBalanceForeign(TotInvSub) = XBalanceForeign
                    AryPurchaseForeignCode(TotInvSub) = sCrtForeignCode
                    ArySupplTotal(SupplSub) = ArySupplTotal(SupplSub) + XBalance
                    ArySupplTotalForeign(SupplSub) = ArySupplTotalForeign(SupplSub) + XBalanceForeign
                End If
                If sCrtForeignCode <> "" Then UpdatePurchaseCurrencyCodeArray()
                '
NxtInvoice:
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
                '
            Next aSupplier
            '
        ReadingDBase.Close()
        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then Exit Sub
        '
        If ForeignPurchFound = 0 Then ConvertToLocal = True
        ' Only suppliers with a nonzero total and at least one kept bill are listed. Each list
        ' item carries the supplier index, and AryTBItemSelected, sized to the supplier count, is
        ' later read by that same index.
        ReDim TickBoxUID(TotSupplSub)
        ReDim AryTBListSelected(TotListSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        For CrtSub = 1 To TotSupplSub
            If ArySupplTotal(CrtSub) = 0 Then Continue For
            If ArySupplOverdue(CrtSub) = True Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySupplName(CrtSub), CrtSub))
                TickBoxUID(CrtSub) = ArySupplUID(CrtSub)
            End If
        Next
        NbrTotCust = TotSupplSub
        FilterTickBoxes.Text = "Suppliers"
        FilterTickBoxes.CanPreSelect = True
        ReDim AryTBItemSelected(NbrTotCust)
        FilterTickBoxes.TotTBSub = NbrTotCust
        FilterTickBoxes.CurrentArray = "PCHPAY"
        FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
        FilterTickBoxes.ShowDialog()
        If ExitOkay = False Then MainWrapup() : Exit Sub

        SelectedCurrCode = ""
        ' With foreign bills and no conversion, the user chooses one currency. The scan below ends
        ' the report when no row carries exactly the chosen code; an empty code is shown as LOCAL
        ' in the message.
        If ForeignPurchFound And Not ConvertToLocal Then
            SingleCurrency = True
            FilterCurrency.ShowDialog()
            If ExitOkay = False Then
                Exit Sub
            End If
            N = 0
            For CrtSub = 1 To TotInvSub
                ' N is a found flag here. It is reused later as the age bucket number.
                If AryPurchaseForeignCode(CrtSub) = SelectedCurrCode Then N = True
            Next
            If N = 0 Then
                sX = SelectedCurrCode
                If sX = "" Then sX = "LOCAL"
                sTxt = "No transactions found for Selected Currency = " & sX
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If
        Else
            ConvertToLocal = True
        End If
        '
        If SummaryReport = True Then
            SortSub = 0
            ReDim SortArray(TotInvSub)
            '
            For CrtSub = 1 To TotInvSub
                '
                sCrtForeignCode = AryPurchaseForeignCode(CrtSub)
                Okay = True
                ' Currency filter: with foreign bills and no conversion, "ALL" keeps every row, an
                ' empty choice keeps local rows, and any other choice keeps rows with that code.
                ' The first five key characters group rows by currency, with local rows marked "
                ' LOC"; when converting, or with no foreign bills, this prefix is blank.
                If ForeignPurchFound <> 0 Then
                    If ConvertToLocal = 0 Then
                        Okay = False
                        If SelectedCurrCode = "ALL" Then
                            Okay = True
                        ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                            Okay = True
                        ElseIf sCrtForeignCode = SelectedCurrCode Then
                            Okay = True
                        End If
                    End If
                    If Okay = False Then Continue For  'select the required currency only
                    If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                    If ConvertToLocal Then sCrtForeignCode = Space(5)
                Else
                    sCrtForeignCode = Space(5)
                End If
                SupplSub = ArySupplSub(CrtSub)
                ' Rows of suppliers not ticked in the selection dialog are left out of the sort,
                ' and so out of the report.
                If Not AryTBItemSelected(SupplSub) Then Continue For
                ' Names are padded or cut to exactly 30 characters so that the fields after them
                ' start at fixed positions.
                sCrtSupplName = Left(ArySupplName(SupplSub), 30)
                If Len((sCrtSupplName)) < 30 Then sCrtSupplName = sCrtSupplName & Space(30 - Len(sCrtSupplName))
                sCrtSupplName = Left(sCrtSupplName, 30)
                '

                SortSub = SortSub + 1
                sXSub = LTrim(Str(CrtSub))
                SortLen = 86
                SortArray(SortSub) = Space(SortLen)
                ' Without a supplier sort the key holds only the currency prefix and the row
                ' index.
                If SortBySupplier Then
                    Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                    Mid(SortArray(SortSub), 6, 30) = Left(sCrtSupplName, 30)
                    Mid(SortArray(SortSub), 36, 30) = Left(sXAddr, 30)
                    Mid(SortArray(SortSub), 66, 6) = sXDate
                    Mid(SortArray(SortSub), 72, 10) = sXInvNo
                End If
                Mid(SortArray(SortSub), 82, 5) = sXSub
            Next
        End If
        '
        If DetailReport = True Then
            SortSub = 0
            ReDim SortArray(TotInvSub)
            For CrtSub = 1 To TotInvSub
                sCrtForeignCode = AryPurchaseForeignCode(CrtSub)
                Okay = True
                If ForeignPurchFound <> 0 Then
                    If ConvertToLocal = 0 Then
                        Okay = False
                        If SelectedCurrCode = "ALL" Then
                            Okay = True
                        ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                            Okay = True
                        ElseIf sCrtForeignCode = SelectedCurrCode Then
                            Okay = True
                        End If
                    End If
                    If Okay = False Then Continue For  'select the required currency only
                    If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                    If ConvertToLocal Then sCrtForeignCode = Space(5)
                Else
                    sCrtForeignCode = Space(5)
                End If
                '
                SupplSub = ArySupplSub(CrtSub)
                If Not AryTBItemSelected(SupplSub) Then Continue For
                '
                sCrtSupplName = Left(ArySupplName(SupplSub), 30)
                If Len((sCrtSupplName)) < 30 Then sCrtSupplName = sCrtSupplName & Space(30 - Len(sCrtSupplName))
                sCrtSupplName = Left(sCrtSupplName, 30)

                sCrtInvNo = ""
                sXDate = ""
                sXBal = ""

                sCrtInvNo = AryInvNo(CrtSub)
                sX = AryDate(CrtSub)
                ' Dates are flipped with the routine that matches the Windows date format before
                ' they go into the key.
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sXDate = sX
                sXInvNo = AryInvNo(CrtSub)
                sX = AryBalDueDate(CrtSub)
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sXDue = sX
                ' Balance key: the supplier total is subtracted from 500000000, so a larger
                ' balance gives a smaller string and comes first in an ascending sort. Example:
                ' totals of 1200 and 300 give 0499998800.00 and 0499999700.00. The first ten
                ' characters, 0499998800 and 0499999700, go into the key, so the 1200 supplier
                ' sorts first. A zero total counts as 1 under a balance sort.
                TotBal = ArySupplTotal(SupplSub)
                If TotBal = 0 And SortByBalance = True Then TotBal = 1
                sXBal = Format(500000000 - TotBal, "0000000000.00")
                Do While Len(sXBal) < 10 : sXBal = "0" + sXBal : Loop
                '
                SortSub = SortSub + 1
                sXSub = LTrim(Str(CrtSub))
                SortLen = 86
                SortArray(SortSub) = Space(SortLen)
                ' Each sort choice puts its own field first after the currency prefix, followed by
                ' other fields that break ties. Every layout ends with the row index at position
                ' 82.
                If DetailReport = True Then
                    If SortBySupplier = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 30) = sCrtSupplName
                        Mid(SortArray(SortSub), 36, 30) = sXAddr
                        Mid(SortArray(SortSub), 66, 6) = sXDate
                        Mid(SortArray(SortSub), 72, 10) = sXInvNo
                    ElseIf SortbyDate = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 6) = sXDate
                        Mid(SortArray(SortSub), 12, 30) = sCrtSupplName
                        Mid(SortArray(SortSub), 42, 10) = sXInvNo
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortByInvoice = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 10) = sXInvNo
                        Mid(SortArray(SortSub), 16, 30) = sCrtSupplName
                        Mid(SortArray(SortSub), 46, 6) = sXDate
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortbyDueDate = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 6) = sXDue
                        Mid(SortArray(SortSub), 12, 30) = sCrtSupplName
                        Mid(SortArray(SortSub), 42, 10) = sXInvNo
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortByBalance = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 10) = sXBal
                        Mid(SortArray(SortSub), 16, 30) = sCrtSupplName
                        Mid(SortArray(SortSub), 46, 30) = sXAddr
                        Mid(SortArray(SortSub), 76, 6) = sXDate
                    End If
                End If
                Mid(SortArray(SortSub), 82, 5) = sXSub
            Next
        End If
        '-------------------
        '   SORT  ARRAY
        '-------------------
        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        '
        sX = "ABCDEFGHIJKL"
        If SummaryReport = True Then
            NextCol = 1
            NameCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            BalCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age4Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            sRightCol = Age4Col
        End If
        If DetailReport = True Then
            NameCol = "A"
            NextCol = 1
            InvNoCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            DateCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            BalCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            Age4Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            sRightCol = Age4Col
            If IncludeDueDate = True Then
                DueDateCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
                DaysOverCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
                sRightCol = DaysOverCol
            End If
        End If
        '----------------------
        ' Print the schedule
        '----------------------
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = PtrtLines
        PrnOrient = 1
        ' Excel output: asks for a file name and stops if none is given, then opens the workbook
        ' at row 1 with the print dialog turned off.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                PrintToPrinter = 0
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = 0
        End If
        For SortSub = 1 To TotSortSub
            ' In demo mode, unless Lorlaro is set, output stops once more than 30 lines are
            ' printed, and the sCeasePrinting text is added as the last line.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            ' A full page sets NewPage with NeedHdg off. Once output has started, DoNewPage then
            ' only resets the line count.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
            If NeedHdg Or NewPage Then DoNewPage()
            '
            If PrtCancelled Then Exit For
            '
            If SummaryReport = True Then
                ' Both report types read the row index back from the key; for example, a key
                ' ending in "37   " gives row 37.
                CrtSub = Val(Right(SortArray(SortSub), 5))
                SupplSub = ArySupplSub(CrtSub)
            Else
                CrtSub = Val(Right(SortArray(SortSub), 5))  'point to the invoice Sub
                SupplSub = ArySupplSub(CrtSub)
            End If
            sCrtSupplName = ArySupplName(SupplSub)
            sCrtPaymentDue = AryPaymentDue(CrtSub)
            sBalDueDate = AryBalDueDate(CrtSub)
            sCrtForeignCode = AryPurchaseForeignCode(CrtSub)
            '
            If (ForeignPurchFound And Not ConvertToLocal And Not CurrencyPrinted) Then
                If sCrtForeignCode = "" Then
                    sCurrencyText = "Local Currency"
                Else
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then sCurrencyText = CurrencyCode(J) + " - " + CurrencyName(J) : Exit For
                    Next
                End If
                XLWS.Cells(XLRow, "A").Font.bold = True
                XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)
                XLWS.Cells(XLRow, "A").Value = sCurrencyText
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Font.bold = False
                CurrencyPrinted = True
            End If
            '
            '-----CHANGE OF SUPPLIER
            If sCrtSupplName <> sLastSupplName Then
                If sLastSupplName <> "" And DetailReport = True Then
                    sTotalType = "SUPPL"
                    PrintSupplSummary()
                End If
                If TotLines >= (RptLines - 5) Then NewPage = True : NeedHdg = False
                If NewPageFlag And SortbyCustomer And SomethingPrinted Then NewPage = True
                If NeedHdg Or NewPage Then DoNewPage()
                SupplBalance = 0
                NbrCustItems = 0
                sLastSupplName = sCrtSupplName
                LastSupplSub = SupplSub
                LastInvSub = CrtSub
                Line1Printed = 0
                Line2Printed = 0
                Line3Printed = 0
                Line4Printed = 0
                Line5Printed = 0
            End If
            '     
            If (AryPurchaseForeignCode(CrtSub) = "" Or ConvertToLocal) Then
                XBalance = AryBalance(CrtSub)
                XTotal = AryTotal(CrtSub)
            End If
            If (AryPurchaseForeignCode(CrtSub) <> "" And Not ConvertToLocal) Then
                XBalance = AryBalanceForeign(CrtSub)
                XTotal = AryTotalForeign(CrtSub)
            End If
            '
            FmtStr = XBalance 'use FmtStr & Co to format the amount
            ' PrepareFigs turns the number in FmtStr into the text written to the worksheet.
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtBalance = FmtStr
            FmtStr = XTotal
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtInvAmt = FmtStr
            '
            If DetailReport = True Then
                ' The bill date is corrected for day-month-year Windows settings. The currency
                ' shown is the key's five-character prefix.
                sCrtInvDate = AryDate(CrtSub)
                If WinDateFormat = "DMY" Then FixdateNZ(sCrtInvDate, BadDate)
                sCrtInvNo = AryInvNo(CrtSub)
                sCrtCurrency = Left(SortArray(SortSub), 5)
                sDueDate = AryBalDueDate(CrtSub)
                ' Days overdue is formatted for display, while NbrDays keeps the numeric value.
                FmtStr = AryDueDays(CrtSub)
                PrepareFigs(FmtStr, True, 5, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sDueDays = FmtStr
                NbrDays = AryDueDays(CrtSub)
            End If

            NbrCustItems = NbrCustItems + 1

            ' The age columns, like the balance column, come from this row's own totals.
            If SummaryReport = True Then
                ' Summary: one line per row with its balance and bucket amounts; the bucket
                ' amounts also add into the grand bucket totals.
                XLWS.Cells(XLRow, NameCol).Value = sCrtSupplName
                XLWS.Cells(XLRow, BalCol).Value = sCrtBalance
                XLWS.Cells(XLRow, Age1Col).Value = ArySupplAge1(CrtSub)
                XLWS.Cells(XLRow, Age2Col).Value = ArySupplAge2(CrtSub)
                XLWS.Cells(XLRow, Age3Col).Value = ArySupplAge3(CrtSub)
                XLWS.Cells(XLRow, Age4Col).Value = ArySupplAge4(CrtSub)
                XLRow = XLRow + 1
                TotLines = TotLines + 1
                SubTotAge1 = SubTotAge1 + ArySupplAge1(CrtSub)
                SubTotAge2 = SubTotAge2 + ArySupplAge2(CrtSub)
                SubTotAge3 = SubTotAge3 + ArySupplAge3(CrtSub)
                SubTotAge4 = SubTotAge4 + ArySupplAge4(CrtSub)
            End If
            '
            If DetailReport = True Then
                ' The first bill of a supplier group writes the supplier name on its own bold
                ' line.
                If NbrCustItems = 1 Then
                    XLWS.Cells(XLRow, NameCol).Font.bold = True
                    XLWS.Cells(XLRow, NameCol).Value = sCrtSupplName
                    XLRow = XLRow + 1
                    TotLines = TotLines + 1
                    XLWS.Cells(XLRow, NameCol).Font.bold = False
                Else
                End If
                ' A leading apostrophe makes Excel keep invoice numbers and dates as text instead
                ' of converting them.
                XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtInvDate
                XLWS.Cells(XLRow, BalCol).Value = sCrtBalance
                '
                sXDate = sCrtInvDate
                FindTheAgeColumn(N)
                '
                XLWS.Cells(XLRow, Age1Col).Value = "0.00"
                XLWS.Cells(XLRow, Age2Col).Value = "0.00"
                XLWS.Cells(XLRow, Age3Col).Value = "0.00"
                XLWS.Cells(XLRow, Age4Col).Value = "0.00"
                If N = 1 Then XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
                If N = 2 Then XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
                If N = 3 Then XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
                If N = 4 Then XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance
                If IncludeDueDate = True Then
                    XLWS.Cells(XLRow, DueDateCol).Value = "'" + sDueDate
                    XLWS.Cells(XLRow, DaysOverCol).Value = sDueDays
                End If
                XLRow = XLRow + 1
                TotLines = TotLines + 1
                ' The balance adds into the supplier bucket totals, printed for each group, and
                ' into the grand bucket totals, printed at the end.
                If N = 1 Then SupplTotAge1 = SupplTotAge1 + XBalance
                If N = 2 Then SupplTotAge2 = SupplTotAge2 + XBalance
                If N = 3 Then SupplTotAge3 = SupplTotAge3 + XBalance
                If N = 4 Then SupplTotAge4 = SupplTotAge4 + XBalance
                '  
                If N = 1 Then SPTotAge1 = SPTotAge1 + XBalance
                If N = 2 Then SPTotAge2 = SPTotAge2 + XBalance
                If N = 3 Then SPTotAge3 = SPTotAge3 + XBalance
                If N = 4 Then SPTotAge4 = SPTotAge4 + XBalance
                '
                If N = 1 Then SubTotAge1 = SubTotAge1 + XBalance
                If N = 2 Then SubTotAge2 = SubTotAge2 + XBalance
                If N = 3 Then SubTotAge3 = SubTotAge3 + XBalance
                If N = 4 Then SubTotAge4 = SubTotAge4 + XBalance
                '  
            End If
            '
            SomethingPrinted = True
            NbrItems = NbrItems + 1
            If SummaryReport = True Then
                ' Both branches add the row's balance to the supplier balance and the grand
                ' balance.
                SupplBalance = SupplBalance + XBalance 'supplier total only
                TotBalance = TotBalance + XBalance
            Else
                SupplBalance = SupplBalance + XBalance 'supplier total only
                TotBalance = TotBalance + XBalance
            End If
            ' Days overdue and the bill count per supplier feed the average in PrintSupplSummary.
            ArySupplDays(SupplSub) = ArySupplDays(SupplSub) + AryDueDays(CrtSub)
            ArySupplNbrInv(SupplSub) = ArySupplNbrInv(SupplSub) + 1
            '
            sLastSupplName = sCrtSupplName
        Next
        ' A detail group's totals are otherwise printed only when the next supplier starts, so the
        ' last group's totals are printed here, followed by the grand total line.
        If Not PrtCancelled Then
            If SomethingPrinted = False Then
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            Else
                If DetailReport = True Then
                    sTotalType = "SUPPL"
                    PrintSupplSummary()
                End If
                sTotalType = "GTOT"
                PrintSupplSummary()
                '
                If NewPageFlag And SortBySupplier Then
                Else
                    sX = ""
                    If SortbyDate = True Then sX = "Invoice date"
                    If SortBySupplier = True Then sX = "Supplier"
                    If SortByInvoice = True Then sX = "Invoice"
                    If SortbyDueDate = True Then sX = "Due date"
                    If SortByBalance = True Then sX = "Aged Supplier balance"
                    If SortByCurrency = True Then sX = "Currency"
                    '
                    XLWS.Cells(XLRow, NameCol).Value = Str(NbrItems) + " items sorted by " + sX
                    XLRow = XLRow + 1
                    If ShowOverdueOnly = False Then
                        XLWS.Cells(XLRow, NameCol).Value = "Invoice Status: All open invoices"
                    Else
                        XLWS.Cells(XLRow, NameCol).Value = "Invoice Status: Overdue invoices only"
                    End If
                    XLRow = XLRow + 1

                End If
            End If
        End If
        '
        MainWrapup()
        '
    End Sub
    ''' <summary>
    ''' Picks the age bucket N for one bill from the shared fields sCrtPaymentDue, sXDate and
    ''' sBalDueDate. For the six payment terms listed, the bill date replaces the due date, and that
    ''' change to sBalDueDate stays visible to the caller. The flipped date is tested against
    ''' AgeColDate from oldest to newest; a date after the report date matches none and leaves N as
    ''' it was passed in.
    ''' </summary>
    Private Sub FindTheAgeColumn(ByRef N As Integer)
        If sCrtPaymentDue = "CashOnDelivery" Or sCrtPaymentDue = "PrePaid" Or sCrtPaymentDue = "InAGivenNumberOfDays" Or sCrtPaymentDue = "NumberOfDaysAfterEOM" Then
            sBalDueDate = sXDate
        End If
        If sCrtPaymentDue = "OnADayOfTheMonth" Or sCrtPaymentDue = "DayOfMonthAfterEOM" Then
            sBalDueDate = sXDate
        End If
        sX = sBalDueDate
        FlipDateNZ(sX)
        ' Example with a 15 March 2024 report date: 231120 gives 4, 240110 gives 3, 240210 gives 2
        ' and 240305 gives 1.
        If sX <= AgeColDate(4) Then
            N = 4
        ElseIf sX <= AgeColDate(3) Then
            N = 3
        ElseIf sX <= AgeColDate(2) Then
            N = 2
        ElseIf sX <= AgeColDate(1) Then
            N = 1
        End If
    End Sub
    ''' <summary>
    ''' Writes a total line for the current supplier (detail report with sTotalType "SUPPL") or for
    ''' the whole report ("GTOT"), after underlining the row above. Every call clears the supplier
    ''' balance and bucket totals; the grand totals are cleared only by a GTOT call. It then moves
    ''' two rows down.
    ''' </summary>
    Private Sub PrintSupplSummary()
        XLWS.Range(XLWS.Cells(XLRow - 1, BalCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        '
        If DetailReport = True And sTotalType = "SUPPL" Then
            Age1tot = SupplTotAge1
            Age2tot = SupplTotAge2
            Age3tot = SupplTotAge3
            Age4tot = SupplTotAge4
            sTxt = "Total Due"
            FmtStr = SupplBalance
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtBalance = FmtStr

            XLWS.Cells(XLRow, NameCol).Value = sTxt
            XLWS.Cells(XLRow, BalCol).Value = sCrtBalance
            FmtStr = Age1tot : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
            FmtStr = Age2tot : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
            FmtStr = Age3tot : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
            FmtStr = Age4tot : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance
            ' Average days overdue for the supplier in LastSupplSub. Three bills at 10, 20 and 45
            ' days give a sum of 75, and 75 over 3 gives 25. A zero or negative sum, such as when
            ' the bills are not yet due, shows 0.
            If IncludeDueDate = True Then
                N = LastSupplSub
                If ArySupplDays(N) > 0 And ArySupplNbrInv(N) > 0 Then
                    AvgeDays = ArySupplDays(N) / ArySupplNbrInv(N)
                    Roundup(AvgeDays, 0)
                Else
                    AvgeDays = 0
                End If
                FmtStr = AvgeDays
                PrepareFigs(FmtStr, True, 5, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sDueDays = FmtStr
                XLWS.Cells(XLRow, DaysOverCol).Value = sDueDays
            End If
        End If
        '
        If sTotalType = "GTOT" Then
            FmtStr = TotBalance
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)
            sCrtBalance = FmtStr

            XLWS.Cells(XLRow, NameCol).Value = "Total Due"
            XLWS.Cells(XLRow, BalCol).Value = sCrtBalance
            FmtStr = SubTotAge1 : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
            FmtStr = SubTotAge2 : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
            FmtStr = SubTotAge3 : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
            FmtStr = SubTotAge4 : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound) : sCrtBalance = FmtStr : XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance
            TotBalance = 0
            SubTotAge1 = 0
            SubTotAge2 = 0
            SubTotAge3 = 0
            SubTotAge4 = 0
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        ' Two rows are added to both the worksheet row and the line count, leaving a blank row
        ' after each total.
        XLRow = XLRow + 2 : TotLines = TotLines + 2
        XLWS.Cells(XLRow, NameCol).font.bold = False
        '
        SupplBalance = 0
        SupplTotAge1 = 0
        SupplTotAge2 = 0
        SupplTotAge3 = 0
        SupplTotAge4 = 0

    End Sub
    ''' <summary>
    ''' Starts a page, or only resets the line count. Once something has been printed, a call with
    ''' NeedHdg off just clears NewPage, and NewPageFlag adds a horizontal page break before a full
    ''' heading. Before anything is printed it sets up the sheet: page breaks are reset, a vertical
    ''' break goes at column K, and the sheet fits one page wide.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Purchases Payable"
        If PrintToFile Then
            MergeCols = "CE"
            If SomethingPrinted Then
                If NeedHdg = False Then
                    NewPage = 0
                    Exit Sub
                End If
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            Else
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
                '                               K to force a one page width
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If
        ' ReportHeading writes the heading and may set PrtCancelled, which stops the caller's
        ' print loop.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        '
        If SummaryReport = True Then
            XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 20
            XLWS.Columns(NameCol & ":" & NameCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, Age4Col)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Columns(BalCol & ":" & Age4Col).ColumnWidth = 10
            XLWS.Columns(BalCol & ":" & Age4Col).Numberformat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, Age4Col)).Font.bold = True
            XLWS.Cells(XLRow, NameCol).Value = "Supplier"
            XLWS.Cells(XLRow, BalCol).Value = "Total Due"
            MM = Val(Mid(sToDate, 4, 2))
            XLWS.Cells(XLRow, Age1Col).Value = Mths(MM)
            MM = MM - 1
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age2Col).Value = Mths(MM)
            MM = MM - 1
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age3Col).Value = Mths(MM)
            XLWS.Cells(XLRow, Age4Col).Value = "Pre-" + Mths(MM)
            XLRow = XLRow + 1
            TotLines = TotLines + 1
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, Age4Col)).Font.bold = False
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        End If
        ' The detail heading has two rows: "Current" above "Total Due" for the balance column, and
        ' "Days" above "Overdue" for the last column. "Due Date" and month-named buckets follow
        ' the summary's pattern.
        If DetailReport = True Then
            XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 20
            XLWS.Columns(NameCol & ":" & NameCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
            XLWS.Columns(DateCol & ":" & DueDateCol).ColumnWidth = 10
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Columns(BalCol & ":" & Age4Col).Numberformat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, DaysOverCol)).Font.bold = True
            XLWS.Cells(XLRow, BalCol).Value = "Current"
            XLWS.Cells(XLRow, DaysOverCol).Value = "Days"
            XLRow = XLRow + 1
            TotLines = TotLines + 1
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, DaysOverCol)).Font.bold = True
            XLWS.Cells(XLRow, NameCol).Value = "Supplier"
            XLWS.Cells(XLRow, DateCol).Value = "Date"

            XLWS.Cells(XLRow, BalCol).Value = "Total Due"
            MM = Val(Mid(sToDate, 4, 2))
            XLWS.Cells(XLRow, Age1Col).Value = Mths(MM)
            MM = MM - 1
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age2Col).Value = Mths(MM)
            MM = MM - 1
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age3Col).Value = Mths(MM)
            XLWS.Cells(XLRow, Age4Col).Value = "Pre-" + Mths(MM)
            XLWS.Cells(XLRow, DueDateCol).Value = "Due Date"
            XLWS.Cells(XLRow, DaysOverCol).Value = "Overdue"
            XLRow = XLRow + 1
            TotLines = TotLines + 1
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, sRightCol)).Font.bold = False
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        End If
    End Sub
End Module
