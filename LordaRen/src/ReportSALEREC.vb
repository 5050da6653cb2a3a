' Builds an aged receivables report from sale invoices read through the AccountRight SDK and
' writes it to an Excel worksheet. SALESRCVReport runs the whole flow in this order: date and
' filter dialogs, paging in invoices, storing open ones in parallel module-level arrays (one row
' per invoice for a detail report, one row per customer, currency and optional address for a
' summary), customer and currency selection, fixed-width sort keys and QSort, then the print loop.
' FindTheAgeColumn places a due date in one of four monthly buckets, so AgeColDate must be filled
' before it is called. PrintCustSummary and DoNewPage write total lines and page headings, and
' they read and reset the running totals and the XLRow and TotLines counters that the print loop
' shares with them.
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2

Module ReportSALEREC

    ''' <summary>
    ''' Per-customer data, indexed by the main card subscript that BinarySearch returns. The print
    ''' loop adds into AryCustDays and AryCustNbrInv so that PrintCustSummary can average the
    ''' overdue days for each customer.
    ''' </summary>
    Dim AryCustOverdue() As Boolean
    Dim AryCustDays() As Integer
    Dim AryCustNbrInv() As Short
    ''' <summary>
    ''' Four age buckets: 1 is the as-at month and 4 is everything due in or before the third month
    ''' back. In summary mode each stored row adds its balances into the bucket that
    ''' FindTheAgeColumn picks.
    ''' </summary>
    Dim AryCustAge1() As Decimal
    Dim AryCustAge2() As Decimal
    Dim AryCustAge3() As Decimal
    Dim AryCustAge4() As Decimal
    ''' <summary>
    ''' Sum of kept balances for each customer. A zero total keeps the customer out of the tick
    ''' list, and in detail mode it also drives the balance sort key.
    ''' </summary>
    Dim AryCustTotal() As Decimal
    Dim AryCustTotalForeign() As Decimal
    ''' <summary>
    ''' Row subscript of each stored invoice row into the card arrays. From here down the arrays are
    ''' indexed by row from 1 to TotInvSub, slot 0 is unused, and every array grows together in
    ''' steps of 500.
    ''' </summary>
    Dim AryCustSub() As Short

    Dim AryDate() As String
    Dim AryInvNo() As String
    Dim AryTotal() As Decimal
    Dim AryPaymentDue() As String
    Dim AryBalDueDate() As String
    ''' <summary>
    ''' Days from the balance due date to the as-at date. The value is positive when the invoice is
    ''' overdue.
    ''' </summary>
    Dim AryDueDays() As Short
    Dim AryPaid() As Short
    Dim AryBalance() As Decimal
    Dim AryShipAddr1() As String
    Dim AryShipAddr2() As String
    Dim AryShipAddr3() As String
    Dim AryShipAddr4() As String
    Dim AryShipAddr5() As String
    Dim AryShipListSub() As Short
    Dim ArySalesPersonSub() As Short
    Dim ArySaleForeignCode() As String
    Dim AryTotalForeign() As Decimal
    Dim AryBalanceForeign() As Decimal
    ''' <summary>
    ''' Capacity and count of the distinct shipping-address list, which grows 400 slots at a time.
    ''' ShipSub values and the tick-list selection in shipping mode index into this list.
    ''' </summary>
    Dim MaxShippingSub As Short
    Dim TotShippingSub As Short
    Dim AryShippingAddress() As String
    Dim AryShippingDays() As Short
    Dim AryShippingNbrInv() As Short
    ''' <summary>
    ''' Age boundaries as flipped date strings. Element 1 is the as-at date, and elements 2 to 4 are
    ''' the last days of the three months before it.
    ''' </summary>
    Dim AgeColDate(4) As String
    ''' <summary>
    ''' Scratch totals that PrintCustSummary formats. SubTot* holds grand totals, CustTot* holds the
    ''' current customer, SPTot* holds the current salesperson, and each is reset at its own group
    ''' boundary.
    ''' </summary>
    Dim Age1tot As Decimal
    Dim Age2tot As Decimal
    Dim Age3tot As Decimal
    Dim Age4tot As Decimal
    Dim SubTotAge1 As Decimal
    Dim SubTotAge2 As Decimal
    Dim SubTotAge3 As Decimal
    Dim SubTotAge4 As Decimal
    Dim CustTotAge1 As Decimal
    Dim CustTotAge2 As Decimal
    Dim CustTotAge3 As Decimal
    Dim CustTotAge4 As Decimal
    Dim SPTotAge1 As Decimal
    Dim SPTotAge2 As Decimal
    Dim SPTotAge3 As Decimal
    Dim SPTotAge4 As Decimal
    Dim OnlyOneLine As Short
    Dim PrintCustAddr As Short
    Dim PrintShipAddr As Short
    Dim AddrSub As Short
    Dim AvgeDays As Double
    Dim CustBalance As Decimal
    Dim DaysTot As Double
    Dim DueDateV As Short
    Dim DueDaysV As Short
    Dim IncludeAddress As Short
    Dim LastInvSub As Short
    Dim LastCustSub As Short
    Dim LastShipSub As Short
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
    Dim ShipAddr1 As String
    Dim ShipAddr2 As String
    Dim ShipAddr3 As String
    Dim ShipAddr4 As String
    Dim ShipAddr5 As String
    Dim SPBalance As Decimal
    Dim TotBal As Decimal
    Dim TotBalance As Decimal
    Dim sBalDueDate As String
    Dim sCrtInvAmt As String
    Dim sCrtBalance As String
    Dim sCrtCurrency As String
    Dim sCrtCurrencyName As String
    Dim sInvCustName As String
    Dim sLastCurrency As String
    Dim sXAddr As String
    Dim sXBal As String
    Dim sXDue As String
    Dim XCustSub As Short
    Dim XPaid As Decimal
    Dim XSaleTot As Decimal
    Dim XSaleTotForeign As Decimal
    Dim XTotal As Decimal
    Dim XTotalForeign As Decimal

    ''' <summary>
    ''' Excel column letters taken from "ABCDEFGHIJKL" by report type before any page is written.
    ''' PrintCustSummary and DoNewPage address cells only through these variables.
    ''' </summary>
    Dim NameCol As String
    Dim BalCol As String
    Dim Age1Col As String
    Dim Age2Col As String
    Dim Age3Col As String
    Dim Age4Col As String
    Dim DueDateCol As String
    Dim DaysOverCol As String

    ''' <summary>
    ''' Reads the user's choices through the dialogs and globals, gathers and filters the invoices,
    ''' sorts them and writes the worksheet. An early exit on cancel or error returns before
    ''' anything is printed.
    ''' </summary>
    Public Sub SALESRCVReport(ByRef RptNo As String)

        Dim XSale As Sale.Invoice

        ' Each row array is reset to the single slot 0, so the first stored row is 1 and the first
        ' growth step starts from a capacity of 0.
        MaxInvSub = 0
        ReDim AryCustSub(MaxInvSub)
        ReDim AryDate(MaxInvSub)
        ReDim AryInvNo(MaxInvSub)
        ReDim AryTotal(MaxInvSub)
        ReDim AryPaymentDue(MaxInvSub)
        ReDim AryBalDueDate(MaxInvSub)
        ReDim AryDueDays(MaxInvSub)
        ReDim AryPaid(MaxInvSub)
        ReDim AryBalance(MaxInvSub)
        ReDim AryShipAddr1(MaxInvSub)
        ReDim AryShipAddr2(MaxInvSub)
        ReDim AryShipAddr3(MaxInvSub)
        ReDim AryShipAddr4(MaxInvSub)
        ReDim AryShipAddr5(MaxInvSub)
        ReDim AryShipListSub(MaxInvSub)
        ReDim ArySalesPersonSub(MaxInvSub)
        ReDim ArySaleForeignCode(MaxInvSub)
        ReDim AryTotalForeign(MaxInvSub)
        ReDim AryBalanceForeign(MaxInvSub)
        ' The shipping-address list starts empty on each run.
        TotShippingSub = 0
        MaxShippingSub = 0
        ReDim AryShippingAddress(MaxShippingSub)
        ReDim AryShippingDays(MaxShippingSub)
        ReDim AryShippingNbrInv(MaxShippingSub)
        ' Module fields keep their values between runs, so every counter, running total and
        ' last-seen name is cleared here before any invoice is read.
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
        sLastCustName = ""
        sLastSPName = ""
        LastShipSub = 0
        LastCustSub = 0
        CustBalance = 0
        SPBalance = 0
        TotBalance = 0
        CustTotAge1 = 0
        CustTotAge2 = 0
        CustTotAge3 = 0
        CustTotAge4 = 0
        SPTotAge1 = 0
        SPTotAge2 = 0
        SPTotAge3 = 0
        SPTotAge4 = 0
        SubTotAge1 = 0
        SubTotAge2 = 0
        SubTotAge3 = 0
        SubTotAge4 = 0
        '   ASk for report date
        UseOnlyToDate = True
        DateRange.OnlyToNeeded = True
        DateRangeLabelText = "Receivables as at:"
        DateRange.ShowDialog()
        ' The dialog sets ExitOkay to False when it is cancelled. The report then ends through
        ' MainWrapup without reading anything.
        If ExitOkay = False Then
            MainWrapup() : Exit Sub
        End If
        sFromDate = DateRange.FromDateX
        sToDate = DateRange.ToDateX
        sStartFY = DateRange.StartFinancialYear
        sEndFY = DateRange.EndFinancialYear
        DateRange.Dispose()
        If EscapeKeyPressed Then Exit Sub
        '   Fix for database start date bug
        sX = sToDate
        ' Characters 7–10 of the dd/mm/yyyy to-date hold the year. The from date keeps the first
        ' six characters (day, month and separators) and uses the year less five, so the invoice
        ' query covers the five years up to the as-at date. 29 February becomes the 28th.
        sYY = Mid(sX, 7, 4) : YY = Val(sYY)
        ' The year is stepped back as a number and then concatenated back into the text. For
        ' example, a year of 2020 becomes 2015 with the same day and month.
        YY = CShort(YY - 5) : sYY = YY
        sFromDate = Left(sToDate, 6) & sYY
        If Left(sFromDate, 2) = "29" And Mid(sFromDate, 4, 2) = "02" Then sFromDate = "28" & Mid(sFromDate, 3)
        ' These calls derive the query, YMD and flipped forms of the date range. sODBCFromDate
        ' feeds the API filter below, and sFlippedToDate is the as-at bound that every later date
        ' comparison uses.
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        '   Calc the Age dates
        AgeColDate(1) = sFlippedToDate
        ' The flipped form holds a two-digit year at characters 1–2 and the month at 3–4. Each
        ' pass steps back one month, wraps month 0 to 12 of the year before, and appends that
        ' month's day count from MthDays. For example, an as-at month of 02 yields boundaries for
        ' the ends of months 01, 12 and 11, the last two in the prior year.
        sTxt = sFlippedToDate
        For I = 2 To 4
            YY = Val(Mid(sTxt, 1, 2)) : MM = Val(Mid(sTxt, 3, 2)) : MM = MM - 1
            If MM = 0 Then MM = 12 : YY = YY - 1
            sMM = MM : If Len(sMM) = 1 Then sMM = "0" & sMM
            DD = MthDays(MM) : sX = YY & sMM & DD
            AgeColDate(I) = sX : sTxt = sX
        Next I
        '   Ask for Report Filters
        FilterSALER.ShowDialog()
        If ExitOkay = False Then Exit Sub
        SortbyCustomer = False
        SortByInvoice = SortByInvoice
        SortByBalance = SortByBalance
        ' Balance and name sorts also set SortbyCustomer. The print loop checks that flag for
        ' per-customer page breaks, contact lines and the footer text.
        If SortByBalance = True Then SortbyCustomer = True
        If SortbyName = True Then SortbyCustomer = True
        PrintCustAddr = PrintCustAddress
        PrintShipAddr = PrintShipAddress
        ' IncludeAddress is set when either customer or shipping addresses are requested.
        If PrintCustAddr Or PrintShipAddr Then
            IncludeAddress = True
        Else
            IncludeAddress = 0
        End If
        ' Due date and days-overdue columns are always laid out for detail reports.
        IncludeDueDate = True
        '   Read the Maincards (Customer names)
        If MainCardsHaveBeenRead = False Then
            ReadMainCards(TotMainCrdSub)
            If EscapeKeyPressed Then Exit Sub
            If ExitOkay = False Then Exit Sub
        End If
        ' Customer arrays are sized to the card count and indexed by the card subscript, so index
        ' 0 is never used. The age arrays grow with the invoice rows and are indexed by row.
        ReDim AryCustOverdue(TotMainCrdSub)
        ReDim AryCustDays(TotMainCrdSub)
        ReDim AryCustNbrInv(TotMainCrdSub)
        ReDim AryCustAge1(TotMainCrdSub)
        ReDim AryCustAge2(TotMainCrdSub)
        ReDim AryCustAge3(TotMainCrdSub)
        ReDim AryCustAge4(TotMainCrdSub)
        ReDim AryCustTotal(TotMainCrdSub)
        ReDim AryCustTotalForeign(TotMainCrdSub)
        '   Read EmployeeCards
        Call ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        ForeignSalesFound = False
        '   Read Sales Records
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Invoice details ..."
        ReadingDBase.Show()
        Dim ARPrevCustName As String = ""

        ' InvoiceService issues the OData queries against APIDataFile with the configured tokens
        ' and credentials.
        Dim service As New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim InvCollection As New Collection()

        Dim page As Contracts.Version2.PagedCollection(Of Sale.Invoice)
        Dim invoice As New Sale.Invoice()
        Try
            ' The filter uses "lt" with the day after the as-at date, so invoices dated on the
            ' as-at day itself are included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ' All result pages are gathered before any invoice is processed. Any exception while
            ' paging ends the report with the error message, even if some pages were already
            ' read.
            page = service.GetRange(APIDataFile, sX, APICredentials)

            For Each invoice In page.Items
                InvCollection.Add(invoice)
            Next
            ' Each further page is requested with the query string of the previous page's
            ' NextPageLink, until the service returns no link.
            Do While page.NextPageLink IsNot Nothing
                page = service.GetRange(APIDataFile, page.NextPageLink.Query, APICredentials)
                For Each invoice In page.Items
                    InvCollection.Add(invoice)
                Next
            Loop
        Catch ex As Exception
            sX = "Invoices could not be read: " & ex.Message
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            ReadingDBase.Close()
            MainWrapup() : Exit Sub
        End Try

        For Each XSale In InvCollection
            ' The invoice count is known only after every page is collected, so the progress bar
            ' is set up when the first invoice is processed.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvCollection.Count
                Progress.Text = "Reading Sales Invoices"
                Progress.Show()
                ProgressShowing = True
            End If
            sSaleUID = XSale.UID.ToString
            XCustUID = XSale.Customer.UID.ToString
            ' A customer UID that is not found among the main cards gives a subscript below 1.
            ' Such an invoice is skipped, but it still advances the progress count at L7.
            CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
            If CustSub < 1 Then GoTo L7
            sCrtInvNo = XSale.Number
            ' The first 10 characters of the invoice date are treated as day/month/year. They are
            ' flipped so that a plain string comparison with the as-at bound follows date order.
            sXDate = Left(XSale.Date, 10)
            '   Fix for database start date bug
            sX = sXDate
            Call FlipDateNZ(sX)
            If sX > sFlippedToDate Then GoTo L7
            sXStatus = XSale.Status.ToString
            ' Closed invoices are left out of receivables.
            If sXStatus = "Closed" Then GoTo L7
            XSaleTot = XSale.TotalAmount
            XBalance = XSale.BalanceDueAmount
            ' An exception while reading the foreign amounts or the currency code leaves zero
            ' foreign amounts and an empty code. An empty code marks the sale as local everywhere
            ' below.
            Try
                XSaleTotForeign = XSale.TotalAmountForeign
                XBalanceForeign = XSale.BalanceDueAmountForeign
                sCrtForeignCode = XSale.ForeignCurrency.Code
            Catch ex As Exception
                XSaleTotForeign = 0
                XBalanceForeign = 0
                sCrtForeignCode = ""
            End Try
            sCrtPaymentDue = XSale.Terms.PaymentIsDue.ToString
            sBalDueDate = Left(XSale.Terms.DueDate, 10)
            ' Days overdue counted from the due date to the as-at date. For example, a due date 10
            ' days before the as-at date gives 10, and a due date after it gives a negative count.
            NbrDays = DateDiff(DateInterval.Day, CDate(sBalDueDate), CDate(sToDate))
            Okay = False
            ' With overdue-only on, an invoice is kept only if its due date is not after the as-at
            ' date and it has a nonzero balance with a positive day count. Otherwise any nonzero
            ' balance is kept. Both paths mark the customer so that it can appear in the tick
            ' list.
            If ShowOverdueOnly = True Then
                '   Fix for database start date bug
                sX = sBalDueDate
                Call FlipDateNZ(sX)
                If sX > sFlippedToDate Then GoTo L7
                If XBalance <> 0 And NbrDays > 0 Then
                    Okay = True
                    AryCustOverdue(CustSub) = True
                End If
            Else
                If XBalance <> 0 Then
                    Okay = True
                    AryCustOverdue(CustSub) = True
                End If
            End If
            If Okay = False Then GoTo L7
            '   Check UseShippingAddress
            ReDim sSplitAddr(4)
            Try
                sSplitAddr = Split(XSale.ShipToAddress, vbCrLf)
            Catch ex As Exception
                sSplitAddr(0) = ""
            End Try
            ARPrevCustName = sSplitAddr(0)
            '   Get SalesPerson Sub
            Try
                XSalespersonUID = XSale.Salesperson.UID.ToString
                EmplSub = BinarySearch(EmplCardUID, XSalespersonUID, TotEmplSub)
                If EmplSub < 1 Then
                    EmplSub = 0
                End If
            Catch ex As Exception
                EmplSub = 0
            End Try
            ' Linear search of the shipping list by the first address line. An unseen address is
            ' appended, so every kept invoice ends up with a ShipSub of 1 or more.
            ShipSub = 0
            For I = 1 To TotShippingSub
                If AryShippingAddress(I) = sSplitAddr(0) Then ShipSub = I : Exit For
            Next I
            '   Add shipping if needed
            If ShipSub = 0 Then
                TotShippingSub = TotShippingSub + 1
                If TotShippingSub > MaxShippingSub Then
                    MaxShippingSub = MaxShippingSub + 400
                    ReDim Preserve AryShippingAddress(MaxShippingSub)
                    ReDim Preserve AryShippingDays(MaxShippingSub)
                    ReDim Preserve AryShippingNbrInv(MaxShippingSub)
                End If
                AryShippingAddress(TotShippingSub) = sSplitAddr(0)
                ShipSub = TotShippingSub
            End If
            ' A summary keeps one row per customer and currency, and also per first address line
            ' when UseShippingAddress is set. The loop does not exit on a match, so the last
            ' matching row is the one reused. FindTheAgeColumn then reads sCrtPaymentDue, sXDate
            ' and sBalDueDate for this invoice to set N.
            If SummaryReport = True Then
                '   Only store one Inv for each customer (or shipping address) if UseShippingAddress = False 
                ArySub = 0
                For I = 1 To TotInvSub
                    If AryCustSub(I) <> CustSub Then Continue For
                    If ArySaleForeignCode(I) <> sCrtForeignCode Then Continue For
                    If UseShippingAddress And AryShipAddr1(I) <> sSplitAddr(0) Then Continue For
                    ArySub = I
                Next I
                sTxt = sCrtInvNo
                sX = sCrtPaymentDue
                MM = Val(Mid(sXDate, 4, 2)) : sX2 = sFlippedToDate
                Call FindTheAgeColumn(N)
                '   Update AryCustAge array
                If sCrtForeignCode = "" Or ConvertToLocal Then
                    TotV = XBalance
                Else
                    TotV = XBalanceForeign
                End If
            End If
            ' And binds tighter than Or here, so a new row is added for every detail invoice, or
            ' for a summary invoice that matched no existing row.
            If SummaryReport = True And ArySub = 0 Or DetailReport = True Then
                TotInvSub = TotInvSub + 1
                ' The age arrays are grown here together with the row arrays, because summary rows
                ' index them by row number.
                If TotInvSub > MaxInvSub Then
                    MaxInvSub = MaxInvSub + 500
                    ReDim Preserve AryCustSub(MaxInvSub)
                    ReDim Preserve AryDate(MaxInvSub)
                    ReDim Preserve AryInvNo(MaxInvSub)
                    ReDim Preserve AryTotal(MaxInvSub)
                    ReDim Preserve AryPaymentDue(MaxInvSub)
                    ReDim Preserve AryBalDueDate(MaxInvSub)
                    ReDim Preserve AryDueDays(MaxInvSub)
                    ReDim Preserve AryPaid(MaxInvSub)
                    ReDim Preserve AryBalance(MaxInvSub)
                    ReDim Preserve AryShipAddr1(MaxInvSub)
                    ReDim Preserve AryShipAddr2(MaxInvSub)
                    ReDim Preserve AryShipAddr3(MaxInvSub)
                    ReDim Preserve AryShipAddr4(MaxInvSub)
                    ReDim Preserve AryShipAddr5(MaxInvSub)
                    ReDim Preserve AryShipListSub(MaxInvSub)
                    ReDim Preserve ArySalesPersonSub(MaxInvSub)
                    ReDim Preserve ArySaleForeignCode(MaxInvSub)
                    ReDim Preserve AryTotalForeign(MaxInvSub)
                    ReDim Preserve AryBalanceForeign(MaxInvSub)
                    ReDim Preserve AryCustAge1(MaxInvSub)
                    ReDim Preserve AryCustAge2(MaxInvSub)
                    ReDim Preserve AryCustAge3(MaxInvSub)
                    ReDim Preserve AryCustAge4(MaxInvSub)
                End If
                If UseShippingAddress Then
                    AryCustSub(TotInvSub) = CustSub
                Else
                    AryCustSub(TotInvSub) = CustSub
                End If
                AryDate(TotInvSub) = sXDate
                AryInvNo(TotInvSub) = sCrtInvNo
                AryTotal(TotInvSub) = XSaleTot
                AryPaymentDue(TotInvSub) = sCrtPaymentDue
                AryBalDueDate(TotInvSub) = sBalDueDate
                AryDueDays(TotInvSub) = NbrDays
                AryPaid(TotInvSub) = XPaid
                ArySalesPersonSub(TotInvSub) = EmplSub
                ArySaleForeignCode(TotInvSub) = sCrtForeignCode
                AryTotalForeign(TotInvSub) = XSaleTotForeign
                AryShipAddr1(TotInvSub) = sSplitAddr(0)
                ' A missing address line falls back to empty text.
                Try
                    AryShipAddr2(TotInvSub) = sSplitAddr(1)
                Catch ex As Exception
                    AryShipAddr2(TotInvSub) = ""
                End Try
                Try
                    AryShipAddr3(TotInvSub) = sSplitAddr(2)
                Catch ex As Exception
                    AryShipAddr3(TotInvSub) = ""
                End Try
                Try
                    AryShipAddr4(TotInvSub) = sSplitAddr(3)
                Catch ex As Exception
                    AryShipAddr4(TotInvSub) = ""
                End Try
                Try
                    AryShipAddr5(TotInvSub) = sSplitAddr(4)
                Catch ex As Exception
                    AryShipAddr5(TotInvSub) = ""
                End Try
                AryShipListSub(TotInvSub) = ShipSub
            End If
            ' When no existing row matched, ArySub becomes the row just added. The row gains the
            ' bucket amount, local and foreign balances, and the customer totals gain the balances
            ' too.
            If SummaryReport = True Then
                If ArySub = 0 Then ArySub = TotInvSub
                ArySaleForeignCode(ArySub) = sCrtForeignCode
                If N = 1 Then AryCustAge1(ArySub) = AryCustAge1(ArySub) + TotV
                If N = 2 Then AryCustAge2(ArySub) = AryCustAge2(ArySub) + TotV
                If N = 3 Then AryCustAge3(ArySub) = AryCustAge3(ArySub) + TotV
                If N = 4 Then AryCustAge4(ArySub) = AryCustAge4(ArySub) + TotV
                AryBalance(ArySub) = AryBalance(ArySub) + XBalance
                AryBalanceForeign(ArySub) = AryBalanceForeign(ArySub) + XBalanceForeign

                AryCustTotal(CustSub) = AryCustTotal(CustSub) + XBalance
                AryCustTotalForeign(CustSub) = AryCustTotalForeign(CustSub) + XBalanceForeign

            End If
            ' A detail row holds just its own balance, while the customer total still sums every
            ' kept invoice. The tick list and the balance sort key use that total.
            If DetailReport = True Then
                AryBalance(TotInvSub) = XBalance
                AryBalanceForeign(TotInvSub) = XBalanceForeign
                ArySaleForeignCode(TotInvSub) = sCrtForeignCode
                AryCustTotal(CustSub) = AryCustTotal(CustSub) + XBalance
                AryCustTotalForeign(CustSub) = AryCustTotalForeign(CustSub) + XBalanceForeign
            End If
            ' Only sales with a foreign currency code reach UpdateSalesCurrencyCodeArray.
            If sCrtForeignCode <> "" Then Call UpdateSalesCurrencyCodeArray()
' Every invoice, kept or skipped, lands here to advance the progress bar. DoEvents lets the dialog
' repaint during a long read.
L7:
            RecCount = RecCount + 1
            '   Update Progress Bar
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next XSale
        '   Finished reading Sale Record
        ReadingDBase.Close()
        If ProgressShowing Then Progress.Close() : ProgressShowing = False
        If EscapeKeyPressed Then Exit Sub
        ' When no foreign sale was seen, all figures are treated as local from here on.
        If ForeignSalesFound = 0 Then ConvertToLocal = True
        '   Get customers to print
        ReDim TickBoxUID(TotMainCrdSub)
        ReDim AryTBListSelected(TotListSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        If UseShippingAddress = 0 Then
            '   List All customers that have eligable transactions
            For CrtSub = 1 To TotMainCrdSub
                If AryCustTotal(CrtSub) = 0 Then Continue For
                If AryCustOverdue(CrtSub) = True Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(MainCrdName(CrtSub), CrtSub))
                    TickBoxUID(CrtSub) = MainCrdRecordUID(CrtSub)
                End If
            Next CrtSub
        End If
        '   List All Shipping addresses 
        If UseShippingAddress Then
            For ShipSub = 1 To TotShippingSub
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryShippingAddress(ShipSub), ShipSub))
            Next ShipSub
        End If
        ' NbrTotCust sizes the selection array to match whichever list is offered: shipping
        ' addresses or all main cards.
        If UseShippingAddress Then
            NbrTotCust = TotShippingSub
            FilterTickBoxes.Text = "Shipping Addresses"
            FilterTickBoxes.CanPreSelect = False
        Else
            NbrTotCust = TotMainCrdSub
            FilterTickBoxes.Text = "Customers"
            FilterTickBoxes.CanPreSelect = True
        End If
        ReDim AryTBItemSelected(NbrTotCust)
        FilterTickBoxes.TotTBSub = NbrTotCust
        FilterTickBoxes.CurrentArray = "SALESR"
        FilterTickBoxes.LblHeading.Text = "Select your Customers"
        FilterTickBoxes.Showing = True
        '   Ask which Customers or Shipping addresses to include in the report
        '   and whether to use UseShippingAddress instead of Customer name
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
        FilterTickBoxes.ShowDialog()
        If ExitOkay = False Then MainWrapup() : Exit Sub
        '   Ask for currency filters
        SelectedCurrCode = ""
        ' A currency is asked for only when foreign sales exist and amounts are not being
        ' converted. The rows are then scanned for one whose code equals the selection, where an
        ' empty code means local, and the report ends with a message if there is none.
        If ForeignSalesFound And Not ConvertToLocal Then
            SingleCurrency = True
            FilterCurrency.ShowDialog()
            If ExitOkay = False Then Exit Sub
            N = 0
            For CrtSub = 1 To TotInvSub
                If ArySaleForeignCode(CrtSub) = SelectedCurrCode Then N = True
            Next CrtSub
            '   if there are no eligable transactions then display message and exit
            If N = 0 Then
                sX = SelectedCurrCode
                If sX = "" Then sX = "LOCAL"
                sTxt = "No transactions found for Selected Currency = " & sX : iMsgR = CShort(MsgBox(sTxt, vbOKOnly, "No data for report"))
                MainWrapup() : Exit Sub
            End If
        Else
            ConvertToLocal = True
        End If
        '   clean up some arrays and sort the output 
        If SummaryReport Then
            SortSub = 0 : ReDim SortArray(TotInvSub)
            For CrtSub = 1 To TotInvSub
                sCrtForeignCode = ArySaleForeignCode(CrtSub)
                Okay = True
                ' Without conversion, a row is kept when "ALL" is chosen, or when the selection is
                ' empty and the row is local, or when the codes match. Local rows get "  LOC" so
                ' that they group apart from foreign codes, and blanks are used when currencies
                ' should not split the order.
                If ForeignSalesFound Then
                    If ConvertToLocal = 0 Then
                        Okay = False
                        If SelectedCurrCode = "ALL" Then
                            Okay = True
                        Else
                            If SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then Okay = True
                            If sCrtForeignCode = SelectedCurrCode Then Okay = True
                        End If
                    End If
                    If Okay = False Then Continue For
                    If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                    If ConvertToLocal Then sCrtForeignCode = Space(5)
                Else
                    sCrtForeignCode = Space(5)
                End If
                '   Check customer is wanted
                If Not UseShippingAddress Then
                    CustSub = AryCustSub(CrtSub)
                    If Not AryTBItemSelected(CustSub) Then Continue For
                Else
                    ShipSub = AryShipListSub(CrtSub)
                    If Not AryTBItemSelected(ShipSub) Then Continue For
                End If
                If UseShippingAddress Then
                    sXCust = Left(AryShipAddr1(CrtSub), 30)
                Else
                    sXCust = Left(MainCrdName(CustSub), 30)
                End If
                ' The name and address are padded and cut to exactly 30 characters so that every
                ' later field starts at a fixed position in the key.
                If Len(sXCust) < 30 Then sXCust = sXCust & Space(30 - Len(sXCust))
                sXCust = Left(sXCust, 30) : sXAddr = AryShipAddr1(CrtSub)
                If Len(sXAddr) < 30 Then sXAddr = sXAddr & Space(30 - Len(sXAddr))
                sXAddr = Left(sXAddr, 30)
                SortSub = SortSub + 1 : sXSub = LTrim(Str(CrtSub)) : SortLen = 86
                SortArray(SortSub) = Space(SortLen)
                If SortbyCustomer Then
                    Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                    Mid(SortArray(SortSub), 6, 30) = Left(sXCust, 30)
                    Mid(SortArray(SortSub), 36, 30) = Left(sXAddr, 30)
                    Mid(SortArray(SortSub), 66, 6) = sXDate
                    Mid(SortArray(SortSub), 72, 10) = sXInvNo
                End If
                ' The row number always sits in the last five positions, so after sorting
                ' Right(key, 5) recovers the row.
                Mid(SortArray(SortSub), 82, 5) = sXSub
            Next CrtSub
        End If
        ' Detail keys use the same currency and selection filtering as summary keys. The invoice
        ' and due dates are flipped according to WinDateFormat so that they sort as text.
        If DetailReport Then
            SortSub = 0
            ReDim SortArray(TotInvSub)
            For CrtSub = 1 To TotInvSub
                sCrtForeignCode = ArySaleForeignCode(CrtSub)
                Okay = True
                If ForeignSalesFound Then
                    If ConvertToLocal = 0 Then
                        Okay = False
                        If SelectedCurrCode = "ALL" Then
                            Okay = True
                        Else
                            If SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then Okay = True
                            If sCrtForeignCode = SelectedCurrCode Then Okay = True
                        End If
                    End If
                    If Okay = False Then Continue For
                    If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                    If ConvertToLocal Then sCrtForeignCode = Space(5)
                Else
                    sCrtForeignCode = Space(5)
                End If
                '   Check customer is wanted
                If Not UseShippingAddress Then
                    CustSub = AryCustSub(CrtSub)
                    If Not AryTBItemSelected(CustSub) Then Continue For
                Else
                    ShipSub = AryShipListSub(CrtSub)
                    If Not AryTBItemSelected(ShipSub) Then Continue For
                End If
                If UseShippingAddress Then
                    sXCust = Left(AryShipAddr1(CrtSub), 30)
                Else
                    sXCust = Left(MainCrdName(CustSub), 30)
                End If
                If Len(sXCust) < 30 Then sXCust = sXCust & Space(30 - Len(sXCust))
                sXCust = Left(sXCust, 30)
                sXAddr = AryShipAddr1(CrtSub)
                If Len(sXAddr) < 30 Then sXAddr = sXAddr & Space(30 - Len(sXAddr))
                sXAddr = Left(sXAddr, 30)
                sCrtInvNo = ""
                sXDate = ""
                sXBal = ""
                '  get print values
                sCrtInvNo = AryInvNo(CrtSub)
                sX = AryDate(CrtSub)
                If WinDateFormat = "DMY" Then
                    Call FlipDateNZ(sX)
                Else
                    Call FlipDateUS(sX)
                End If
                sXDate = sX
                sXInvNo = AryInvNo(CrtSub)
                sX = AryBalDueDate(CrtSub)
                If WinDateFormat = "DMY" Then
                    Call FlipDateNZ(sX)
                Else
                    Call FlipDateUS(sX)
                End If
                sXDue = sX
                CustSub = AryCustSub(CrtSub)
                TotBal = AryCustTotal(CustSub)
                ' When sorting by balance, a zero customer total is replaced by 1. The key is then
                ' the first 10 characters of 499999999.00, which is "0499999999".
                If TotBal = 0 And SortByBalance Then TotBal = 1
                ' Subtracting the customer total from a large constant makes bigger balances sort
                ' first when keys are compared as ascending text. For example, a total of 1200
                ' gives 499998800, which is formatted as "0499998800.00". Mid then keeps only the first
                ' 10 characters of the value.
                sXBal = Format(500000000 - TotBal, "0000000000.00")
                Do While Len(sXBal) < 10 : sXBal = "0" & sXBal : Loop
                EmplSub = ArySalesPersonSub(CrtSub)
                If EmplSub > 0 Then
                    sCrtSPersonName = EmplName(EmplSub)
                Else
                    sCrtSPersonName = "Unallocated "
                End If
                ' Mid writes at most the given length into the blank key, so a shorter value
                ' leaves trailing spaces and the next field stays aligned.
                SortSub = SortSub + 1 : sXSub = LTrim(Str(CrtSub)) : SortLen = 86
                SortArray(SortSub) = Space(SortLen)
                If DetailReport Then
                    If SortbyCustomer Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 30) = sXCust
                        Mid(SortArray(SortSub), 36, 30) = sXAddr
                        Mid(SortArray(SortSub), 66, 6) = sXDate
                        Mid(SortArray(SortSub), 72, 10) = sXInvNo
                    ElseIf SortbyDate Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 6) = sXDate
                        Mid(SortArray(SortSub), 12, 30) = sXCust
                        Mid(SortArray(SortSub), 42, 10) = sXInvNo
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortByInvoice Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 10) = sXInvNo
                        Mid(SortArray(SortSub), 16, 30) = sXCust
                        Mid(SortArray(SortSub), 46, 6) = sXDate
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortbyDueDate Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 6) = sXDue
                        Mid(SortArray(SortSub), 12, 30) = sXCust
                        Mid(SortArray(SortSub), 42, 10) = sXInvNo
                        Mid(SortArray(SortSub), 52, 30) = sXAddr
                    ElseIf SortByBalance = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 10) = sXBal
                        Mid(SortArray(SortSub), 16, 30) = sXCust
                        Mid(SortArray(SortSub), 46, 30) = sXAddr
                        Mid(SortArray(SortSub), 76, 6) = sXDate
                    ElseIf SortBySalesPerson = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 30) = sCrtSPersonName
                        Mid(SortArray(SortSub), 36, 30) = sXCust
                        Mid(SortArray(SortSub), 66, 6) = sXDate
                        Mid(SortArray(SortSub), 72, 10) = sXInvNo
                    End If
                End If
                Mid(SortArray(SortSub), 82, 5) = sXSub
            Next CrtSub
        End If
        TotSortSub = SortSub
        ' Sorts the keys from 1 to TotSortSub in the order chosen by sSortOrder.
        Call QSort(SortArray, 1, TotSortSub, sSortOrder)
        '   Initialise the NameCol, BalCol, Age1Col, Age2Col, DaysOverCol columns that will be treated differently
        sX = "ABCDEFGHIJKL"
        ' A summary puts the name in A, the balance in B and the ages in C to F, and F is the
        ' rightmost column.
        If SummaryReport = True Then
            NextCol = 1
            NameCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            BalCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age1Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age2Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age3Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age4Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = Age4Col
        End If
        If DetailReport Then
            NameCol = "A" : NextCol = 1
            InvNoCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            DateCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            BalCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age1Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age2Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age3Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Age4Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = Age4Col
            If IncludeDueDate = True Then
                DueDateCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                DaysOverCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = DaysOverCol
            End If
        End If
        ' The default is a body font of 9 with 66 portrait and 48 landscape lines unless saved
        ' line counts exist. RptLines is the threshold at which the loop starts a new page.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
        End If
        RptLines = PtrtLines
        '   Open files and create headings
        PrnOrient = Excel.XlPageOrientation.xlPortrait
        ' For file output the user picks the workbook name, and the sheet is opened in portrait
        ' with writing starting at row 1. A cancelled name dialog ends the report.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            Call OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If
        For SortSub = 1 To TotSortSub
            ' In Demo mode, once more than 30 lines are written and Lorlaro is not set,
            ' sCeasePrinting is written and the loop stops as if cancelled.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow = XLRow + 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting : PrtCancelled = True : Exit For
            End If
            ' When the line count reaches the page length, NewPage is requested without NeedHdg.
            ' DoNewPage then only clears the flag unless NewPageFlag forces a break.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
            If NeedHdg Or NewPage Then
                '   Do New Page, Close Old one if necessary
                Call DoNewPage()
            End If
            If PrtCancelled Then Exit For
            If SummaryReport Then
                ' Val ignores the trailing spaces of the right-aligned row number in the key.
                CrtSub = Val(Right(SortArray(SortSub), 5))
                CustSub = AryCustSub(CrtSub)
            Else
                CrtSub = Val(Right(SortArray(SortSub), 5))
                CustSub = AryCustSub(CrtSub)
                EmplSub = ArySalesPersonSub(CrtSub)
                If EmplSub > 0 Then
                    sCrtSPersonName = EmplName(EmplSub)
                Else
                    sCrtSPersonName = "Unallocated SalesPerson"
                End If
            End If
            ' The grouping name is the first address line when grouping or printing by shipping
            ' address, and the card name otherwise. ShipSub is refreshed only in the first case.
            If UseShippingAddress Or PrintShipAddr Then
                sCrtCustName = AryShipAddr1(CrtSub)
                ShipSub = AryShipListSub(CrtSub)
            Else
                sCrtCustName = MainCrdName(CustSub)
            End If
            sCrtPaymentDue = AryPaymentDue(CrtSub)
            sBalDueDate = AryBalDueDate(CrtSub)
            sCrtForeignCode = ArySaleForeignCode(CrtSub)
            '   Print the Currency Code heading if required
            If ForeignSalesFound And Not ConvertToLocal And Not CurrencyPrinted Then
                If sCrtForeignCode = "" Then
                    sCurrencyText = "Local Currency"
                Else
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                            Exit For
                        End If
                    Next J
                End If
                XLWS.Cells(XLRow, "A").Font.bold = True
                XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                XLWS.Cells(XLRow, "A").Value = sCurrencyText
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Font.bold = False
                CurrencyPrinted = True
            End If
            '   Print the Salesperson if required
            If DetailReport And SortBySalesPerson And sCrtSPersonName <> sLastSPName Then
                If sLastSPName <> "" Then
                    sTotalType = "CUST" : Call PrintCustSummary()
                    '   Print the total for the salesperson
                    sTotalType = "SALESP" : Call PrintCustSummary()
                    CustBalance = 0 : CustTotAge1 = 0 : CustTotAge2 = 0 : CustTotAge3 = 0 : CustTotAge4 = 0
                    SPBalance = 0 : SPTotAge1 = 0 : SPTotAge2 = 0 : SPTotAge3 = 0 : SPTotAge4 = 0
                End If
                If TotLines >= RptLines - 5 Then NewPage = True : NeedHdg = False
                If NewPageFlag And SortbyCustomer = True And SomethingPrinted Then NewPage = True

                If NeedHdg Or NewPage Then
                    '   Do New Page, Close Old one if necessary
                    Call DoNewPage()
                End If
                '   Print name of salesperson

                XLWS.Cells(XLRow, NameCol).font.bold = True : XLWS.Cells(XLRow, NameCol).Value = sCrtSPersonName : XLRow = XLRow + 1
                XLWS.Cells(XLRow, NameCol).font.bold = False
                sLastCustName = ""
            End If
            '   Do new customer if anything has changed
            If sCrtCustName <> sLastCustName Or PrintShipAddr And CrtSub <> LastInvSub Then
                If sLastCustName <> "" And DetailReport = True Then
                    sTotalType = "CUST" : Call PrintCustSummary()
                End If
                ' A new group that would start within 5 lines of the page end goes to a new page.
                ' NewPageFlag with customer sort also starts each customer after the first on its
                ' own page.
                If TotLines >= RptLines - 5 Then NewPage = True : NeedHdg = False
                If NewPageFlag And SortbyCustomer = True And SomethingPrinted Then NewPage = True
                If NeedHdg Or NewPage Then
                    '   Do New Page, Close Old one if necessary
                    Call DoNewPage()
                End If
                CustBalance = 0
                NbrCustItems = 0 : sLastCustName = sCrtCustName : LastCustSub = CustSub : LastInvSub = CrtSub
                Line1Printed = 0 : Line2Printed = 0 : Line3Printed = 0 : Line4Printed = 0 : Line5Printed = 0
            End If
            ' Only the first item of a group carries the customer name, and later items leave it
            ' blank.
            If NbrCustItems = 0 Then sInvCustName = sCrtCustName
            If NbrCustItems <> 0 Then
                If IncludeAddress Then sInvCustName = "" Else sInvCustName = ""
            End If
            ' These conditions pick local amounts for local rows or when converting, and foreign
            ' amounts otherwise. Exactly one of the two blocks runs for any row.
            If ArySaleForeignCode(CrtSub) = "" Or ConvertToLocal Then
                XBalance = AryBalance(CrtSub)
                XTotal = AryTotal(CrtSub)
            End If
            If ArySaleForeignCode(CrtSub) <> "" And Not ConvertToLocal Then
                XBalance = AryBalanceForeign(CrtSub)
                XTotal = AryTotalForeign(CrtSub)
            End If

            ' PrepareFigs turns each amount into text with 2 decimals within NbrWdth, and the
            ' detail and summary cells use that text.
            FmtStr = XBalance : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtBalance = FmtStr
            FmtStr = XTotal : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtInvAmt = FmtStr
            '   Print the detail line
            If DetailReport = True Then
                sCrtInvDate = AryDate(CrtSub)
                If WinDateFormat = "DMY" Then Call FixdateNZ(sCrtInvDate, BadDate)
                sCrtInvNo = AryInvNo(CrtSub)
                sCrtCurrency = Left(SortArray(SortSub), 5)
                sDueDate = AryBalDueDate(CrtSub)
                ' Days overdue are formatted with -1 decimals and a length of 5, and the raw count
                ' is also kept in NbrDays.
                FmtStr = AryDueDays(CrtSub)
                Call PrepareFigs(FmtStr, -1, 5, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sDueDays = FmtStr
                NbrDays = AryDueDays(CrtSub)
            End If
            NbrCustItems = NbrCustItems + 1
            '   Print the summary line for the customer
            If SummaryReport Then
                XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                XLWS.Cells(XLRow, BalCol).Value = sCrtBalance
                ' Age figures come from the row's own entries in the age arrays, and each row adds
                ' them once into the grand age totals.
                XLWS.Cells(XLRow, Age1Col).Value = AryCustAge1(CrtSub)
                XLWS.Cells(XLRow, Age2Col).Value = AryCustAge2(CrtSub)
                XLWS.Cells(XLRow, Age3Col).Value = AryCustAge3(CrtSub)
                XLWS.Cells(XLRow, Age4Col).Value = AryCustAge4(CrtSub)
                XLRow = XLRow + 1
                TotLines = TotLines + 1
                SubTotAge1 = SubTotAge1 + AryCustAge1(CrtSub)
                SubTotAge2 = SubTotAge2 + AryCustAge2(CrtSub)
                SubTotAge3 = SubTotAge3 + AryCustAge3(CrtSub)
                SubTotAge4 = SubTotAge4 + AryCustAge4(CrtSub)
            End If
            If DetailReport Then
                ' The first invoice of a group prints the name bold on its own line. Contact and
                ' phone follow on the next line, two spaces apart, when sorting by customer or
                ' salesperson outside shipping mode and either value is present.
                If NbrCustItems = 1 Then
                    XLWS.Cells(XLRow, NameCol).Font.bold = True
                    XLWS.Cells(XLRow, NameCol).Value = sCrtCustName    '   Print the customer name
                    XLRow = XLRow + 1 : TotLines = TotLines + 1
                    XLWS.Cells(XLRow, NameCol).Font.bold = False
                    If (SortbyCustomer Or SortBySalesPerson) And Not UseShippingAddress Then
                        '   Print the customer contact and phone number
                        sX = ""
                        If MainCrdContact(CustSub) <> "" Then sX = MainCrdContact(CustSub)
                        If MainCrdPhone1(CustSub) <> "" Then sX = sX & "  " & MainCrdPhone1(CustSub)
                        If sX <> "" Then
                            XLWS.Cells(XLRow, NameCol).Value = sX
                            XLRow = XLRow + 1 : TotLines = TotLines + 1
                        End If
                    End If
                Else

                End If

                ' The leading apostrophe makes Excel keep the invoice number and date as typed
                ' text rather than converting them.
                XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtInvDate
                XLWS.Cells(XLRow, BalCol).Value = sCrtBalance

                ' The bucket is worked out again for printing from this row's payment terms and
                ' due date, which were loaded from the arrays above. Every age cell gets 0.00 and
                ' only bucket N shows the balance.
                sXDate = sCrtInvDate
                Call FindTheAgeColumn(N)

                XLWS.Cells(XLRow, Age1Col).Value = "0.00"
                XLWS.Cells(XLRow, Age2Col).Value = "0.00"
                XLWS.Cells(XLRow, Age3Col).Value = "0.00"
                XLWS.Cells(XLRow, Age4Col).Value = "0.00"
                If N = 1 Then XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
                If N = 2 Then XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
                If N = 3 Then XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
                If N = 4 Then XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance

                If IncludeDueDate Then
                    XLWS.Cells(XLRow, DueDateCol).Value = "'" & sDueDate
                    XLWS.Cells(XLRow, DaysOverCol).Value = sDueDays
                End If
                XLRow = XLRow + 1 : TotLines = TotLines + 1
                ' The same balance is added to bucket N of the customer, salesperson and grand
                ' totals. PrintCustSummary prints these at each break.
                If N = 1 Then CustTotAge1 = CustTotAge1 + XBalance
                If N = 2 Then CustTotAge2 = CustTotAge2 + XBalance
                If N = 3 Then CustTotAge3 = CustTotAge3 + XBalance
                If N = 4 Then CustTotAge4 = CustTotAge4 + XBalance
                If N = 1 Then SPTotAge1 = SPTotAge1 + XBalance
                If N = 2 Then SPTotAge2 = SPTotAge2 + XBalance
                If N = 3 Then SPTotAge3 = SPTotAge3 + XBalance
                If N = 4 Then SPTotAge4 = SPTotAge4 + XBalance
                If N = 1 Then SubTotAge1 = SubTotAge1 + XBalance
                If N = 2 Then SubTotAge2 = SubTotAge2 + XBalance
                If N = 3 Then SubTotAge3 = SubTotAge3 + XBalance
                If N = 4 Then SubTotAge4 = SubTotAge4 + XBalance
            End If
            SomethingPrinted = True : NbrItems = NbrItems + 1
            '   Update total Balance
            If SummaryReport = True Then
                ' The summary grand balance and the grand age totals both build up here, so the
                ' Total Due line matches the sum of the printed rows.
                CustBalance = CustBalance + XBalance : TotBalance = TotBalance + XBalance
            Else
                CustBalance = CustBalance + XBalance : SPBalance = SPBalance + XBalance
                TotBalance = TotBalance + XBalance
            End If
            ' Overdue days and invoice counts are added per card or per shipping address.
            ' PrintCustSummary divides one by the other at the group's total line.
            If Not UseShippingAddress Then
                AryCustDays(CustSub) = AryCustDays(CustSub) + AryDueDays(CrtSub)
                AryCustNbrInv(CustSub) = AryCustNbrInv(CustSub) + 1
            Else
                AryShippingDays(ShipSub) = AryShippingDays(ShipSub) + AryDueDays(CrtSub)
                AryShippingNbrInv(ShipSub) = AryShippingNbrInv(ShipSub) + 1
            End If
            ' The last names and the shipping subscript drive change detection on the next row and
            ' tell PrintCustSummary which group's days to average.
            sLastCustName = sCrtCustName
            sLastSPName = sCrtSPersonName
            LastShipSub = ShipSub
        Next SortSub
        '   Finished printing
        If Not PrtCancelled Then
            ' After the loop the open customer total is closed, plus the salesperson total when
            ' sorting by salesperson, and then the grand total follows.
            If SomethingPrinted Then
                '   Print summary of last customer
                If DetailReport Then
                    If SortBySalesPerson Then
                        sTotalType = "CUST" : Call PrintCustSummary()
                        '   Print the total for the salesperson
                        sTotalType = "SALESP" : Call PrintCustSummary()
                    Else
                        sTotalType = "CUST" : Call PrintCustSummary()
                    End If
                End If
                'Print Grand TOTAL 
                sTotalType = "GTOT" : Call PrintCustSummary()
                ' The footer with the item count and sort name is skipped only when per-customer
                ' page breaks are on. Later tests override earlier ones, so a balance sort, which
                ' also sets SortbyCustomer, is described as "Aged Customer balance".
                If (NewPageFlag And SortbyCustomer) = 0 Then
                    sX = ""
                    If SortbyDate Then sX = "Invoice date"
                    If SortbyCustomer Then
                        If Not UseShippingAddress Then
                            sX = "Customer"
                        Else
                            sX = "Shipping Address"
                        End If
                    End If
                    If SortByInvoice Then sX = "Invoice"
                    If SortbyDueDate Then sX = "Due date"
                    If SortByBalance Then sX = "Aged Customer balance"
                    If SortByCurrency Then sX = "Currency"
                    XLWS.Cells(XLRow, NameCol).Value = Str(NbrItems) & " items sorted by " & sX
                    XLRow = XLRow + 1
                    If ShowOverdueOnly = False Then
                        XLWS.Cells(XLRow, NameCol).Value = "Invoice Status: All open invoices"
                    Else
                        XLWS.Cells(XLRow, NameCol).Value = "Invoice Status: Overdue invoices only"
                    End If

                    XLRow = XLRow + 1
                End If
            Else
                ' Reached when no row passed the currency and selection filters.
                sTxt = "No output to print for Report " : iMsgR = CShort(MsgBox(sTxt, vbOKOnly, "No data for report"))
            End If
        End If
        '   Finished printing so exit
        Call MainWrapup()
    End Sub
    ''' <summary>
    ''' Sets N from 1 to 4 for the current invoice. For the six listed payment terms it first
    ''' replaces sBalDueDate with the invoice date, so those invoices are aged by invoice date. It
    ''' then compares the flipped date against AgeColDate from the oldest boundary down, so the
    ''' first bound that is not exceeded picks the bucket.
    ''' </summary>
    Private Sub FindTheAgeColumn(ByRef N As Integer)
        '   get the Age Column date for calc the AryCustAge values and printing the Detail
        If sCrtPaymentDue = "CashOnDelivery" Or sCrtPaymentDue = "PrePaid" Or
            sCrtPaymentDue = "InAGivenNumberOfDays" Or sCrtPaymentDue = "NumberOfDaysAfterEOM" Then
            sBalDueDate = sXDate
        End If
        If sCrtPaymentDue = "OnADayOfTheMonth" Or sCrtPaymentDue = "DayOfMonthAfterEOM" Then
            sBalDueDate = sXDate
        End If
        '   Fix for database start date bug
        sX = sBalDueDate : Call FlipDateNZ(sX)
        ' For example, with an as-at month of 03, a date in month 02 is after the end of month 01
        ' (AgeColDate(3)) but not after the end of month 02 (AgeColDate(2)), so N is 2.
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
    ''' Writes one total line chosen by sTotalType: "CUST" for the customer and "SALESP" for the
    ''' salesperson, both only in detail reports, or "GTOT" for the grand total. It underlines the
    ''' row above from the balance column to the right edge, skips a blank row and clears the
    ''' customer totals. Salesperson totals are cleared by the caller.
    ''' </summary>
    Private Sub PrintCustSummary()

        '   Print the total line for the previous detail or underline AryCustAge values for summary customer
        XLWS.Range(XLWS.Cells(XLRow - 1, BalCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous 'liney 1

        If IncludeAddress Then
        End If
        If DetailReport And (sTotalType = "CUST" Or sTotalType = "SALESP") Then
            If sTotalType = "CUST" Then   '   Print the detail total line
                FmtStr = CustBalance : Age1tot = CustTotAge1 : Age2tot = CustTotAge2 : Age3tot = CustTotAge3 : Age4tot = CustTotAge4 : sTxt = "Total Due"
            End If
            If sTotalType = "SALESP" Then
                FmtStr = SPBalance : Age1tot = SPTotAge1 : Age2tot = SPTotAge2 : Age3tot = SPTotAge3 : Age4tot = SPTotAge4 : sTxt = sLastSPName & " - Total Due"
            End If
            ' Total lines are formatted with -1 where detail lines pass FmtDlsn, and a salesperson
            ' total is shown in bold.
            Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            If sTotalType = "SALESP" Then
                XLWS.Cells(XLRow, NameCol).font.bold = True
            End If
            XLWS.Cells(XLRow, NameCol).Value = sTxt
            XLWS.Cells(XLRow, BalCol).Value = sCrtBalance

            FmtStr = Age1tot : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
            FmtStr = Age2tot : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
            FmtStr = Age3tot : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
            FmtStr = Age4tot : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance
            ' The average overdue days come from the group's summed days divided by its invoice
            ' count and are passed to Roundup with 0 places. For example, 61 days over 3 invoices
            ' gives 20.33 before rounding, and a sum that is not positive prints 0.
            If IncludeDueDate Then
                If Not UseShippingAddress Then
                    N = LastCustSub
                    If AryCustDays(N) > 0 And AryCustNbrInv(N) > 0 Then
                        AvgeDays = AryCustDays(N) / AryCustNbrInv(N)
                        Call Roundup(AvgeDays, 0)
                    Else
                        AvgeDays = 0
                    End If
                End If
                If UseShippingAddress Then
                    N = LastShipSub
                    If AryShippingDays(N) > 0 And AryShippingNbrInv(N) > 0 Then
                        AvgeDays = AryShippingDays(N) / AryShippingNbrInv(N)
                        Call Roundup(AvgeDays, 0)
                    Else
                        AvgeDays = 0
                    End If
                End If
                FmtStr = AvgeDays : Call PrepareFigs(FmtStr, -1, 5, NbrWdth, FmtDlsn, "", FmtBrktFound) : sDueDays = FmtStr
                XLWS.Cells(XLRow, DaysOverCol).Value = sDueDays
            End If
        End If
        ' The grand line uses TotBalance and the SubTotAge buckets, then clears them. A double
        ' underline and the RGBC1–RGBC3 fill mark it apart from customer totals.
        If sTotalType = "GTOT" Then
            FmtStr = TotBalance : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, NameCol).Value = "Total Due"
            XLWS.Cells(XLRow, BalCol).Value = sCrtBalance

            FmtStr = SubTotAge1 : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age1Col).Value = sCrtBalance
            FmtStr = SubTotAge2 : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age2Col).Value = sCrtBalance
            FmtStr = SubTotAge3 : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age3Col).Value = sCrtBalance
            FmtStr = SubTotAge4 : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtBalance = FmtStr
            XLWS.Cells(XLRow, Age4Col).Value = sCrtBalance
            TotBalance = 0 : SubTotAge1 = 0 : SubTotAge2 = 0 : SubTotAge3 = 0 : SubTotAge4 = 0
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble 'liney 1
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        ' Advancing two rows leaves one blank row after each total, and TotLines counts both rows
        ' so that page breaks stay in step.
        XLRow = XLRow + 2 : TotLines = TotLines + 2 : XLWS.Cells(XLRow, NameCol).font.bold = False
        '   Re-initialise Totals for this Sub
        CustBalance = 0 : CustTotAge1 = 0 : CustTotAge2 = 0 : CustTotAge3 = 0 : CustTotAge4 = 0
        If IncludeAddress Then
            For I = 1 To 5
            Next I
        End If
    End Sub
    ''' <summary>
    ''' Starts a page and writes the column headings for the current report type. TotLines is reset
    ''' so that the print loop measures the new page from zero.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Sales Receivable"
        If UseShippingAddress Or PrintShipAddr Then HdgText = HdgText & " by Shipping Address"
        If PrintToFile Then

            MergeCols = "CE"

            ' After output has begun, a page that is only full by line count gets no new headings,
            ' and Excel's own paging is left to break it. With NewPageFlag a hard break is
            ' inserted at the current row and headings are repeated.
            If SomethingPrinted Then
                If NeedHdg = False Then NewPage = False : Exit Sub
                If NewPageFlag Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) : NeedHdg = True : PageNbr = 0
            Else   '   For Excel Column breaks
                ' On the first call, existing breaks are cleared, a vertical break is set at
                ' column K, and the sheet is fitted to one page wide with unlimited height.
                XLCol = 1 : XLWS.ResetAllPageBreaks() : XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
                XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
            End If
        End If
        ' ReportHeading writes the title block and advances XLRow and TotLines. It may set
        ' PrtCancelled, which stops any headings being written.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub
        If SummaryReport Then
            XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 20 : XLWS.Columns(NameCol & ":" & NameCol).HorizontalAlignment = Excel.Constants.xlLeft
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, Age4Col)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Columns(BalCol & ":" & Age4Col).ColumnWidth = 10 : XLWS.Columns(BalCol & ":" & Age4Col).Numberformat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, Age4Col)).Font.bold = True
            XLWS.Cells(XLRow, NameCol).Value = "Customer" : XLWS.Cells(XLRow, BalCol).Value = "Total Due"
            '   Write age heading
            MM = Val(Mid(sToDate, 4, 2)) : XLWS.Cells(XLRow, Age1Col).Value = Mths(MM)
            MM = MM - 1   'Jan-1 = Dec
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age2Col).Value = Mths(MM)
            MM = MM - 1   'Jan-1 = Dec
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age3Col).Value = Mths(MM)
            XLWS.Cells(XLRow, Age4Col).Value = "Pre-" & Mths(MM)
            XLRow = XLRow + 1 : TotLines = TotLines + 1
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, Age4Col)).Font.bold = False

            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous 'liney 1
        End If
        ' Detail pages get two heading rows: "Current" and "Days" on the first, and the customer,
        ' date, balance, month, due date and overdue labels on the second, which is then
        ' underlined.
        If DetailReport Then
            XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 20 : XLWS.Columns(NameCol & ":" & NameCol).HorizontalAlignment = Excel.Constants.xlLeft
            XLWS.Columns(DateCol & ":" & DueDateCol).ColumnWidth = 10
            XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Columns(BalCol & ":" & Age4Col).Numberformat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, DaysOverCol)).Font.bold = True
            XLWS.Cells(XLRow, BalCol).Value = "Current"
            If IncludeDueDate Then XLWS.Cells(XLRow, DaysOverCol).Value = "Days"
            XLRow = XLRow + 1 : TotLines = TotLines + 1 : XLWS.Range(XLWS.Cells(XLRow, BalCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, DaysOverCol)).Font.bold = True
            XLWS.Cells(XLRow, NameCol).Value = "Customer" : XLWS.Cells(XLRow, DateCol).Value = "Date" : XLWS.Cells(XLRow, BalCol).Value = "Total Due"
            '   Write age heading
            MM = Val(Mid(sToDate, 4, 2)) : XLWS.Cells(XLRow, Age1Col).Value = Mths(MM)
            MM = MM - 1   'Jan-1 = Dec
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age2Col).Value = Mths(MM)
            MM = MM - 1   'Jan-1 = Dec
            If MM = 0 Then MM = 12
            XLWS.Cells(XLRow, Age3Col).Value = Mths(MM)
            XLWS.Cells(XLRow, Age4Col).Value = "Pre-" & Mths(MM)
            XLWS.Cells(XLRow, DueDateCol).Value = "Due Date"
            XLWS.Cells(XLRow, DaysOverCol).Value = "Overdue"
            XLRow = XLRow + 1 : TotLines = TotLines + 1
            XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, sRightCol)).Font.bold = False

            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous 'liney 1
        End If
    End Sub
End Module
