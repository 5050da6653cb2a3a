' Reads time-billing sale quotes from the AccountRight API and hands their time lines to
' Dt_UpdateInvceArrays, plus a dispatcher that routes miscellaneous sales reads by TargetTable.
' ReadAPI_Timebilling_Sales_Quotes first pulls every page of matching quotes into one collection.
' It then walks that collection, dropping quotes by customer, selection and salesperson rules, and
' works out freight and per-line tax values. The quote header values live in the ByRef parameters
' and module-level variables, which are overwritten for each quote before its lines are passed on.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

#Region "API Timebilling Sales and Quotes"
    ''' <summary>
    ''' Quotes come from one UID when SalesBySource is set, otherwise from the date range. The ByRef
    ''' header parameters end up holding the values of the last quote that got past the filters.
    ''' </summary>
    Public Sub ReadAPI_Timebilling_Sales_Quotes(ByRef SalesBySource As Boolean,
                                                ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
                                                ByRef sInvoiceType As String, ByRef sInvoiceStatus As String,
                                                ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                                ByRef CustSub As Short, ByRef sXDate As String,
                                                ByRef sXInvNo As String, ByRef sXPONbr As String,
                                                ByRef sXPrmDate As String, ByRef sXComment As String,
                                                ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                                ByRef XBalance As Decimal)

        Dim saleService As New TimeBillingQuoteService(APIConfig, Nothing, APITokens)
        ' Every page is gathered here before any processing, so the full count is known when the
        ' progress bar is sized.
        Dim TotalList As New Collection
        Dim TrnTaxByRate() As Decimal

        Dim pagedSales As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of TimeBillingQuote)
        Dim invs As TimeBillingQuote
        Invs = New TimeBillingQuote
        Try
            ' The date filter's upper bound uses lt, which makes it exclusive, so
            ' sAPIToDatePlusOne must hold the day after the last date wanted.
            If SalesBySource Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            pagedSales = saleService.GetRange(APIDataFile, sX, APICredentials)
            For Each invs In pagedSales.Items
                TotalList.Add(invs)
            Next

            ' Each page's NextPageLink query fetches the next page, until a page comes back with
            ' no link.
            While pagedSales.NextPageLink IsNot Nothing
                pagedSales = saleService.GetRange(APIDataFile, pagedSales.NextPageLink.Query, APICredentials)

                For Each invs In pagedSales.Items
                    TotalList.Add(invs)
                Next
            End While
        Catch ex As Exception
            ' A failure on any page, including a later one, abandons the whole read and discards
            ' the quotes already gathered.
            sX = "No TimeBilling Sales Quotes found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()
        For Each invs In TotalList

            ' The progress bar is set up on the first quote and only for date-range reads, so a
            ' single-UID read never shows it.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = Totallist.Count
                Progress.Text = "Reading TimeBilling Sales Quotes ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            ' Quotes without lines are skipped but still counted at NextQuote, which keeps
            ' RecCount in step with the bar's maximum.
            If invs.Lines Is Nothing Then _
                GoTo NextQuote

            sCardUID = invs.Customer.UID.ToString
            ' When CustLoadedByID is off, CustSub keeps the value passed in, or the one left by
            ' the previous quote.
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            ' A CustSub of zero or less rejects the quote. An empty SelectedCardUID means no
            ' single-customer restriction applies.
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then _
                    Okay = False
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then _
                        Okay = False
                End If
            Else
                Okay = False
            End If

            If Not Okay Then _
                GoTo NextQuote
            ' A missing salesperson makes this block throw, and both values are blanked.
            Try
                sCrtSalesPersonUID = invs.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            ' Quotes with no salesperson are kept only when IncludeNoSP is set.
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then _
                Okay = False
            sShipCust = ""
            sShipVia = ""
            If Not Okay Then _
                GoTo NextQuote

            ' Takes the first ten characters of the date converted to text, so the layout follows
            ' that conversion's format.
            sXDate = Left(invs.Date, 10)

            sSaleUID = invs.UID.ToString
            sXPONbr = invs.CustomerPurchaseOrderNumber
            sXInvNo = invs.Number
            Try
                ' PromisedDate is nullable, and reading Value on an empty one throws, which leaves
                ' the text blank.
                sXPrmDate = invs.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try

            sXComment = invs.Comment
            sXMemo = invs.JournalMemo
            ' Every record produced by this routine carries status Q.
            sCrtStatus = "Q"
            For I = 1 To Len(sXInvNo)
            Next

            sCrtUID = ""

            XExchRate = 1
            If XExchRate = 0 Then _
                XExchRate = 1
            XBalance = invs.BalanceDueAmount
            TotV = invs.TotalAmount
            ' Total amount minus total tax gives the tax-exclusive total.
            XTotalLines = invs.TotalAmount - invs.TotalTax
            XTotalTax = invs.TotalTax
            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0
            ' If the freight tax code is missing, the rate is 0, so the inclusive and exclusive
            ' freight come out equal.
            Try
                sCrtTaxCode = invs.FreightTaxCode.Code
                Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try
            TotV = invs.Freight.Value
            ' For example, at a rate of 10, inclusive freight of 110 gives 110 / 110 * 100 = 100
            ' exclusive. Exclusive freight of 100 gives 100 * 110 / 100 = 110 inclusive. Both
            ' values are rounded to 2 places, and only the exclusive amount goes to XFreight.
            If invs.IsTaxInclusive Then
                FreightInclAmt = invs.Freight.Value
                FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
            Else
                FreightInclAmt = (TotV * (100 + XTaxRate)) / 100
                FreightExclAmt = invs.Freight.Value
            End If
            Call Roundup(FreightInclAmt, 2)
            Call Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            Try
                ' A quote with no foreign currency has its foreign totals zeroed.
                ForeignCode = invs.ForeignCurrency.Code
            Catch ex As Exception
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try
            ' Redimensioning for each quote clears the previous quote's values. The line arrays
            ' run from index 0 to 200, or to the last line index if the quote has more lines.
            ReDim TrnTaxByRate(TotLinkedTaxSub)
            ReDim TrnInclValue(Math.Max(200, invs.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, invs.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, invs.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, invs.Lines.Count - 1))

            ' The second loop reads TrnInclValue and TrnExclValue at the same LineNbr, so this
            ' pass over every line must finish first.
            For LineNbr = 0 To invs.Lines.Count - 1
                TrnTotal4Digs = invs.Lines(LineNbr).Total
                If invs.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = invs.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                Call GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next

            For LineNbr = 0 To invs.Lines.Count - 1
                ' Lines with a zero total produce no record.
                If invs.Lines(LineNbr).Total = 0 Then _
                    Continue For

                ' Only lines whose type name begins with T are passed on. All other lines are
                ' dropped.
                If Left(invs.Lines(LineNbr).Type.ToString, 1) = "T" Then
                    sXDescr = invs.Lines(LineNbr).Description
                    XQty = 0
                    XCOS = 0
                    Try
                        sCrtTaxCode = invs.Lines(LineNbr).TaxCode.Code
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    TrnTotal = invs.Lines(LineNbr).Total
                    TrnInclAmt = TrnInclValue(LineNbr)
                    TrnExclAmt = TrnExclValue(LineNbr)
                    ' GST is the difference between the line's inclusive and exclusive amounts,
                    ' for example 110 - 100 = 10.
                    XGST = TrnInclAmt - TrnExclAmt
                    Try
                        sXJobNbr = invs.Lines(LineNbr).Job.Number
                    Catch ex As Exception
                        sXJobNbr = ""
                    End Try
                    XAccID = 0
                    ' A line with no item, or a failed account lookup, leaves the account code
                    ' blank.
                    Try
                        sCrtItemUID = invs.Lines(LineNbr).Item.UID.ToString
                        Call GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                        sXAcCode = XIncomeAcCode
                    Catch ex As Exception
                        sXAcCode = ""
                    End Try
                    sCrtLocnUID = ""
                    ForeignCOS = 0
                    ForeignUnitPrice = 0
                    ForeignDiscount = 0
                    ForeignLineTotal = 0
                    ForeignInclAmt = 0
                    ForeignExclAmt = 0
                    ForeignFreight = 0

                    ' One call is made for each qualifying line, and the quote's header values are
                    ' repeated with every call.
                    Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo,
                                         sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr,
                                         XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
                End If
            Next
NextQuote:
            ' Every quote arrives here, skipped or not, so the bar's value climbs to
            ' TotalList.Count. DoEvents lets the form repaint during long reads.
            RecCount = RecCount + 1
            If SalesByDate Then
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ' The form is hidden and closed only if the first quote opened it.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Hands the same ByRef parameters to the invoice, order or quote reader chosen by TargetTable.
    ''' Any other TargetTable value reads nothing.
    ''' </summary>
    Public Sub ReadAPI_Miscellaneous_Sales_Entries(ByRef SalesBySource As Boolean,
                                                   ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
                                                   ByRef sInvoiceType As String, ByRef sInvoiceStatus As String,
                                                   ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                                   ByRef CustSub As Short, ByRef sXDate As String,
                                                   ByRef sXInvNo As String, ByRef sXPONbr As String,
                                                   ByRef sXPrmDate As String, ByRef sXComment As String,
                                                   ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                                   ByRef XBalance As Decimal)

        If TargetTable = "INV" Then
            Call ReadAPI_Miscellaneous_Sales_Invoices(SalesBySource, SalesByDate, sSaleUID,
                                                      sInvoiceType, sInvoiceStatus, XSaleID, XExchRate,
                                                      CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment,
                                                      sXMemo, sXSalesPerson, XBalance)
        End If

        If TargetTable = "ORD" Then
            Call ReadAPI_Miscellaneous_Sales_Orders(SalesBySource, SalesByDate, sSaleUID,
                                                    sInvoiceType, sInvoiceStatus, XSaleID, XExchRate,
                                                    CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment,
                                                    sXMemo, sXSalesPerson, XBalance)
        End If

        If TargetTable = "QTE" Then
            Call ReadAPI_Miscellaneous_Sales_Quotes(SalesBySource, SalesByDate, sSaleUID, sInvoiceType,
                                                    sInvoiceStatus, XSaleID, XExchRate, CustSub,
                                                    sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo,
                                                    sXSalesPerson, XBalance)
        End If

    End Sub

End Module
