' Loads time billing sale invoices from the AccountRight API, either a single sale by UID or every
' sale dated within the ODBC date range, and gathers all result pages into one collection before
' any processing. Each sale is then screened by status, customer and salesperson, and its freight
' is split into tax-inclusive and exclusive amounts. Two passes over its lines follow: the first
' fills the per-line value arrays through GLD_GetValuesForThisLine, and the second sends each time
' billing line with a nonzero total to Dt_UpdateInvceArrays. Results travel through ByRef
' parameters and shared module state such as Okay, RecCount, sX and Progress.
Imports System.Data.Odbc
Imports DialogResult = System.Windows.Forms.DialogResult
Imports FileShare = System.IO.FileShare
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Partial Module ODBCRoutines

    ''' <summary>
    ''' The ByRef header parameters are overwritten with each processed sale's values, so after the
    ''' call they hold the last sale handled; CustSub is recalculated only when CustLoadedByID is
    ''' set, otherwise the caller's value is used for every sale.
    ''' </summary>
    Public Sub ReadAPI_Timebilling_Sales_Invoices(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean,
         ByRef sSaleUID As String,
         ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
         ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String,
         ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String,
         ByRef sXSalesPerson As String, ByRef XBalance As Decimal)

        Dim result As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice)
        Dim service1 = New TimeBillingInvoiceService(APIConfig, Nothing, APITokens)
        Dim SaleColl As New Collection
        Dim SaleItem As TimeBillingInvoice = New TimeBillingInvoice()
        Try
            ' By source the filter matches one GUID; by date it takes Date on or after
            ' sODBCFromDate and strictly before sAPIToDatePlusOne, so the whole final day is
            ' included.
            If SalesBySource Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            result = service1.GetRange(APIDataFile, sX, APICredentials, Nothing)
            For Each SaleItem In result.Items
                SaleColl.Add(SaleItem)
            Next
            ' Pages are followed through NextPageLink until it is Nothing, so the collection is
            ' complete and its count is known before the progress bar is sized.
            Do While Not result.NextPageLink Is Nothing
                result = service1.GetRange(APIDataFile, result.NextPageLink.Query, APICredentials, Nothing)
                For Each SaleItem In result.Items
                    SaleColl.Add(SaleItem)
                Next
            Loop
        Catch ex As Exception
            ' Any exception during fetching, including one on a later page, drops everything
            ' gathered so far, sets Okay to False and leaves before processing.
            sX = "No TimeBilling Sales Invoices found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()
        For Each SaleItem In SaleColl
            ' The progress bar appears only in date mode, once on the first pass, and its maximum
            ' counts every fetched sale, including those skipped later.
            If RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SaleColl.Count
                Progress.Text = "Reading TimeBilling Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Okay is reset for each sale, because every check below can only turn it off.
            Okay = True
            ' A sale without lines is skipped but still counted at SaleNext.
            If SaleItem.Lines Is Nothing Then
                GoTo SaleNext
            End If

            ' A status other than these three leaves sCrtStatus with the value it already had.
            If SaleItem.Status.ToString = "Open" Then
                sCrtStatus = "O"
            End If
            If SaleItem.Status.ToString = "Closed" Then
                sCrtStatus = "C"
            End If
            If SaleItem.Status.ToString = "Credit" Then
                sCrtStatus = "CR"
            End If
            ' Closed sales are dropped when IncludeClosedInvoices is 0, and ClosedSalesOnlyITS
            ' keeps only closed ones.
            If sCrtStatus = "C" And IncludeClosedInvoices = 0 Then
                GoTo SaleNext
            End If
            If Not sCrtStatus = "C" And ClosedSalesOnlyITS = True Then
                GoTo SaleNext
            End If

            sCardUID = SaleItem.Customer.UID.ToString
            If CustLoadedByID Then
                ' A CustSub of zero or less is treated as an unknown customer and rejects the
                ' sale.
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            If CustSub > 0 Then
                ' A non-empty SelectedCardUID limits the run to that one customer; the selection
                ' array can reject further customers by index.
                If Not SelectedCardUID = "" And Not sCardUID = SelectedCardUID Then
                    Okay = False
                End If
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then Okay = False
                End If
            Else
                Okay = False
            End If

            If Okay = False Then
                GoTo SaleNext
            End If


            Try
                ' A sale without a salesperson throws here and ends up with empty name and UID,
                ' and IncludeNoSP then decides whether it is kept.
                sCrtSalesPersonUID = SaleItem.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then
                Okay = False
            End If

            sShipCust = ""
            sShipVia = ""

            If Okay = False Then
                GoTo SaleNext
            End If

            ' Only the first ten characters of the date's string form are kept.
            sXDate = Left(SaleItem.Date, 10)
            sSaleUID = SaleItem.UID.ToString
            sXPONbr = SaleItem.CustomerPurchaseOrderNumber
            sXInvNo = SaleItem.Number
            Try
                ' PromisedDate is nullable, and reading Value when it is empty throws, which gives
                ' an empty string.
                sXPrmDate = SaleItem.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            sXComment = SaleItem.Comment
            sXMemo = SaleItem.JournalMemo
            For I = 1 To Len(sXInvNo)
            Next I

            sCrtUID = ""
            XExchRate = 1.0
            If XExchRate = 0 Then XExchRate = 1.0
            XBalance = SaleItem.BalanceDueAmount

            TotV = SaleItem.TotalAmount
            ' Line total excludes tax, for example a total of 110 with tax 10 gives 100.
            XTotalLines = SaleItem.TotalAmount - SaleItem.TotalTax
            XTotalTax = SaleItem.TotalTax

            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0
            Try
                sCrtTaxCode = SaleItem.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try

            TotV = SaleItem.Freight
            ' With a 10 percent rate, inclusive freight of 110 gives 110 / 110 * 100 = 100
            ' exclusive, and exclusive freight of 100 gives 100 * 110 / 100 = 110 inclusive, both
            ' then rounded to two places.
            If SaleItem.IsTaxInclusive = True Then
                FreightInclAmt = SaleItem.Freight
                FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
            Else
                FreightInclAmt = (TotV * (100 + XTaxRate)) / 100
                FreightExclAmt = SaleItem.Freight
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt

            Try
                ' If the sale has no foreign currency, the first null read throws and every
                ' foreign amount is reset together.
                ForeignCode = SaleItem.ForeignCurrency.Code
                ForeignBalanceDue = SaleItem.BalanceDueAmountForeign.Value
                ForeignTotal = SaleItem.TotalAmountForeign.Value
                ForeignFreight = SaleItem.FreightForeign.Value
                ForeignTax = SaleItem.TotalTaxForeign.Value
            Catch ex As Exception
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try

            Dim XTaxTotal(TotLinkedTaxSub) As Decimal

            ' These arrays are reset for each sale and indexed by line number, from 0 to 200, or
            ' to the last line index if the sale has more lines.
            ReDim TrnInclValue(Math.Max(200, SaleItem.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, SaleItem.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, SaleItem.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, SaleItem.Lines.Count - 1))

            ' This first pass must finish before the next loop, which reads TrnInclValue and
            ' TrnExclValue by the same line index.
            For LineNbr = 0 To SaleItem.Lines.Count - 1

                TrnTotal4Digs = SaleItem.Lines(LineNbr).Total
                If SaleItem.IsTaxInclusive Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If

                Try
                    sCrtTaxCode = SaleItem.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr


            For LineNbr = 0 To SaleItem.Lines.Count - 1
                ' Only lines with a nonzero total whose type text begins with "T" produce output
                ' rows.
                If SaleItem.Lines(LineNbr).Total = 0 Then Continue For
                If Left(SaleItem.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                sXDescr = SaleItem.Lines(LineNbr).Description
                XQty = 0
                XCOS = 0
                Try
                    sCrtTaxCode = SaleItem.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = SaleItem.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ' Tax is the difference of the values from the first pass, for example 110
                ' inclusive and 100 exclusive give 10.
                XGST = TrnInclAmt - TrnExclAmt

                Try
                    sXJobNbr = SaleItem.Lines(LineNbr).Job.Number
                Catch ex As Exception
                    sXJobNbr = ""
                End Try
                XAccID = 0

                Try
                    ' A line without an item throws here and leaves both the item UID and the
                    ' account code empty.
                    sCrtItemUID = SaleItem.Lines(LineNbr).Item.UID.ToString
                    GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                    sXAcCode = XIncomeAcCode
                Catch ex As Exception
                    sCrtItemUID = ""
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

                ' One invoice array row is written per qualifying line, with the sale's header
                ' values repeated on each.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr,
                          sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS,
                          sXJobNbr, sXAcCode, sCrtLocnUID)
            Next LineNbr
' Skipped sales jump here, so RecCount and the progress bar still advance for every sale.
SaleNext:
            RecCount = RecCount + 1
            If SalesByDate = True Then
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress form repaint during the loop.
                Application.DoEvents()
            End If
        Next SaleItem

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' Set only when the loop completes; the early exit after a failed fetch leaves it
        ' unchanged.
        API_TimeBilling_Sales_Read = -1
    End Sub

End Module
