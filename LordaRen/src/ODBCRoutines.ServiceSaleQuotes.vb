' Reads service sale quotes from the accounting API and posts each qualifying quote's lines into
' the shared invoice arrays through Dt_UpdateInvceArrays. ReadAPI_Service_Sales_Quotes first
' collects every result page into one Collection, then walks it. For each quote it finds the
' customer and salesperson by binary search over DataTransfer arrays, applies the card and
' selection filters, works out freight and per-line inclusive and exclusive values, and posts the
' lines. It depends on module-level state set beforehand, such as the date bounds, selection flags
' and progress form, and signals outcome through Okay. ReadAPI_Item_Sales_Entries picks an
' item-sales reader from TargetTable.
Partial Module ODBCRoutines


    ''' <summary>
    ''' sSaleUID is read as the filter when SalesBySource is True, and it is overwritten like the
    ''' other ByRef header values for each posted quote, so on return they hold the last posted
    ''' quote's details. CustSub is only recomputed when CustLoadedByID is True; otherwise the
    ''' caller's value is used for every quote.
    ''' </summary>
    Public Sub ReadAPI_Service_Sales_Quotes(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, _
                                        ByRef sSaleUID As String, ByRef sInvoiceType As String, _
                                        ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, _
                                        ByRef XExchRate As Decimal, ByRef CustSub As Short, _
                                        ByRef sXDate As String, ByRef sXInvNo As String, _
                                        ByRef sXPONbr As String, ByRef sXPrmDate As String, _
                                        ByRef sXComment As String, ByRef sXMemo As String, _
                                        ByRef sXSalesPerson As String, ByRef XBalance As Decimal)

        Dim sCrtCustUID As String
        Dim SaleService As New MYOB.AccountRight.SDK.Services.Sale.ServiceQuoteService(APIConfig, Nothing, APITokens)
        Dim CrXJournal As New Collection
        Dim CrtXJournal As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceQuote

        Try
            ' A source lookup takes priority over the date range. The date filter is half-open,
            ' using ge on the from date and lt on the day after the to date, so quotes at any time
            ' on the final day are included.
            If SalesBySource = True Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If

            ' Every page is gathered before any processing, following NextPageLink until it is
            ' Nothing, so the progress maximum can be set to the full quote count.
            Dim objPages1 = SaleService.GetRange(APIDataFile, sX, APICredentials)

            For Each CrtXJournal In objPages1.Items
                CrXJournal.Add(CrtXJournal)
            Next
            While objPages1.NextPageLink IsNot Nothing
                objPages1 = SaleService.GetRange(APIDataFile, objPages1.NextPageLink.Query, APICredentials)
                For Each CrtXJournal In objPages1.Items
                    CrXJournal.Add(CrtXJournal)
                Next
            End While
        Catch ex As Exception
            ' Any failure while fetching, including on a later page, is reported with its
            ' message and ends the read with Okay False; pages already fetched are discarded.
            sX = "Error reading service quotes: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0

        For Each CrtXJournal In CrXJournal
            ' The progress form is shown only for date-range reads and is set up once, on the
            ' first quote.
            If RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CrXJournal.Count
                Progress.Text = "Reading Service Sales Quotes ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Okay is reset to True for each quote and then cleared by each filter that rejects
            ' it.
            Okay = True

            ' A quote with no Lines is skipped but still counted toward progress at SkipIt.
            If CrtXJournal.Lines Is Nothing Then GoTo SkipIt
            sCardUID = CrtXJournal.Customer.UID.ToString
            If CustLoadedByID = True Then
                CustSub = BinarySearch(DataTransfer.DT_CardUID, sCardUID, TotCustSub)
            End If


            ' A CustSub of zero or less means the customer was not found, so the quote is
            ' rejected. A found customer must also match SelectedCardUID when one is set, and be
            ' ticked in DT_SelectedItem when the selection array is in use.
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False
                If UseSelectionArray = True Then
                    If DT_SelectedItem(CustSub) = False Then
                        Okay = False
                    End If
                End If
            Else
                Okay = False
            End If
            If Okay = False Then GoTo SkipIt

            Try
                sCrtSalesPersonUID = CrtXJournal.Salesperson.UID.ToString
                ' Any failure here, such as a quote with no salesperson, leaves both the name and
                ' the UID blank.
                SPSub = BinarySearch(DataTransfer.EmplCardUID, sCrtSalesPersonUID, TotEmplSub + 1)
                sXSalesPerson = DataTransfer.EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            ' A quote without a salesperson is excluded unless IncludeNoSP is set. The address is
            ' still split below, but nothing is posted because of the Okay check.
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False

            ' The array is pre-sized so that sSplitAddr(0) can still be assigned if Split or
            ' ExtractShippingAddress throws.
            sSplitAddr = New String(7) {}
            Try
                sSplitAddr = Split(CrtXJournal.ShipToAddress, vbCrLf)

                ExtractShippingAddress()
            Catch ex As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try

            sShipCust = sSplitAddr(0)
            sShipVia = CrtXJournal.ShippingMethod

            If Okay = True Then
                ' Only the first ten characters of the date text are kept.
                sXDate = Left(CrtXJournal.Date, 10)
                sSaleUID = CrtXJournal.UID.ToString
                sXPONbr = CrtXJournal.CustomerPurchaseOrderNumber
                sXInvNo = CrtXJournal.Number

                Try
                    sXPrmDate = CrtXJournal.PromisedDate
                Catch ex As Exception
                    sXPrmDate = ""
                End Try

                sXComment = CrtXJournal.Comment

                sXMemo = CrtXJournal.JournalMemo
                ' Status "Q" marks the rows as quotes. The exchange rate is fixed at 1, so the
                ' zero guard that follows never changes it.
                sCrtStatus = "Q"
                sCrtUID = ""
                XExchRate = 1
                If XExchRate = 0 Then XExchRate = 1
                XBalance = CrtXJournal.BalanceDueAmount
                TotV = CrtXJournal.TotalAmount
                XTotalLines = CrtXJournal.TotalAmount - CrtXJournal.TotalTax
                XTotalTax = CrtXJournal.TotalTax
                sXItemCode = ""
                sXItemName = ""
                ItemSub = 0
                XPrice = 0
                XQty = 0
                XCOS = 0

                Try
                    sCrtTaxCode = CrtXJournal.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                ' TotV is overwritten here with the freight amount, replacing the quote total set
                ' above.
                TotV = CrtXJournal.Freight

                ' Freight is converted using the freight tax code's rate, which is 0 if that code
                ' is missing. For example, at a rate of 10, inclusive freight of 11 gives 11 / 110
                ' * 100 = 10 exclusive, and exclusive freight of 10 gives 10 * 110 / 100 = 11
                ' inclusive.
                If CrtXJournal.IsTaxInclusive Then
                    FreightInclAmt = CrtXJournal.Freight
                    FreightExclAmt = TotV / (100 + XTaxRate) * 100
                Else
                    FreightInclAmt = TotV * (100 + XTaxRate) / 100
                    FreightExclAmt = CrtXJournal.Freight
                End If

                Roundup(FreightInclAmt, 2)
                Roundup(FreightExclAmt, 2)
                XFreight = FreightExclAmt




                ' If the quote has no foreign currency, the foreign totals are zeroed. If it has
                ' one, only ForeignCode changes and the foreign totals keep their earlier values.
                Try
                    ForeignCode = CrtXJournal.ForeignCurrency.Code
                Catch ex As Exception
                    ForeignCode = ""
                    ForeignBalanceDue = 0
                    ForeignTotal = 0
                    ForeignFreight = 0
                    ForeignTax = 0
                End Try

                Dim TrnTaxValue(TotLinkedTaxSub) As Decimal
                ' Per-line value arrays are cleared for each quote and indexed by line number,
                ' from 0 to 200, or to the last line index if the quote has more lines.
                ReDim DataTransfer.TrnInclValue(Math.Max(200, CrtXJournal.Lines.Count - 1))
                ReDim DataTransfer.TrnExclValue(Math.Max(200, CrtXJournal.Lines.Count - 1))
                ReDim DataTransfer.TrnGSTValue(Math.Max(200, CrtXJournal.Lines.Count - 1))
                ReDim DataTransfer.TrnLineVal(10, Math.Max(200, CrtXJournal.Lines.Count - 1))

                ' The first pass fills the DataTransfer per-line value arrays for every line. The
                ' second pass then reads each line's inclusive and exclusive amounts from them by
                ' the same LineNbr.
                For LineNbr = 0 To CrtXJournal.Lines.Count - 1
                    TrnTotal4Digs = CrtXJournal.Lines(LineNbr).Total
                    If CrtXJournal.IsTaxInclusive Then
                        TotalIsInclusive = True
                    Else
                        TotalIsInclusive = False
                    End If
                    Try
                        sCrtTaxCode = CrtXJournal.Lines(LineNbr).TaxCode.Code
                    Catch ex As Exception
                        sCrtTaxCode = ""
                    End Try
                    GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)

                Next

                ' Only lines with a nonzero total and a Type whose text begins with "T" are
                ' posted.
                For LineNbr = 0 To CrtXJournal.Lines.Count - 1
                    If CrtXJournal.Lines(LineNbr).Total = 0 Then GoTo SkipLine
                    If Left(CrtXJournal.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo SkipLine
                    sXDescr = CrtXJournal.Lines(LineNbr).Description

                    Try
                        sXJobNbr = CrtXJournal.Lines(LineNbr).Job.Number
                    Catch ex As Exception
                        sXJobNbr = ""
                    End Try
                    XAccID = 0
                    sXAcCode = CrtXJournal.Lines(LineNbr).Account.DisplayID
                    sCrtLocnUID = ""

                    Try
                        sCrtTaxCode = CrtXJournal.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = CrtXJournal.Lines(LineNbr).Total
                    TrnInclAmt = DataTransfer.TrnInclValue(LineNbr)
                    TrnExclAmt = DataTransfer.TrnExclValue(LineNbr)
                    ' Line tax is the inclusive amount minus the exclusive amount; for example,
                    ' 110 and 100 give 10.
                    XGST = TrnInclAmt - TrnExclAmt

                    ' ForeignLineTotal is set to 0, so the foreign inclusive, exclusive and tax
                    ' amounts all come out as 0 for every line.
                    ForeignCOS = 0
                    ForeignLineTotal = 0
                    If CrtXJournal.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                        ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                    Else
                        ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If

                    Roundup(ForeignInclAmt, 2)
                    Roundup(ForeignExclAmt, 2)
                    ForeignGST = ForeignInclAmt - ForeignExclAmt

                    ' Each posted line carries the full quote header along with its own
                    ' description, job, account and quantities.
                    Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
SkipLine:
                Next

            End If

SkipIt:
            ' Every fetched quote is counted, including skipped ones, so the bar reaches the
            ' Maximum set from CrXJournal.Count.
            RecCount = RecCount + 1

            If SalesByDate = True Then
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress form repaint and respond during the loop.
                Application.DoEvents()
            End If
        Next
        ' The form is hidden and closed only if it was shown, and the flag is cleared for the next
        ' read.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub


    ''' <summary>
    ''' The reader is chosen from TargetTable. For "INV", the invoice read is repeated while
    ''' TimeOutError stays True, and it stops early if Escape was pressed. "ORD" and "QTE" are read
    ''' once, with the module-level header variables passed by reference.
    ''' </summary>
    Public Sub ReadAPI_Item_Sales_Entries()
        Dim TimeOutCount As Short

        If TargetTable = "INV" Then
            Do
                ReadAPI_Item_Sales_Invoices()
                If EscapeKeyPressed = True Then Exit Sub
            Loop Until Not TimeOutError
        End If

        If TargetTable = "ORD" Then
            ReadAPI_Item_Sales_Orders(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If
        If TargetTable = "QTE" Then
            ReadAPI_Item_Sales_Quotes(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If

    End Sub

End Module
