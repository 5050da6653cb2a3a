' Pulls item sales orders from the AccountRight API for the report's date range, then turns each
' qualifying order into report data. All pages are read into one collection first, then each order
' is checked against the customer list, its status and its payment or date rules. For an accepted
' order, each qualifying line has its tax-exclusive and tax-inclusive amounts and cost of sales
' worked out and is added to the invoice arrays through Dt_UpdateInvceArrays, then
' ITP_UpdateSalesInfo runs once for the order. Results and the Okay flag go back through
' module-level state, and a progress form tracks the loop.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ReportITP

    ''' <summary>
    ''' Does work only when TargetTable is "ORD". If the API read fails, it sets Okay to False and
    ''' returns before any order is processed.
    ''' </summary>
    Sub ITP_GetSalesOrders(ByRef SelectByIdent As Short, ByRef InvoiceTotalsOnly As Short, ByRef ItemTotalsOnly As Short, ByRef XCustListNbr As Short,
                           ByRef MergeCustomers As Short, ByRef TotShipSub As Short)

        'Opening of the Orders file and Get relevant records
        'Also gets the UID for Inventory Item Lines

        If MaxArySub = 0 Then InitialiseITMArray()
        ' RecCount drives the progress bar and also marks the first order, which is when the
        ' progress form is opened.
        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Item Sales Orders ..."
        ReadingDBase.Show()

        ' For any other TargetTable value, nothing is read, and only the progress cleanup at the
        ' end runs.
        If TargetTable = "ORD" Then

            Dim ips_OrderService As New ItemOrderService(APIConfig, Nothing, APITokens)
            Dim ips_PCollection As PagedCollection(Of Sale.ItemOrder)
            Dim ips_ItemOrderCollection As New Collection
            Dim ips_ItemOrder As New Sale.ItemOrder
            Try
                ' The start date is inclusive and the upper bound is the day after the end date,
                ' excluded, so orders on the last day of the range are still returned.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                ips_PCollection = ips_OrderService.GetRange(APIDataFile, sX, APICredentials)
                For Each ips_ItemOrder In ips_PCollection.Items
                    ips_ItemOrderCollection.Add(ips_ItemOrder)
                Next
                ' The API returns results in pages, so NextPageLink's query is followed until it
                ' is Nothing, which gathers every page before any processing starts.
                Do Until ips_PCollection.NextPageLink Is Nothing
                    ips_PCollection = ips_OrderService.GetRange(APIDataFile, ips_PCollection.NextPageLink.Query, APICredentials)
                    For Each ips_ItemOrder In ips_PCollection.Items
                        ips_ItemOrderCollection.Add(ips_ItemOrder)
                    Next
                Loop
            Catch Excp As Exception
                sX = "Error reading Item Sale Orders: " & Excp.Message
                iMsgR = MsgBox(sX)
                ' Okay = False tells the caller the read failed, since this Sub returns nothing.
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try
            ReadingDBase.Close()

            For Each ips_ItemOrder In ips_ItemOrderCollection

                'Show the record count
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = ips_ItemOrderCollection.Count
                    Progress.Text = "Reading Item Sales Orders ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                Okay = True

                sCrtDate = ips_ItemOrder.Date
                TotSales = ips_ItemOrder.TotalAmount
                sSaleUID = ips_ItemOrder.UID.ToString

                'get array sub for Customer (check if it's there)
                XCustUID = ips_ItemOrder.Customer.UID.ToString()
                ' The customer's UID is looked up in the sorted DT_CardUID array. A result below 1
                ' is treated as not found, and the order is skipped.
                CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)
                If CustSub < 1 Then GoTo NextOrder

                'Check if this Customer selected
                If RptNo = "ITSCIT" Then If UseSelectionArray = True Then If DT_SelectedItem(CustSub) = False Then GoTo NextOrder

                ' For the item report with item totals only, CustSub is reset to 0, so the lines
                ' below are filed under index 0 instead of the customer found.
                If RptNo = "ITSITM" Then If ItemTotalsOnly <> 0 Then CustSub = 0

                'Exclude Closed Sales
                If ips_ItemOrder.Status.ToString = "ConvertedToInvoice" Then GoTo NextOrder

                'Exclude Un-Paid
                If TotSales > 0 Then
                    If RptNo = "ITSITM" And ClosedSalesOnlyITP = True Then
                        If ips_ItemOrder.BalanceDueAmount <> 0 Then
                            Okay = False
                        Else
                            'Date Check only when fully paid
                            Try
                                ' The first 10 characters of the last payment date are flipped by
                                ' FlipDateNZ and compared as strings with the flipped report
                                ' dates, so both sides must be in the same flipped form. A missing
                                ' payment date throws, and the order is excluded.
                                sX = Left(ips_ItemOrder.LastPaymentDate.Value, 10)
                                FlipDateNZ(sX)
                                If sX < sFlippedFromDate Or sX > sFlippedToDate Then Okay = False
                            Catch
                                Okay = False
                            End Try
                        End If
                    End If

                    'Else do a Date check
                Else
                    sX = sCrtDate
                    FlipDateNZ(sX)
                    If sX < sFlippedFromDate Or sX > sFlippedToDate Then Okay = False
                End If

                If Okay = True Then

                    'Okay to process this one?

                    If ips_ItemOrder.IsTaxInclusive Then LineisTaxInclusive = True Else LineisTaxInclusive = 0
                    sXPONbr = ips_ItemOrder.CustomerPurchaseOrderNumber
                    sXComment = ips_ItemOrder.comment
                    Try
                        ' An order without a salesperson throws here, and a blank UID is used.
                        XSalespersonUID = ips_ItemOrder.Salesperson.UID.ToString
                    Catch ex As Exception
                        XSalespersonUID = ""
                    End Try

                    sXDate = ips_ItemOrder.Date
                    sXInvNo = ips_ItemOrder.number
                    ' Each pass removes one leading zero, for the original length of the number.
                    ' For example, "007" becomes "7", and "000" becomes an empty string.
                    For I = 1 To Len(sXInvNo)
                        If Left(sXInvNo, 1) = "0" Then sXInvNo = Mid(sXInvNo, 2)
                    Next
                    sCrtUID = ""
                    XExchRate = 1
                    If XExchRate = 0 Then XExchRate = 1
                    TotalTax = ips_ItemOrder.TotalTax
                    Try
                        sXPrmDate = ips_ItemOrder.PromisedDate.ToString
                    Catch
                        sXPrmDate = ""
                    End Try
                    Try
                        sCrtForeignCode = ips_ItemOrder.ForeignCurrency.Code
                    Catch ex As Exception
                        sCrtForeignCode = ""
                    End Try

                    'Shipping Address
                    If UseShippingAddress <> 0 Then
                        ' Each address line is read in its own Try. If the address has fewer lines
                        ' than expected, the index throws and that line becomes blank.
                        ReDim sSplitAddr(7)
                        Try
                            sSplitAddr = Split(ips_ItemOrder.ShipToAddress, vbCrLf)
                            sShipCustName = sSplitAddr(0)
                        Catch ex As Exception
                            sSplitAddr(0) = ""
                            sShipCustName = ""
                        End Try
                        Try
                            sShipLine2 = sSplitAddr(1)
                        Catch ex As Exception
                            sShipLine2 = ""
                        End Try
                        Try
                            sShipLine3 = sSplitAddr(2)
                        Catch ex As Exception
                            sShipLine3 = ""
                        End Try
                        Try
                            sShipLine4 = sSplitAddr(3)
                        Catch ex As Exception
                            sShipLine4 = ""
                        End Try
                    End If

                    ' Okay is tested again right after this call, before any lines are added.
                    PrepareSalesDetails()

                    If Okay Then

                        ' The invoice counters are reset for each order before its lines are
                        ' added.
                        TotInvceSub = 0
                        MaxInvceSub = 0

                        IncludeNoSP = -1
                        sInvoiceType = "I"
                        sXStatus = "O-O"
                        ODBCRoutines.CanCombineJobs = -1
                        sInvoiceType = "I"

                        For LineNbr = 0 To ips_ItemOrder.Lines.Count - 1
                            ' Only lines whose type name starts with "T" are processed, and every
                            ' other line type is skipped.
                            If Left(ips_ItemOrder.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                            XQty = ips_ItemOrder.Lines(LineNbr).ShipQuantity
                            Try
                                sXJobNbr = ips_ItemOrder.Lines(LineNbr).Job.Number
                            Catch
                                sXJobNbr = ""
                            End Try
                            ' A line with zero total and zero ship quantity is dropped unless
                            ' IncludeZeroLines is set.
                            If ips_ItemOrder.Lines(LineNbr).Total = 0 Then
                                If XQty = 0 And IncludeZeroLines = False Then Continue For
                            End If

                            Try
                                sCrtItemUID = ips_ItemOrder.Lines(LineNbr).Item.UID.ToString
                            Catch ex As Exception
                                sCrtItemUID = ""
                            End Try
                            ' Account codes are looked up by item UID, which is blank when the
                            ' line has no item. The income account becomes the line's account
                            ' code.
                            ReportGLDTL.GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                            If RptNo = "ITSITM" And ItemSub > 0 Then
                                If UseSelectionArray = True Then If DT_SelectedItem(ItemSub) = False Then Continue For
                            End If
                            sXItemCode = sXItemNbr
                            sXItemName = sXItemName
                            sXAcCode = sIncomeAcCode
                            sXDescr = ips_ItemOrder.Lines(LineNbr).Description
                            XPrice = ips_ItemOrder.Lines(LineNbr).UnitPrice
                            XDiscount = ips_ItemOrder.Lines(LineNbr).DiscountPercent
                            Try
                                ' If a line has no tax code, the rate is 0, so the inclusive and
                                ' exclusive amounts come out equal.
                                sCrtTaxCode = ips_ItemOrder.Lines(LineNbr).TaxCode.code
                                GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                            Catch ex As Exception
                                sCrtTaxCode = ""
                                XTaxRate = 0
                            End Try
                            TotV = ips_ItemOrder.Lines(LineNbr).UnitPrice
                            TrnTotal = ips_ItemOrder.Lines(LineNbr).Total
                            ' Tax-inclusive totals are divided down by the rate. For example, a
                            ' total of 115 at 15% gives 115 / 115 × 100 = 100 exclusive, and GST
                            ' is 115 − 100 = 15. Exclusive totals are scaled up the same way, so
                            ' 100 becomes 115.
                            If ips_ItemOrder.IsTaxInclusive Then
                                TrnInclAmt = TrnTotal
                                TrnExclAmt = ((TrnTotal / (100 + XTaxRate)) * 100)
                                TotV = ((TotV) / (100 + XTaxRate)) * 100
                                XPrice = ((XPrice) / (100 + XTaxRate)) * 100
                            Else
                                TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                                TrnExclAmt = TrnTotal
                            End If
                            Call Roundup(TrnInclAmt, 2)
                            Call Roundup(TrnExclAmt, 2)
                            XGST = TrnInclAmt - TrnExclAmt

                            XCOS = 0
                            ' Unit cost is taken from the last cost, then the standard cost, then
                            ' the average on hand (value divided by quantity), and is zero when
                            ' there is no stock. For example, a value of 500 over a quantity of 20
                            ' gives 25 each, so 3 shipped gives a cost of 75.
                            If TargetTable = "ORD" And SetOrderCOS Then
                                If UseLastCost <> 0 Then
                                    TotV = InvItemLastCost(ItemSub)
                                ElseIf UseStandardCost <> 0 Then
                                    TotV = InvItemStdCost(ItemSub)
                                ElseIf InvItemQtyOH(ItemSub) > 0 Then
                                    TotV = InvItemValOH(ItemSub) / InvItemQtyOH(ItemSub)
                                Else
                                    TotV = 0
                                End If
                                XCOS = TotV * XQty
                                Call Roundup(XCOS, 2)
                            End If

                            If XExchRate <> 0 And Not (XExchRate = 1) Then ConvertCOS(XCOS, XExchRate)

                            ' For one specific report company or serial number, labour item codes
                            ' add quantity × HourlyRate to the cost. For example, 2 hours at a
                            ' rate of 50 adds 100.
                            If Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130" Then
                                If UCase(sXItemCode) = "LAB" Or UCase(sXItemCode) = "LAB-0" Or UCase(sXItemCode) = "LAB-PS" Then XCOS = XCOS + ((XQty) * HourlyRate)
                            End If

                            sCrtLocnUID = ""

                            ForeignCOS = 0.0#
                            ' The foreign cost of sales follows XCOS only when SetOrderCOS is on,
                            ' and is 0 otherwise.
                            If CBool(SetOrderCOS) Then ForeignCOS = XCOS
                            ' The foreign amounts are nullable. When they are absent, .Value
                            ' throws and all three are set to zero.
                            Try
                                ForeignUnitPrice = ips_ItemOrder.Lines(LineNbr).UnitPriceForeign.Value
                                ForeignDiscount = ips_ItemOrder.Lines(LineNbr).DiscountPercent
                                ForeignLineTotal = ips_ItemOrder.Lines(LineNbr).TotalForeign.Value
                            Catch
                                ForeignUnitPrice = 0.0#
                                ForeignDiscount = 0.0#
                                ForeignLineTotal = 0.0#
                            End Try
                            ' This uses the same inclusive and exclusive split and rounding as the
                            ' local amounts above, with the line's tax rate.
                            If ips_ItemOrder.IsTaxInclusive Then
                                ForeignInclAmt = ForeignLineTotal
                                ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate) * 100)
                                ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100
                            Else
                                ForeignInclAmt = ((ForeignLineTotal * (100 + XTaxRate)) / 100)
                                ForeignExclAmt = ForeignLineTotal
                            End If
                            Call Roundup(ForeignInclAmt, 2)
                            Call Roundup(ForeignExclAmt, 2)
                            ForeignGST = ForeignInclAmt - ForeignExclAmt


                            'Update the SORT array
                            Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate,
                                                 sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson,
                                                 XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode,
                                                 sCrtLocnUID)

                        Next
                    End If
                End If

                ' Sales info is updated once for each accepted order, after all its lines have
                ' been added.
                If Okay = True Then Call ITP_UpdateSalesInfo()

                sXRef = ips_ItemOrder.Number
                TotalAmount = ips_ItemOrder.TotalAmount

' Every skipped order jumps here, so the count and progress bar still advance for it. DoEvents
' keeps the form responsive and lets the Escape key stop the loop.
NextOrder:
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
                If EscapeKeyPressed = True Then Exit For
            Next

        End If

        ' When no order was processed, the progress form was never opened, so the flag is checked
        ' before closing it.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub
End Module
