' Reads item sale quotes from the AccountRight API through the SDK's ItemQuoteService and turns
' each qualifying quote line into rows through Dt_UpdateInvceArrays. The request fetches either
' one quote by UID or every quote in a date window, and it follows the paging links so the full
' result is in a Collection before any quote is processed. Each quote is kept or rejected by
' customer lookup, the card selection and the salesperson. Its header fields go into the ByRef
' parameters and module variables, and freight is split into tax-inclusive and tax-exclusive
' amounts. A first pass over the lines fills the per-line value arrays, and a second pass reads
' them back and posts the lines. The second procedure hands professional sales to the invoice,
' order or quote reader according to TargetTable.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.OleDb

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Results are returned through the ByRef parameters and module-level variables, and Okay is
    ''' left False if the API read fails. SalesBySource reads the single quote whose UID is in
    ''' sSaleUID, while SalesByDate reads the date window and drives the progress forms.
    ''' </summary>
    Public Sub ReadAPI_Item_Sales_Quotes(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
                                         ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                         ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String,
                                         ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                         ByRef XBalance As Decimal)
        'Calling Function: ReadSale
        'We do not examine the "ShipToZipPostCode" field and we also ignore the "ShipToState" field.

        If SalesByDate Then
            ' The reading form is shown only for date-range reads, while the API requests run.
            ReadingDBase.Msg.Text = "Requesting Item Sales Quotes ..."
            ReadingDBase.Show()                   'used for reading records one by one
        End If

        Dim TransactionDataFile As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemQuote)
        Dim TransacitionService As New MYOB.AccountRight.SDK.Services.Sale.ItemQuoteService(APIConfig, Nothing, APITokens)

        Dim oItemsC As New Collection
        Dim ItemClass As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemQuote

        Try
            If SalesBySource Then
                ' An OData filter on the quote UID, so sSaleUID must hold GUID text.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The upper bound is "lt" the day after the end date, so every quote on the last
                ' day is included: an end date of the 10th filters on less than the 11th.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If

            ' The first page comes from the filter string, and later pages reuse the query from
            ' NextPageLink until the link is Nothing.
            TransactionDataFile = TransacitionService.GetRange(APIDataFile, sX, APICredentials)
            For Each ItemClass In TransactionDataFile.Items
                oItemsC.Add(ItemClass)
            Next

            Do While TransactionDataFile.NextPageLink IsNot Nothing
                TransactionDataFile = TransacitionService.GetRange(APIDataFile, TransactionDataFile.NextPageLink.Query, APICredentials)
                For Each ItemClass In TransactionDataFile.Items
                    oItemsC.Add(ItemClass)
                Next
            Loop

        Catch ex As Exception
            ' A failure on any page discards what was collected, shows the message, sets Okay
            ' False and returns before any quote is processed.
            sX = "Error reading Item Sales Quotes: " & ex.Message
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try

        ' RecCount counts quotes handled and drives the progress bar, and it is reset here so the
        ' progress setup below runs only once.
        RecCount = 0
        ReadingDBase.Close()

        For Each ItemClass In oItemsC

            If RecCount = 0 And SalesByDate Then
                ReadingDBase.Close()                      'end of reading records from API
                Progress.PBar.Minimum = 0
                ' The bar's maximum is the number of quotes, not lines, because RecCount advances
                ' once per quote.
                Progress.PBar.Maximum = oItemsC.Count()
                Progress.Text = "Reading Item Sales Quotes ..."
                Progress.Show()                           'used for processing one by one all records read from API
                ProgressShowing = True
            End If

            Okay = True

            sXInvNo = ItemClass.Number

            ' Quotes without a Lines collection are skipped, but they still advance RecCount at
            ' the label.
            If ItemClass.Lines Is Nothing Then GoTo NextSaleItemQ

            sCardUID = ItemClass.Customer.UID.ToString
            ' The binary search needs DT_CardUID sorted by UID. When CustLoadedByID is False, the
            ' CustSub passed in is used as is, and a value of zero or less rejects the quote.
            If CustLoadedByID Then CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)

            If CustSub > 0 Then
                ' A non-empty SelectedCardUID restricts the run to that one customer card.
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False

                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then Okay = False
                End If
            Else
                Okay = False
            End If

            If Not Okay Then GoTo NextSaleItemQ

            'Salesperson (first determine stdcost to be used)
            Try
                ' A quote with no salesperson throws here and ends with a blank UID and name. A
                ' UID that is not found in EmplCardUID keeps the UID but gets a blank name, so it
                ' still passes the IncludeNoSP test.
                sCrtSalesPersonUID = ItemClass.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                If SPSub > 0 Then
                    sXSalesPerson = EmplName(SPSub)
                Else
                    sXSalesPerson = ""
                End If

            Catch
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False

            ' If the split or ExtractShippingAddress throws, the ReDim keeps sSplitAddr(0)
            ' available, so the ship-to customer becomes empty rather than failing.
            ReDim sSplitAddr(7)
            Try
                sSplitAddr = Split(ItemClass.ShipToAddress, vbCrLf)
                ExtractShippingAddress()
            Catch ex As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try
            sShipCust = sSplitAddr(0)
            sShipVia = ItemClass.ShippingMethod

            ' The address is extracted before this test, so a quote rejected only for its
            ' salesperson still overwrites the shipping variables.
            If Not Okay Then GoTo NextSaleItemQ

            ' Takes the first ten characters of the date's text form.
            sXDate = Left(ItemClass.Date, 10)
            sSaleUID = ItemClass.UID.ToString
            sXPONbr = ItemClass.CustomerPurchaseOrderNumber
            Try
                ' PromisedDate is nullable, and reading Value with no date throws, which leaves an
                ' empty string.
                sXPrmDate = ItemClass.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            sXComment = ItemClass.Comment
            sXMemo = ItemClass.JournalMemo
            ' Every row from this routine carries status "Q", and the exchange rate below is fixed
            ' at 1.
            sCrtStatus = "Q"
            sCrtUID = ""

            XExchRate = 1D
            If XExchRate = 0D Then XExchRate = 1D

            XBalance = ItemClass.BalanceDueAmount

            TotV = ItemClass.TotalAmount
            ' The line total is the tax-exclusive total: a total of 110 with tax of 10 gives 100.
            XTotalLines = ItemClass.TotalAmount - ItemClass.TotalTax
            XTotalTax = ItemClass.TotalTax

            'note: this freight tax may overwrite total tax, calculated above
            Try
                ' A missing freight tax code leaves XTaxRate at zero, so freight is treated as
                ' untaxed.
                sCrtTaxCode = ItemClass.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0D
            End Try

            'Note: Tax calculation for freight may be incorrect in certain cases. The API does not 
            'provide the value for the tax amount on freight.

            TotV = ItemClass.Freight.Value

            ' Worked example at a rate of 10: inclusive freight of 11 gives 11/110*100 = 10
            ' exclusive, and exclusive freight of 10 gives 10*110/100 = 11 inclusive.
            If ItemClass.IsTaxInclusive Then
                FreightInclAmt = ItemClass.Freight.Value
                FreightExclAmt = (TotV / (100D + XTaxRate)) * 100D
            Else
                FreightInclAmt = ((TotV * (100D + XTaxRate)) / 100D)
                FreightExclAmt = ItemClass.Freight.Value
            End If

            ' Both amounts are rounded to two decimals before the exclusive one is stored in
            ' XFreight.
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)

            XFreight = FreightExclAmt     'ignore Freight-Tax_Amount; it is not provided by the API

            'Foreign Currency
            Try
                ' A quote with no foreign currency throws here and zeroes the foreign totals,
                ' while a quote with one leaves those totals as they were.
                ForeignCode = ItemClass.ForeignCurrency.Code

            Catch
                ForeignCode = ""
                ForeignBalanceDue = 0D
                ForeignTotal = 0D
                ForeignFreight = 0D
                ForeignTax = 0D
            End Try

            Dim LinkedTaxTotals As Decimal()
            ReDim LinkedTaxTotals(TotLinkedTaxSub)

            ' These arrays are indexed by line number, 0 to 200 or to the last line index if the
            ' quote has more lines, and are rebuilt for each quote.
            ReDim TrnInclValue(Math.Max(200, ItemClass.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, ItemClass.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, ItemClass.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, ItemClass.Lines.Count - 1))

            ' First pass: GLD_GetValuesForThisLine fills TrnInclValue and TrnExclValue for every
            ' line, and the second pass reads them back by the same LineNbr, so this pass must
            ' finish first.
            For LineNbr = 0 To ItemClass.Lines.Count() - 1
                TrnTotal4Digs = ItemClass.Lines(LineNbr).Total
                If ItemClass.IsTaxInclusive Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = ItemClass.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)

            Next LineNbr

            For LineNbr = 0 To ItemClass.Lines.Count() - 1

                ' Only lines whose Type name starts with "T" are posted; the others were still
                ' valued in the first pass.
                If Left(ItemClass.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For

                XQty = ItemClass.Lines(LineNbr).ShipQuantity

                Try
                    sXJobNbr = ItemClass.Lines(LineNbr).Job.Number
                Catch
                    sXJobNbr = ""
                End Try

                XQty = ItemClass.Lines(LineNbr).ShipQuantity

                ' A line is dropped only when both its total and its quantity are zero, unless
                ' IncludeZeroLines is set. A zero-total line with a quantity is kept.
                If ItemClass.Lines(LineNbr).Total = 0D Then
                    If XQty = 0 And Not IncludeZeroLines Then Continue For
                End If

                XAccID = 0
                sCrtItemUID = ItemClass.Lines(LineNbr).Item.UID.ToString
                ' Looks up the item's accounts from its UID, and the income account becomes the
                ' row's account code.
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)

                XItemUID = ItemClass.Lines(LineNbr).Item.UID.ToString
                sXItemCode = sXItemNbr
                sXItemName = sXItemName
                sXAcCode = sIncomeAcCode

                sXDescr = ItemClass.Lines(LineNbr).Description

                Try
                    sCrtTaxCode = ItemClass.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0D
                End Try

                XPrice = ItemClass.Lines(LineNbr).UnitPrice
                XDiscount = ItemClass.Lines(LineNbr).DiscountPercent

                Try
                    sCrtTaxCode = ItemClass.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0D
                End Try

                TrnTotal = ItemClass.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ' The tax comes from the first-pass arrays: an inclusive value of 110 and an
                ' exclusive value of 100 give 10.
                XGST = TrnInclAmt - TrnExclAmt

                If ItemClass.IsTaxInclusive Then
                    ' Converts a tax-inclusive unit price to tax-exclusive: 22 at a rate of 10
                    ' gives 20, left unrounded.
                    XPrice = ((XPrice / (100D + XTaxRate)) * 100D)
                    'ignore rounding for now, for efficiency
                End If

                ' Quotes carry no cost of sales or stock location.
                XCOS = 0D
                sCrtLocnUID = ""

                ForeignCOS = 0D
                ForeignLineTotal = 0D

                ' ForeignLineTotal is set to zero just above, so the foreign inclusive, exclusive
                ' and tax amounts derived here come out zero.
                If ItemClass.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = (ForeignLineTotal / (100D + XTaxRate)) * 100D
                    ForeignUnitPrice = ((ForeignUnitPrice / (100D + XTaxRate)) * 100D)
                Else
                    ForeignInclAmt = ((ForeignLineTotal * (100D + XTaxRate)) / 100D)
                    ForeignExclAmt = ForeignLineTotal
                End If

                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)

                ForeignGST = ForeignInclAmt - ForeignExclAmt

                ' One row is written per posted line, with the quote's header values repeated on
                ' each row.
                Call Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance,
                                        sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)

            Next LineNbr

' Skipped quotes and fully processed quotes both arrive here, so RecCount counts every quote read.
NextSaleItemQ:

            RecCount += 1

            If SalesByDate Then
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress bar repaint during the loop.
                Application.DoEvents()
            End If
        Next ItemClass

TidyUpAndLeave:

        ' The reading form is closed again regardless of path, while the progress form is closed
        ' only if it was shown.
        ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

    ''' <summary>
    ''' Routes professional sales by TargetTable: "INV", "ORD" and "QTE" call their own reader with
    ''' the same arguments, and any other value does nothing.
    ''' </summary>
    Public Sub ReadAPI_Professional_Sales_Entries(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
                                         ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                         ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String,
                                         ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                         ByRef XBalance As Decimal)

        If TargetTable = "INV" Then ReadAPI_Professional_Sales_Invoices(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate,
                                    CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)

        If TargetTable = "ORD" Then ReadAPI_Professional_Sales_Orders(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate,
                                    CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)

        If TargetTable = "QTE" Then ReadAPI_Professional_Sales_Quotes(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate,
                                    CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)

    End Sub

End Module
