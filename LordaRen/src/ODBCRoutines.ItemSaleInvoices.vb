Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

    ''' <summary>
    ''' Passes the call to the time billing invoice, order or quote reader according to
    ''' TargetTable, as ReadAPI_Service_Sales_Entries does for service sales.
    ''' </summary>
    Public Sub ReadAPI_Timebilling_Sales_Entries(
        ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
        ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer,
        ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String,
        ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String,
        ByRef sXSalesPerson As String, ByRef XBalance As Decimal)
        ' The three tests are separate, so a TargetTable other than INV, ORD or QTE does nothing,
        ' and all the ByRef values pass through unchanged.
        If TargetTable = "INV" Then ReadAPI_Timebilling_Sales_Invoices(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        If TargetTable = "ORD" Then ReadAPI_Timebilling_Sales_Orders(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        If TargetTable = "QTE" Then ReadAPI_Timebilling_Sales_Quotes(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
    End Sub

    ''' <summary>
    ''' Loads item invoices for one sale (SalesBySource) or the date range and records one invoice
    ''' entry per item line that passes the customer, status and salesperson filters, as
    ''' ReadAPI_Item_Sales_Orders does for orders. Status is O, C or CR; closed sales are kept only
    ''' with IncludeClosedInvoices. If fetching fails, Okay is False and nothing is recorded.
    ''' </summary>
    Public Sub ReadAPI_Item_Sales_Invoices()
        Dim SalePage As PagedCollection(Of ItemInvoice)
        Dim SaleService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim SaleList As New Collection

        ' The waiting window is shown only for date-range reads, though it is closed in both
        ' cases.
        If SalesByDate Then ReadingDBase.Msg.Text = "Requesting Item Sale details ..." : ReadingDBase.Show()
        Try
            If SalesBySource Then
                ' A read by source asks for just the one sale with this UID.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            ' The first page is read, and then each NextPageLink is followed until none is left.
            SalePage = SaleService.GetRange(APIDataFile, sX, APICredentials)
            For Each ThisSale As ItemInvoice In SalePage.Items
                SaleList.Add(ThisSale)
            Next
            Do While SalePage.NextPageLink IsNot Nothing
                SalePage = SaleService.GetRange(APIDataFile, SalePage.NextPageLink.Query, APICredentials)
                For Each ThisSale As ItemInvoice In SalePage.Items
                    SaleList.Add(ThisSale)
                Next
            Loop
        Catch ex As Exception
            ' Any fetch error, not only an empty result, shows this message and sets Okay to
            ' False.
            ReadingDBase.Close()
            iMsgR = MsgBox("No Item Sales found")
            Okay = False
            Exit Sub
        End Try
        ReadingDBase.Close()
        sInvoiceType = "I"
        RecCount = 0
        For Each ThisSale As ItemInvoice In SaleList
            ' A single-sale read shows no progress bar.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SaleList.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Okay serves as this sale's pass flag, and any failed filter below clears it.
            Okay = True
            If ThisSale.Lines Is Nothing Then GoTo NextSale
            sCrtStatus = ""
            ' Any status other than these three leaves sCrtStatus blank, and a blank status passes
            ' the closed-sale test but fails the closed-only test.
            If ThisSale.Status.ToString = "Open" Then sCrtStatus = "O"
            If ThisSale.Status.ToString = "Closed" Then sCrtStatus = "C"
            If ThisSale.Status.ToString = "Credit" Then sCrtStatus = "CR"
            If sCrtStatus = "C" And IncludeClosedInvoices = 0 Then GoTo NextSale
            ' With ClosedSalesOnlyITS set, only sales whose status is C are kept, so open sales
            ' and credits are dropped.
            If sCrtStatus <> "C" And ClosedSalesOnlyITS Then GoTo NextSale
            sCardUID = ThisSale.Customer.UID.ToString
            ' CustSub is looked up only when customers were loaded by ID; otherwise it keeps
            ' whatever value it already held.
            If CustLoadedByID Then CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CustSub > 0 Then
                ' A non-blank SelectedCardUID limits the read to that one customer.
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False
                If UseSelectionArray Then If DT_SelectedItem(CustSub) = False Then Okay = False
            Else
                Okay = False
            End If
            If Okay = False Then GoTo NextSale
            ' A sale with no salesperson throws here, and both salesperson values become blank.
            Try
                sCrtSalesPersonUID = ThisSale.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                If SPSub > 0 Then sXSalesPerson = EmplName(SPSub) Else sXSalesPerson = ""
            Catch
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try
            ' Sales with no salesperson are dropped unless IncludeNoSP is set.
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then GoTo NextSale

            ' The array is given eight elements first, so the first element can still be cleared
            ' if the address split fails; the Split then replaces the array with its own result.
            ReDim sSplitAddr(7)
            Try
                sSplitAddr = Split(ThisSale.ShipToAddress, vbCrLf)
                ExtractShippingAddress()
            Catch ex As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try
            sShipCust = sSplitAddr(0)
            sShipVia = ThisSale.ShippingMethod

            sXInvNo = ThisSale.Number
            sXDate = Left(ThisSale.Date, 10)
            sSaleUID = ThisSale.UID.ToString
            sXPONbr = ThisSale.CustomerPurchaseOrderNumber
            Try
                ' PromisedDate.Value throws when no promised date is held, and the date becomes
                ' blank.
                sXPrmDate = ThisSale.PromisedDate.Value
            Catch
                sXPrmDate = ""
            End Try
            sXComment = ThisSale.Comment
            sXMemo = ThisSale.JournalMemo
            sCrtUID = ""
            XExchRate = 1
            XBalance = ThisSale.BalanceDueAmount
            ' XTotalLines is the sale total with tax taken out, for example 110.00 total with
            ' 10.00 tax gives 100.00.
            XTotalLines = ThisSale.TotalAmount - ThisSale.TotalTax
            XTotalTax = ThisSale.TotalTax
            ' This rate applies only to freight; ReadLineTaxCode later replaces it for each line.
            Try
                sCrtTaxCode = ThisSale.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try
            TotV = ThisSale.Freight
            If ThisSale.IsTaxInclusive Then
                FreightInclAmt = TotV
                ' For example, tax-inclusive freight of 22.00 at 10 percent gives 22 / 110 * 100 =
                ' 20.00 ex tax.
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = TotV
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            ' Foreign totals are always zero for invoices; only the foreign code and the per-line
            ' foreign amounts are read.
            ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
            Try
                ForeignCode = ThisSale.ForeignCurrency.Code
            Catch ex As Exception
                ForeignCode = ""
            End Try

            ' The first pass works out every line's inclusive and exclusive values by line index.
            ReDim TrnInclValue(Math.Max(200, ThisSale.Lines.Count - 1)), TrnExclValue(Math.Max(200, ThisSale.Lines.Count - 1)), TrnGSTValue(Math.Max(200, ThisSale.Lines.Count - 1))
            ' Each array has at least 201 elements (0 to 200), for example 0 to 200 for 5 lines,
            ' and 0 to Count - 1 for a sale with more than 201 lines.
            ReDim TrnLineVal(10, Math.Max(200, ThisSale.Lines.Count - 1))
            ' Every line goes through this first pass, not just transaction lines, so the array
            ' indexes match the positions in ThisSale.Lines.
            For LineNbr = 0 To ThisSale.Lines.Count - 1
                TrnTotal4Digs = ThisSale.Lines(LineNbr).Total
                TotalIsInclusive = ThisSale.IsTaxInclusive
                Try
                    sCrtTaxCode = ThisSale.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr
            For LineNbr = 0 To ThisSale.Lines.Count - 1
                With ThisSale.Lines(LineNbr)
                    ' Only lines whose Type text starts with T are stored.
                    If Left(.Type.ToString, 1) <> "T" Then Continue For
                    ' A line is dropped only when both its total and its ship quantity are zero,
                    ' so a zero-priced line that shipped stock is still kept.
                    If .Total = 0 And .ShipQuantity = 0 And Not IncludeZeroLines Then Continue For
                    Try
                        sCrtItemUID = .Item.UID.ToString
                    Catch ex As Exception
                        ' A line with no item is skipped.
                        Continue For
                    End Try
                    Try
                        sXJobNbr = .Job.Number
                    Catch
                        sXJobNbr = ""
                    End Try
                    GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                    XQty = .ShipQuantity
                    XItemUID = sCrtItemUID
                    ' sXItemCode takes whatever value sXItemNbr holds after the item account
                    ' lookup.
                    sXItemCode = sXItemNbr
                    sXAcCode = sIncomeAcCode
                    sXDescr = .Description
                    ReadLineTaxCode(ThisSale.Lines(LineNbr))
                    XPrice = .UnitPrice
                    XDiscount = .DiscountPercent
                    TrnTotal = .Total
                    ' The inclusive and exclusive amounts come from the first pass, by this line's
                    ' index.
                    TrnInclAmt = TrnInclValue(LineNbr)
                    TrnExclAmt = TrnExclValue(LineNbr)
                    XGST = TrnInclAmt - TrnExclAmt
                    ' A tax-inclusive unit price is converted to ex tax at the line's rate, for
                    ' example 11.00 at 10 percent gives 10.00.
                    If ThisSale.IsTaxInclusive Then XPrice = XPrice / (100 + XTaxRate) * 100
                    XCOS = .CostOfGoodsSold
                    Try
                        sCrtLocnUID = .Location.UID.ToString
                        sXLocnIdent = .Location.Identifier : sXLocnName = .Location.Name
                    Catch ex As Exception
                        sCrtLocnUID = "" : sXLocnIdent = "" : sXLocnName = ""
                    End Try
                    ForeignCOS = 0
                    Try
                        ' TotalForeign.Value throws when no foreign total is held, and the foreign
                        ' amount then becomes 0.
                        ForeignLineTotal = .TotalForeign.Value
                    Catch ex As Exception
                        ForeignLineTotal = 0
                    End Try
                End With
                ' For example, a tax-inclusive foreign line of 55.00 at 10 percent gives 50.00
                ' exclusive and 5.00 GST.
                If ThisSale.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                Else
                    ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If
                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)
                ForeignGST = ForeignInclAmt - ForeignExclAmt
                ' This is called once for each kept line, so an invoice appears once for each item
                ' line that passes the filters.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr,
                                     sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS,
                                     sXJobNbr, sXAcCode, sCrtLocnUID)
            Next LineNbr
NextSale:
            RecCount += 1
            ' The progress bar is updated only when it was shown, which is for date-range reads.
            If SalesByDate Then Progress.PBar.Value = RecCount : Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ' The flag is set to -1, which is True in VB, whenever the fetch succeeded, even if Escape
        ' stopped the loop early.
        API_Item_Sales_Read = -1
    End Sub

    ''' <summary>
    ''' Adds one simple entry (source SJIO) per item line of the open item sale orders in the date
    ''' range, as ReadsimpleSaleItemQuotes does for quotes. Orders already converted to invoices
    ''' are left out. ItemSub, AcSub (the item's income account) and XQty come from the line.
    ''' </summary>
    Public Sub ReadSimpleSaleItemOrders()
        ReadSimpleItemSales(False)
    End Sub

    ''' <summary>
    ''' Starts the simple arrays afresh and adds one entry (source SJI) per item line of the item
    ''' sale invoices in the date range.
    ''' </summary>
    Public Sub ReadSimpleSaleItemInvoice()
        ' The simple arrays are reset only for invoices; reading orders adds to whatever entries
        ' are already there.
        InitialiseSimpleArrays()
        ReadSimpleItemSales(True)
    End Sub

    ''' <summary>
    ''' Reads item sale invoices (Invoices) or item sale orders in the date range into the simple
    ''' arrays, one entry per non-zero transaction line whose customer and item are known.
    ''' </summary>
    Private Sub ReadSimpleItemSales(ByVal Invoices As Boolean)
        Dim AllSales As New Collection
        Dim What As String = "Orders"
        If Invoices Then What = "Invoices"

        ReadingDBase.Msg.Text = "Requesting Item Sale " & What & " ..."
        ReadingDBase.Show()
        ' Paging follows NextPageLink, so no $top or $skip is added to this filter.
        sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
        Try
            If Invoices Then
                Dim InvService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
                Dim InvPage As PagedCollection(Of ItemInvoice) = InvService.GetRange(APIDataFile, sX, APICredentials)
                Do
                    For Each SaleRec As ItemInvoice In InvPage.Items : AllSales.Add(SaleRec) : Next
                    If InvPage.NextPageLink Is Nothing Then Exit Do
                    InvPage = InvService.GetRange(APIDataFile, InvPage.NextPageLink.Query, APICredentials)
                Loop
            Else
                Dim OrdService As New ItemOrderService(APIConfig, Nothing, APITokens)
                Dim OrdPage As PagedCollection(Of ItemOrder) = OrdService.GetRange(APIDataFile, sX, APICredentials)
                Do
                    For Each SaleRec As ItemOrder In OrdPage.Items
                        ' Orders whose status text is exactly ConvertedToInvoice are dropped here.
                        If SaleRec.Status.ToString <> "ConvertedToInvoice" Then AllSales.Add(SaleRec)
                    Next
                    If OrdPage.NextPageLink Is Nothing Then Exit Do
                    OrdPage = OrdService.GetRange(APIDataFile, OrdPage.NextPageLink.Query, APICredentials)
                Loop
            End If
        Catch ex As Exception
            ' Any fetch error is reported as nothing found and sets Okay to False.
            ReadingDBase.Close()
            iMsgR = MsgBox("No Item Sale " & What & " found")
            Okay = False
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()

        For Each SaleRec As Object In AllSales
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllSales.Count
                Progress.Text = "Reading Item Sale " & What & " ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Invoices and orders share these members, read here late-bound.
            If SaleRec.Lines Is Nothing Then GoTo NextSale
            ' CardSub is reset for each sale, so when customers were not loaded by ID, every sale
            ' is skipped.
            CardSub = 0
            If CustLoadedByID Then CardSub = BinarySearch(DT_CardUID, SaleRec.Customer.UID.ToString, TotCustSub)
            If CardSub < 1 Then GoTo NextSale
            sXDate = Left(SaleRec.Date, 10)
            sXPONbr = SaleRec.CustomerPurchaseOrderNumber
            sXRef = SaleRec.Number
            sXComment = SaleRec.Comment
            sXMemo = SaleRec.JournalMemo
            If Invoices Then sXSrce = "SJI" Else sXSrce = "SJIO"
            sXStatus = SaleRec.Status.ToString
            XExchRate = 1
            For LineNbr = 0 To SaleRec.Lines.Count - 1
                If SaleRec.Lines(LineNbr).Total = 0 Then Continue For
                ' Here the line type must start with Tran, a stricter test than the single T used
                ' in the invoice reader.
                If Left(SaleRec.Lines(LineNbr).Type.ToString, 4) <> "Tran" Then Continue For
                Try
                    sCrtJobCode = UCase(SaleRec.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                ' For the JBTRN report, lines without a job are left out.
                If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For
                JobSub = 0
                ' When no jobs are loaded, GetJobDetails is called and JobSub stays 0 for this
                ' line.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    GetJobDetails()
                End If
                ' A line with no item, or whose account lookup fails, is skipped.
                Try
                    sCrtItemUID = SaleRec.Lines(LineNbr).Item.UID.ToString
                    GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                Catch ex As Exception
                    Continue For
                End Try
                If ItemSub < 1 Then Continue For
                ' The account is looked up only when the report has read the accounts.
                sCrtAcCode = sIncomeAcCode
                AcSub = 0
                ' Unlike the purchase order reader, a line is still stored when AcSub is 0.
                If TotAcSub > 0 Then AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                XQty = SaleRec.Lines(LineNbr).ShipQuantity
                sXDescr = SaleRec.Lines(LineNbr).Description
                ' A line description replaces the memo, and that memo carries over to later lines
                ' of the same sale that have no description.
                If sXDescr <> "" Then sXMemo = sXDescr
                ReadLineTaxCode(SaleRec.Lines(LineNbr))
                TrnTotal = SaleRec.Lines(LineNbr).Total
                SplitTrnTotal(SaleRec.IsTaxInclusive)
                ' One simple entry is added for each line that reaches this point.
                DT_UpdateSimpleArrays()
            Next LineNbr
NextSale:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub

    ''' <summary>
    ''' The tax code of a sale, purchase, journal or bank line and its rate in XTaxRate; a line with
    ''' no tax code has none and a rate of 0.
    ''' </summary>
    Public Sub ReadLineTaxCode(ByVal Line As Object)
        ' Line is late-bound, so any line object with a TaxCode member works; a missing tax code
        ' throws and is handled below.
        Try
            sCrtTaxCode = Line.TaxCode.Code
            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
        Catch ex As Exception
            sCrtTaxCode = ""
            XTaxRate = 0
        End Try
    End Sub

    ''' <summary>
    ''' Splits TrnTotal at XTaxRate into TrnInclAmt and TrnExclAmt, each rounded to cents. A
    ''' tax-inclusive TrnTotal is the inclusive amount, otherwise the exclusive one.
    ''' </summary>
    Public Sub SplitTrnTotal(ByVal IsTaxInclusive As Boolean)
        ' For example, 110.00 inclusive at 10 percent gives 100.00 exclusive, and 100.00 exclusive
        ' gives 110.00 inclusive; at a rate of 0, both amounts are equal.
        If IsTaxInclusive Then
            TrnInclAmt = TrnTotal
            TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
        Else
            TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
            TrnExclAmt = TrnTotal
        End If
        Roundup(TrnInclAmt, 2)
        Roundup(TrnExclAmt, 2)
    End Sub

End Module
