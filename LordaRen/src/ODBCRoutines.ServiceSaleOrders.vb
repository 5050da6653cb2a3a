' Reads MYOB AccountRight service orders through the SDK, either one order by UID or every order
' in a date window, and gathers all result pages into a Collection before any processing starts.
' Each order is then screened by status, customer, selected card, selection array and salesperson.
' For each order that passes, freight and per-line tax values are worked out, and each nonzero
' line whose type name starts with "T" is passed to DataTransfer.Dt_UpdateInvceArrays.
' Module-level variables such as sX, Okay, RecCount, sSplitAddr and the tax and foreign amounts
' carry values between this routine and GetTaxRate, ExtractShippingAddress and
' GLD_GetValuesForThisLine.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.Report

Partial Module ODBCRoutines

    ''' <summary>
    ''' The ByRef order fields are overwritten for each order that gets far enough, so after the
    ''' call they hold values from the last such order. If no order does, they keep what the caller
    ''' passed in.
    ''' </summary>
    Public Sub ReadAPI_Service_Sales_Orders(ByRef SalesBySource As Boolean,
                                         ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String,
                                         ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                         ByRef CustSub As Short, ByRef sXDate As String,
                                         ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String,
                                         ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)


        Dim XServiceSaleService As New MYOB.AccountRight.SDK.Services.Sale.ServiceOrderService(APIConfig, Nothing, APITokens)
        Dim SAccount As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account
        Dim SSaleCollection As New Collection
        Dim SInvoice As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceOrder

        Dim ARangeService As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceOrder)

        Try
            If SalesBySource = True Then
                ' A source read asks for exactly one order, with the UID placed directly inside
                ' the guid literal of the OData filter.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The window includes the from date and excludes the day after the end date, so
                ' orders dated on the end date itself are still read.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and " & "Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            ARangeService = XServiceSaleService.GetRange(APIDataFile, sX, APICredentials)

            For Each SInvoice In ARangeService.Items
                SSaleCollection.Add(SInvoice)
            Next

            ' Pages are fetched by following each NextPageLink query until the service returns no
            ' further link.
            Do Until ARangeService.NextPageLink Is Nothing
                ARangeService = XServiceSaleService.GetRange(APIDataFile, ARangeService.NextPageLink.Query, APICredentials)
                For Each SInvoice In ARangeService.Items
                    SSaleCollection.Add(SInvoice)
                Next
            Loop

        Catch ex As Exception
            ' Any failure, even on a later page, discards the orders already collected and reports
            ' the error.
            sX = "Error reading Service Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        ' RecCount counts every order, whether kept or skipped, so the progress bar reaches the
        ' collection count.
        RecCount = 0

        For Each SInvoice In SSaleCollection
            ' The progress form is set up on the first order, and only for date reads. Its maximum
            ' is the full number of collected orders.
            If RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SSaleCollection.Count
                Progress.Text = "Reading Service Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Okay is reset for each order so that one order's rejection does not carry over to
            ' the next.
            Okay = True

            ' Orders already converted to invoices, and orders with no lines, are skipped but
            ' still counted.
            If SInvoice.Status.ToString = "ConvertedToInvoice" Then GoTo SkipInvoice
            If SInvoice.Lines Is Nothing Then GoTo SkipInvoice

            sCardUID = SInvoice.Customer.UID.ToString
            ' The customer index is looked up only when customers were loaded by ID. Otherwise the
            ' CustSub passed by the caller is used for every order.
            If CustLoadedByID = True Then
                CustSub = BinarySearch(DataTransfer.DT_CardUID, sCardUID, TotCustSub)
            End If

            ' A customer index of 0 or less is treated as not found and rejects the order.
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False
                If DataTransfer.UseSelectionArray Then
                    If DataTransfer.DT_SelectedItem(CustSub) = False Then Okay = False
                End If
            Else
                Okay = False
            End If
            If Okay = False Then GoTo SkipInvoice

            ' An order with no salesperson raises an exception here, and the catch leaves the
            ' salesperson name and UID empty.
            Try
                sCrtSalesPersonUID = SInvoice.Salesperson.UID.ToString
                SPSub = BinarySearch(DataTransfer.EmplCardUID, sCrtSalesPersonUID, TotEmplSub + 1)
                sXSalesPerson = DataTransfer.EmplName(SPSub)

            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            ' This rejection is not acted on at once. The order is only skipped at the later Okay
            ' check, after the ship-to address has been parsed.
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then
                Okay = False
            End If

            ' Sizing the array first gives the catch branch an element 0 to clear if splitting or
            ' extraction fails.
            ReDim sSplitAddr(7)

            Try
                sSplitAddr = Split(SInvoice.ShipToAddress, vbCrLf)
                ExtractShippingAddress()
            Catch ex As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try
            ' The first line of the ship-to address becomes the ship-to customer name.
            sShipCust = sSplitAddr(0)
            sShipVia = SInvoice.ShippingMethod

            If Okay = False Then GoTo SkipInvoice '<<<<<<<<<<<<<

            ' Only the first ten characters of the order date are kept.
            sXDate = Left(SInvoice.Date, 10)
            sSaleUID = SInvoice.UID.ToString
            sXPONbr = SInvoice.CustomerPurchaseOrderNumber
            sXInvNo = SInvoice.Number

            Try
                sXPrmDate = SInvoice.PromisedDate
            Catch ex As Exception
                sXPrmDate = ""
            End Try

            sXComment = SInvoice.Comment                                     's1.0.7.0
            sXMemo = SInvoice.JournalMemo

            ' Every order read here is recorded with status "OR".
            sCrtStatus = "OR"

            Try
                sCrtTaxCode = SInvoice.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try

            ' Freight is converted with the freight tax rate. For example, tax-inclusive freight
            ' of 110 at a rate of 10 gives 110 / 110 * 100 = 100 exclusive, while exclusive
            ' freight of 100 gives 110 inclusive. XFreight takes the exclusive value.
            TotV = SInvoice.Freight
            If SInvoice.IsTaxInclusive = True Then
                FreightInclAmt = SInvoice.Freight                                           's4.1.20
                FreightExclAmt = TotV / (100 + XTaxRate) * 100                              's4.1.20
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = SInvoice.Freight
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt

            ' An order without a foreign currency raises an exception here, and the catch zeroes
            ' the foreign totals.
            Try
                ForeignCode = SInvoice.ForeignCurrency.Code                             's3.4.2.18
            Catch ex As Exception
                ForeignCode = ""                                                        's3.4.2.18
                ForeignBalanceDue = 0                                                   's3.4.4.7
                ForeignTotal = 0                                                        's3.4.4.7
                ForeignFreight = 0                                                      's3.4.4.7
                ForeignTax = 0                                                          's3.4.2.18
            End Try
            sCrtUID = ""
            ' The exchange rate is set to 1 for every order.
            XExchRate = 1

            If XExchRate = 0 Then XExchRate = 1
            XBalance = SInvoice.BalanceDueAmount                                        's4.1.20

            TotV = SInvoice.TotalAmount
            ' The lines total is the order total less its tax. For example, a total of 110 with
            ' tax of 10 gives 100.
            XTotalLines = SInvoice.TotalAmount - SInvoice.TotalTax
            XTotalTax = SInvoice.TotalTax

            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0

            Dim TotV2(TotLinkedTaxSub) As Decimal

            ' These arrays are cleared for each order and hold line indexes 0 to 200, or to the last
            ' line index if the order has more lines.
            ReDim DataTransfer.TrnInclValue(Math.Max(200, SInvoice.Lines.Count - 1))
            ReDim DataTransfer.TrnExclValue(Math.Max(200, SInvoice.Lines.Count - 1))
            ReDim DataTransfer.TrnGSTValue(Math.Max(200, SInvoice.Lines.Count - 1))
            ReDim DataTransfer.TrnLineVal(10, Math.Max(200, SInvoice.Lines.Count - 1))

            ' The first pass stores each line's inclusive and exclusive values in the DataTransfer
            ' arrays, under the same LineNbr index that the second pass reads back.
            For LineNbr = 0 To SInvoice.Lines.Count - 1
                TrnTotal4Digs = SInvoice.Lines(LineNbr).Total

                If SInvoice.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If

                Try
                    sCrtTaxCode = SInvoice.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)

            Next

            For LineNbr = 0 To SInvoice.Lines.Count - 1
                ' Lines with a zero total are passed over without producing a record.
                If SInvoice.Lines.Item(LineNbr).Total = 0 Then
                Else
                    ' Only lines whose type name begins with "T" are written out.
                    If Left(SInvoice.Lines.Item(LineNbr).Type.ToString, 1) = "T" Then
                        sXDescr = SInvoice.Lines.Item(LineNbr).Description
                        Try
                            sXJobNbr = SInvoice.Lines.Item(LineNbr).Job.Number
                        Catch ex As Exception
                            sXJobNbr = ""
                        End Try
                        XAccID = 0
                        sXAcCode = SInvoice.Lines.Item(LineNbr).Account.DisplayID
                        sCrtLocnUID = ""

                        ' The tax rate found here for the line's own tax code is used in the
                        ' foreign amount conversion below.
                        Try
                            sCrtTaxCode = SInvoice.Lines(LineNbr).TaxCode.Code
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                        Catch ex As Exception
                            sCrtTaxCode = ""
                            XTaxRate = 0
                        End Try

                        TrnTotal = SInvoice.Lines(LineNbr).Total

                        TrnInclAmt = DataTransfer.TrnInclValue(LineNbr)
                        TrnExclAmt = DataTransfer.TrnExclValue(LineNbr)
                        ' The line's GST is the difference between the inclusive and exclusive
                        ' values worked out in the first pass.
                        XGST = TrnInclAmt - TrnExclAmt

                        ForeignCOS = 0                                                          's3.4.5.0
                        Try
                            ForeignLineTotal = SInvoice.Lines.Item(LineNbr).TotalForeign
                        Catch ex As Exception
                            ForeignLineTotal = 0
                        End Try
                        ' Foreign line amounts follow the same inclusive and exclusive conversion
                        ' as freight, using this line's tax rate.
                        If SInvoice.IsTaxInclusive = True Then
                            ForeignInclAmt = ForeignLineTotal                                   's4.1.1
                            ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100          's4.1.1
                            ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100        's4.1.2
                        Else
                            ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100          's4.1.1
                            ForeignExclAmt = ForeignLineTotal                                   's4.1.1
                        End If
                        Roundup(ForeignInclAmt, 2)                                          's3.4.5.2
                        Roundup(ForeignExclAmt, 2)                                          's3.4.5.2
                        ' Foreign GST is taken after rounding, so that the exclusive amount plus
                        ' GST equals the rounded inclusive amount.
                        ForeignGST = ForeignInclAmt - ForeignExclAmt                        's3.4.5.2

                        ' One call is made per kept line, and the order header values are repeated
                        ' with each line's details.
                        DataTransfer.Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate,
                                                          sXComment, sXMemo, sXSalesPerson,
                                                          XBalance,
                                                          sXDescr,
                                                          XSales, XQty, XCOS, sXJobNbr,
                                                          sXAcCode, sCrtLocnUID)
                    End If
                End If
            Next
' Skipped and kept orders both arrive here. DoEvents lets the progress form repaint during long
' date reads.
SkipInvoice:
            RecCount += 1
            If SalesByDate = True Then
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
            End If
        Next
        ' The progress form is hidden and closed only if this routine or an earlier one left it
        ' showing.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
