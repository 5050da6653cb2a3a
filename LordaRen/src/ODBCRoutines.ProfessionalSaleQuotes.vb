' Loads professional sale quotes from an AccountRight company file through the MYOB SDK. It
' fetches either one quote by UID or every quote dated within the ODBC reporting range, and
' collects all pages before processing any of them. Each quote is kept only if its customer, the
' selection settings and its salesperson pass; its header fields are then copied into the ByRef
' parameters and its freight is split into tax-inclusive and tax-exclusive amounts.
' GLD_GetValuesForThisLine runs over every line first to fill the per-line value arrays. A second
' pass then sends each nonzero line whose type starts with "T" to Dt_UpdateInvceArrays.
Imports System.Data.Odbc
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports Microsoft.Web.WebView2.WinForms

Partial Module ODBCRoutines

    Public Sub ReadAPI_Professional_Sales_Quotes(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)

        Dim QQ As Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ProfessionalQuote)
        Dim PQS As Services.Sale.ProfessionalQuoteService
        Dim TempInvces As Collection
        Dim PQ As MYOB.AccountRight.SDK.Contracts.Version2.Sale.ProfessionalQuote
        Dim TaxByRate() As Decimal

        ' The service uses the shared APIConfig and APITokens, and GetRange also needs APIDataFile
        ' and APICredentials to be set before this runs.
        PQS = New Services.Sale.ProfessionalQuoteService(APIConfig, Nothing, APITokens)
        TempInvces = New Collection
        PQ = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ProfessionalQuote
        Try
            If SalesBySource Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The upper bound is "lt" the day after the end date, so quotes on the last day
                ' are included whatever their time of day.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            QQ = PQS.GetRange(APIDataFile, sX, APICredentials, Nothing)
            For Each PQ In QQ.Items
                TempInvces.Add(PQ)
            Next
            ' Each NextPageLink query keeps the filter and moves the page offset, so the loop ends
            ' once the last page has no link.
            While QQ.NextPageLink IsNot Nothing
                QQ = PQS.GetRange(APIDataFile, QQ.NextPageLink.Query, APICredentials, Nothing)
                For Each PQ In QQ.Items
                    TempInvces.Add(PQ)
                Next
            End While
        Catch ex As Exception
            ' Any failure, including a connection error, is reported as no quotes found, and the
            ' routine returns before ReadingDBase is closed or the progress form is opened.
            sX = "No Professional Sales Quotes found"
            iMsgR = MsgBox(sX)
            Okay = False
            Return
        End Try
        RecCount = 0
        ReadingDBase.Close()
        For Each PQ In TempInvces ' Quotes
            ' The progress form is set up once, on the first quote, and only for date-range reads.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TempInvces.Count
                Progress.Text = "Reading Professional Quotes ..."
                Progress.Show()
                ProgressShowing = True
            End If
            Okay = True
            sCardUID = PQ.Customer.UID.ToString
            ' When customers are not loaded by ID, CustSub keeps the value the caller passed in.
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            ' A CustSub that is not above zero rejects the quote; a matched customer must also
            ' equal SelectedCardUID when one is set, and be flagged in DT_SelectedItem when the
            ' selection array is used.
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then Okay = False
                If UseSelectionArray Then
                    If Not DT_SelectedItem(CustSub) Then Okay = False
                End If
            Else
                Okay = False
            End If
            If Okay = False Then GoTo CloseSale260
            ' Get Salesperson name
            Try
                ' A quote with no salesperson throws here, and the Catch leaves both name and UID
                ' empty; such quotes are kept only when IncludeNoSP is set.
                sCrtSalesPersonUID = PQ.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False
            sShipCust = "" : sShipVia = ""
            If Okay = False Then GoTo CloseSale260
            sXDate = Left(PQ.Date, 10)
            sSaleUID = PQ.UID.ToString
            sXPONbr = PQ.CustomerPurchaseOrderNumber
            sXInvNo = PQ.Number
            Try
                ' PromisedDate is nullable, so reading Value on an empty date throws and leaves
                ' sXPrmDate empty.
                sXPrmDate = PQ.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            sXComment = PQ.Comment
            sXMemo = PQ.JournalMemo
            sCrtStatus = "Q"
            For I = 1 To Len(sXInvNo)
            Next
            sCrtUID = ""
            ' Quotes are always treated as home currency, which is why the foreign fields are
            ' zeroed below.
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            XBalance = PQ.BalanceDueAmount
            TotV = PQ.TotalAmount
            XTotalLines = PQ.TotalAmount - PQ.TotalTax
            XTotalTax = PQ.TotalTax
            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0
            Try
                sCrtTaxCode = PQ.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = "" : XTaxRate = 0
            End Try
            TotV = PQ.Freight.Value
            ' Example at a 10% freight rate: inclusive freight of 110 gives 110 / 110 * 100 = 100
            ' exclusive, and exclusive freight of 100 gives 100 * 110 / 100 = 110 inclusive. A
            ' missing tax code gives a rate of 0, so both amounts are equal.
            If PQ.IsTaxInclusive Then
                FreightInclAmt = PQ.Freight.Value
                FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
            Else
                FreightInclAmt = ((TotV * (100 + XTaxRate)) / 100)
                FreightExclAmt = PQ.Freight.Value
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)

            XFreight = FreightExclAmt

            ForeignCode = ""
            ForeignBalanceDue = 0
            ForeignTotal = 0
            ForeignFreight = 0
            ForeignTax = 0

            ReDim TaxByRate(TotLinkedTaxSub)

            ' The arrays hold at least 201 entries and grow for quotes with more lines; they are
            ' indexed by LineNbr in both loops.
            ReDim TrnInclValue(Math.Max(200, PQ.Lines.Count - 1)), TrnExclValue(Math.Max(200, PQ.Lines.Count - 1)), TrnGSTValue(Math.Max(200, PQ.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, PQ.Lines.Count - 1))
            For LineNbr = 0 To PQ.Lines.Count - 1
                TrnTotal4Digs = PQ.Lines(LineNbr).Total
                If PQ.IsTaxInclusive Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try
                    sCrtTaxCode = PQ.Lines(LineNbr).TaxCode.Code
                Catch
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next
            ' This loop runs only after every line has been valued, because it reads the arrays
            ' filled by the first loop.
            For LineNbr = 0 To PQ.Lines.Count - 1
                If PQ.Lines(LineNbr).Total = 0 Then GoTo TryNextLine200
                ' Zero-total lines and lines whose Type text does not begin with "T" are never
                ' written.
                If Left(PQ.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo TryNextLine200
                sXDescr = PQ.Lines(LineNbr).Description
                XQty = 0
                XCOS = 0
                Try
                    sCrtTaxCode = PQ.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try
                TrnTotal = PQ.Lines(LineNbr).Total
                ' GST is the gap between the first pass's inclusive and exclusive values; for
                ' example, 110 and 100 give 10.
                TrnInclAmt = TrnInclValue(LineNbr) : TrnExclAmt = TrnExclValue(LineNbr) : XGST = TrnInclAmt - TrnExclAmt
                Try
                    sXJobNbr = PQ.Lines(LineNbr).Job.Number
                Catch ex As Exception
                    sXJobNbr = ""
                End Try
                XAccID = 0
                sXAcCode = PQ.Lines(LineNbr).Account.DisplayID
                sCrtLocnUID = ""

                ForeignCOS = 0
                ForeignUnitPrice = 0
                ForeignDiscount = 0
                ForeignLineTotal = 0
                ForeignInclAmt = 0
                ForeignExclAmt = 0
                ForeignFreight = 0
                ' Each kept line makes one call, which repeats the quote header with the line's
                ' description, job, account code and an empty location.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo,
                                     sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
TryNextLine200:
            Next
' Rejected quotes also jump here, so they still count toward RecCount and advance the progress
' bar.
CloseSale260:
            RecCount += 1
            If SalesByDate Then
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End If
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

End Module
