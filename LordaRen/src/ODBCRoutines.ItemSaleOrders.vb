' Fetches item sale orders from the AccountRight API and passes each qualifying item line to
' Dt_UpdateInvceArrays. It fetches either a single order by UID or every order dated within the
' ODBC date range. All pages are collected before any processing, so the progress bar maximum is
' known up front. An order is skipped if it was converted to an invoice, has no lines, fails the
' customer or salesperson selection, or is not open while closed orders are excluded. A first pass
' over the lines fills TrnInclValue and TrnExclValue by index, and a second pass reads them.
' HaveReadItemSaleOrders is set only when the whole run finishes.
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

    ''' <summary>
    ''' The ByRef header fields are overwritten for each processed order, so the caller sees the
    ''' last order's values. When CustLoadedByID is false, the CustSub passed in is used unchanged
    ''' for every order.
    ''' </summary>
    Public Sub ReadAPI_Item_Sales_Orders(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean,
                                         ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String,
                                         ByRef XSaleID As Integer, ByRef XExchRate As Decimal, ByRef CustSub As Int16,
                                         ByRef sXDate As String,
                                         ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String,
                                         ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                         ByRef XBalance As Decimal)
        ' The reading window is shown only for date-range runs, not for single-order lookups.
        If SalesByDate = True Then
            ReadingDBase.Msg.Text = "Requesting Item Sales Orders ..."
            ReadingDBase.Show()
        End If
        Dim response As PagedCollection(Of ItemOrder)
        Dim service As New ItemOrderService(APIConfig, Nothing, APITokens)
        Dim AllSOItms As New Collection
        Dim xItmSO As New ItemOrder
        Try
            If SalesBySource = True Then
                ' Chr(39) supplies the single quotes around the GUID literal in the OData filter.
                sX = "?$filter=UID eq guid" & Chr(39) & sSaleUID & Chr(39)
            Else
                ' The upper bound is exclusive and uses the day after the end date, so orders
                ' dated on the end date are still included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & Chr(39)
            End If
            response = service.GetRange(APIDataFile, sX, APICredentials)
            For Each xItmSO In response.Items
                AllSOItms.Add(xItmSO)
            Next
            ' Each page's NextPageLink.Query is passed back as the query string, and paging stops
            ' when no link is returned.
            Do While Not (response.NextPageLink Is Nothing)
                response = service.GetRange(APIDataFile, response.NextPageLink.Query, APICredentials)
                For Each xItmSO In response.Items
                    AllSOItms.Add(xItmSO)
                Next
            Loop
        Catch excep As Exception
            ' Any failure while fetching shows this message with the error, clears Okay and leaves
            ' HaveReadItemSaleOrders unset.
            sX = "Error reading Item Sales Orders: " & excep.Message
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()
        ' The progress window is set up only on the first order, with its maximum set to the total
        ' number of orders collected.
        For Each xItmSO In AllSOItms
            If RecCount = 0 And SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllSOItms.Count
                Progress.Text = "Reading Item Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sX = xItmSO.Number
            ' Okay is reset for each order, and the checks below can only clear it.
            Okay = True

            If xItmSO.Status.ToString = "ConvertedToInvoice" Then
                GoTo NextInvoice2
            End If

            If xItmSO.Lines Is Nothing Then
                GoTo NextInvoice2
            End If
            sCardUID = xItmSO.Customer.UID.ToString
            ' A result of zero or less from BinarySearch is treated as customer not found.
            If CustLoadedByID Then CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False
                ' The selection array is indexed by the same customer subscript found above.
                If UseSelectionArray Then If DT_SelectedItem(CustSub) = False Then Okay = False
            Else
                Okay = False
            End If

            If Okay = False Then GoTo NextInvoice2

            Try
                ' A missing salesperson throws here, which blanks both the name and the UID so the
                ' IncludeNoSP check below can reject the order.
                sCrtSalesPersonUID = xItmSO.Salesperson.UID.ToString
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

            ReDim sSplitAddr(7)
            ' If splitting the address or ExtractShippingAddress throws, the ship address and
            ' first address line are blanked instead.
            Try
                sSplitAddr = Split(xItmSO.ShipToAddress, vbCrLf)
                ExtractShippingAddress()
            Catch Excep As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try
            sShipCust = sSplitAddr(0)
            sShipVia = xItmSO.ShippingMethod

            ' The shipping fields are already set before this rejection is applied.
            If Okay = False Then GoTo NextInvoice2

            sXInvNo = xItmSO.Number
            sXDate = Left(xItmSO.Date, 10)
            sSaleUID = xItmSO.UID.ToString
            sXPONbr = xItmSO.CustomerPurchaseOrderNumber
            Try
                ' PromisedDate is nullable, so reading Value with no date throws and leaves the
                ' field blank.
                sXPrmDate = xItmSO.PromisedDate.Value
            Catch
                sXPrmDate = ""
            End Try
            sXComment = xItmSO.Comment
            sXMemo = xItmSO.JournalMemo

            sCrtStatus = "OR"
            ' Orders that are not open are kept only when IncludeClosedInvoices is non-zero.
            If xItmSO.Status.ToString <> "Open" And IncludeClosedInvoices = 0 Then GoTo NextInvoice2
            sCrtUID = ""
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            XBalance = xItmSO.BalanceDueAmount
            TotV = xItmSO.TotalAmount
            XTotalLines = xItmSO.TotalAmount - xItmSO.TotalTax
            XTotalTax = xItmSO.TotalTax
            Try
                sCrtTaxCode = xItmSO.FreightTaxCode.Code
                ' GetTaxRate supplies XTaxRate as a percentage. A missing freight tax code falls
                ' through to a rate of zero.
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch Excep As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try
            TotV = xItmSO.Freight.Value
            ' With a 10 percent rate, inclusive freight of 110 gives an exclusive amount of 110 /
            ' 110 * 100 = 100. Exclusive freight of 100 gives an inclusive amount of 110. Both are
            ' rounded to two places.
            If xItmSO.IsTaxInclusive = True Then
                FreightInclAmt = xItmSO.Freight.Value
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = xItmSO.Freight.Value
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            Try
                ' When there is no foreign currency, the exception path zeroes all foreign
                ' amounts.
                ForeignCode = xItmSO.ForeignCurrency.Code
            Catch Excep As Exception
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try
            Dim DCount(TotLinkedTaxSub) As Decimal
            ' The per-line arrays hold line indices 0 to 200, or one slot per line if there are more.
            ReDim TrnInclValue(Math.Max(200, xItmSO.Lines.Count - 1)), TrnExclValue(Math.Max(200, xItmSO.Lines.Count - 1)), TrnGSTValue(Math.Max(200, xItmSO.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, xItmSO.Lines.Count - 1))
            ' This pass must run before the next loop, which reads TrnInclValue and TrnExclValue
            ' at the same line index.
            For LineNbr = 0 To xItmSO.Lines.Count - 1
                TrnTotal4Digs = xItmSO.Lines(LineNbr).Total
                If xItmSO.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = xItmSO.Lines(LineNbr).TaxCode.Code
                Catch Excep As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr
            For LineNbr = 0 To xItmSO.Lines.Count - 1
                ' Only lines whose Type name starts with "T" are exported.
                If Left(xItmSO.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                XQty = xItmSO.Lines(LineNbr).ShipQuantity
                Try
                    sXJobNbr = xItmSO.Lines(LineNbr).Job.Number
                Catch
                    sXJobNbr = ""
                End Try
                ' A line with a zero total and zero ship quantity is dropped unless
                ' IncludeZeroLines is set.
                If xItmSO.Lines(LineNbr).Total = 0 Then
                    If XQty = 0 And Not IncludeZeroLines Then Continue For
                End If

                sCrtItemUID = xItmSO.Lines(LineNbr).Item.UID.ToString
                ' GLD_GetItemAccount fills the item's account codes, and the income account code
                ' is the one exported.
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                XItemUID = xItmSO.Lines(LineNbr).Item.UID.ToString
                sXItemCode = sXItemNbr
                sXItemName = sXItemName
                sXAcCode = sIncomeAcCode

                sXDescr = xItmSO.Lines(LineNbr).Description

                Try
                    sCrtTaxCode = xItmSO.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch excep As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                XPrice = xItmSO.Lines(LineNbr).UnitPrice
                XDiscount = xItmSO.Lines(LineNbr).DiscountPercent
                TrnTotal = xItmSO.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ' The tax amount is the difference between the inclusive and exclusive values
                ' precomputed in the first pass.
                XGST = TrnInclAmt - TrnExclAmt
                If xItmSO.IsTaxInclusive = True Then
                    ' Unit prices are always exported tax-exclusive, so an inclusive price of 11
                    ' at 10 percent becomes 10.
                    XPrice = XPrice / (100 + XTaxRate) * 100
                End If

                XCOS = 0
                sCrtLocnUID = ""
                ForeignCOS = 0
                Try
                    ForeignLineTotal = xItmSO.Lines(LineNbr).TotalForeign.Value
                Catch excep As Exception
                    ForeignLineTotal = 0
                End Try
                If xItmSO.IsTaxInclusive = True Then
                    ForeignInclAmt = ForeignLineTotal
                    ' A foreign inclusive total of 220 at 10 percent gives an exclusive amount of
                    ' 200.
                    ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                    ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                Else
                    ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If
                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)
                ForeignGST = ForeignInclAmt - ForeignExclAmt
                ' One call is made per kept line, carrying the order header fields together with
                ' the line's own values.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID,
                                     XExchRate, CustSub, sXDate, sXInvNo, sXPONbr,
                                     sXPrmDate, sXComment, sXMemo, sXSalesPerson,
                                     XBalance, sXDescr, XSales, XQty, XCOS,
                                     sXJobNbr, sXAcCode, sCrtLocnUID)
            Next LineNbr
' Every skipped order jumps here, so RecCount counts all orders and the progress bar reaches its
' maximum.
NextInvoice2:
            RecCount += 1
            If SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End If
        Next
        ' ProgressShowing makes sure the window is only closed if it was opened.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' Reaching this point marks the item sale orders as read. The error path exits before it.
        HaveReadItemSaleOrders = True
    End Sub

End Module
