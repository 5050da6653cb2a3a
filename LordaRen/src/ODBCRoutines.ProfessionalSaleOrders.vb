' Reads professional sale orders from the MYOB AccountRight API and passes their transaction lines
' to Dt_UpdateInvceArrays. It fetches either one order by UID or every order in the configured
' date range, following next-page links until all pages are in one collection. Each order is then
' filtered by status, customer lookup, card and selection settings and salesperson. Orders that
' pass have their freight and per-line tax split computed before their lines are written. Header
' values go back through the ByRef parameters and through module-level variables shared with the
' rest of ODBCRoutines.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System.Net.Http

Partial Module ODBCRoutines

#Region "Code Conversion"
    ''' <summary>
    ''' The ByRef header fields are overwritten for each accepted order, so on return they hold the
    ''' last accepted order's values. CustSub is recomputed only when CustLoadedByID; otherwise the
    ''' caller's value is used for every order.
    ''' </summary>
    Public Sub ReadAPI_Professional_Sales_Orders(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String,
                                                 ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal, ByRef CustSub As Short,
                                                 ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String,
                                                 ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)

        Dim service As New ProfessionalOrderService(APIConfig, Nothing, APITokens)
        Dim collProfessionalSales As New Collection
        Dim ProfessionalSaleRec As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ProfessionalOrder

        Try
            If SalesBySource Then
                ' This filter selects a single order, so sSaleUID must be a GUID string because it
                ' is spliced into the guid'...' literal.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The lower bound is inclusive and the upper bound is the day after the to-date,
                ' exclusive, so orders on the to-date itself are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If

            Dim spPagedData = service.GetRange(APIDataFile, sX, APICredentials)
            For Each imp In spPagedData.Items
                ProfessionalSaleRec = imp
                collProfessionalSales.Add(ProfessionalSaleRec)
            Next

            ' GetRange returns one page at a time; the next page's query string is reused until no
            ' further link is returned.
            While spPagedData.NextPageLink IsNot Nothing
                spPagedData = service.GetRange(APIDataFile, spPagedData.NextPageLink.Query, APICredentials)
                For Each imp In spPagedData.Items
                    ProfessionalSaleRec = imp
                    collProfessionalSales.Add(ProfessionalSaleRec)
                Next
            End While

        Catch ex As Exception
            ' Any failure during fetching discards pages already gathered and returns with Okay
            ' False before any order is processed.
            sX = "Error reading Professional Sales Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0

        ReadingDBase.Close()

        For Each ProfessionalSaleRec In collProfessionalSales

            ' The progress form is set up on the first order of a date-range read only. Its
            ' maximum equals the order count because RecCount rises once per order.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = collProfessionalSales.Count
                Progress.Text = "Reading Professional Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Okay is reset for each order, and each check below can clear it to skip the order.
            Okay = True
            If ProfessionalSaleRec.Status.ToString = "ConvertedToInvoice" Then
                GoTo BypassThis
            End If
            If ProfessionalSaleRec.Lines Is Nothing Then GoTo BypassThis
            sCardUID = ProfessionalSaleRec.Customer.UID.ToString

            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            ' A lookup result of zero or less is treated as an unknown customer and the order is
            ' skipped.
            If CustSub > 0 Then
                ' A non-empty SelectedCardUID limits output to that one customer, and
                ' UseSelectionArray further limits it to customers flagged in DT_SelectedItem.
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then
                    Okay = False
                End If
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then Okay = False
                End If
            Else
                Okay = False
            End If

            If Okay = False Then GoTo BypassThis

            ' An order without a salesperson raises here, which blanks both the name and the UID.
            ' The order is then dropped unless IncludeNoSP is set.
            Try
                sCrtSalesPersonUID = ProfessionalSaleRec.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False

            sShipCust = ""
            sShipVia = ""

            If Okay = False Then GoTo BypassThis

            ' Keeps the first ten characters of the date's string form.
            sXDate = Left(ProfessionalSaleRec.Date, 10)

            sSaleUID = ProfessionalSaleRec.UID.ToString
            sXPONbr = ProfessionalSaleRec.CustomerPurchaseOrderNumber
            sXInvNo = ProfessionalSaleRec.Number
            Try
                sXPrmDate = ProfessionalSaleRec.PromisedDate
            Catch Ex As Exception
                sXPrmDate = ""
            End Try

            sXComment = ProfessionalSaleRec.Comment
            sXMemo = ProfessionalSaleRec.JournalMemo

            ' Every row written by this method carries the status code OR.
            sCrtStatus = "OR"

            For I = 1 To Len(sXInvNo)
            Next
            sCrtUID = ""

            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1

            XBalance = ProfessionalSaleRec.BalanceDueAmount
            TotV = ProfessionalSaleRec.TotalAmount
            ' Line total excluding tax, for example total 110 with tax 10 gives 100.
            XTotalLines = ProfessionalSaleRec.TotalAmount - ProfessionalSaleRec.TotalTax
            XTotalTax = ProfessionalSaleRec.TotalTax

            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0

            ' If there is no freight tax code, the rate falls to 0, so the inclusive and exclusive
            ' freight come out equal.
            Try
                sCrtTaxCode = ProfessionalSaleRec.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try

            TotV = ProfessionalSaleRec.Freight
            ' With a rate of 10, inclusive freight of 110 gives an exclusive value of 110 / 110 *
            ' 100 = 100. Exclusive freight of 100 gives an inclusive value of 100 * 110 / 100 =
            ' 110. Both are then rounded to 2 places.
            If ProfessionalSaleRec.IsTaxInclusive = True Then
                FreightInclAmt = ProfessionalSaleRec.Freight
                FreightExclAmt = (TotV / (100 + XTaxRate) * 100)
            Else
                FreightInclAmt = (TotV * (100 + XTaxRate) / 100)
                FreightExclAmt = ProfessionalSaleRec.Freight
            End If
            Call Roundup(FreightInclAmt, 2)
            Call Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt

            ForeignCode = ""
            ForeignBalanceDue = 0
            ForeignTotal = 0
            ForeignFreight = 0
            ForeignTax = 0
            Dim LineTaxAmt(TotLinkedTaxSub) As Decimal
            ' These arrays are reset for each order and are indexed by line number from 0 to
            ' 200, or to the last line index if the order has more lines.
            ReDim TrnInclValue(Math.Max(200, ProfessionalSaleRec.Lines.Count - 1)), TrnExclValue(Math.Max(200, ProfessionalSaleRec.Lines.Count - 1)), TrnGSTValue(Math.Max(200, ProfessionalSaleRec.Lines.Count - 1))

            ReDim TrnLineVal(10, Math.Max(200, ProfessionalSaleRec.Lines.Count - 1))
            ' This first pass fills TrnInclValue and TrnExclValue for each line index through
            ' GLD_GetValuesForThisLine. It must finish before the second pass reads those arrays.
            For LineNbr = 0 To ProfessionalSaleRec.Lines.Count - 1
                TrnTotal4Digs = ProfessionalSaleRec.Lines(LineNbr).Total
                If ProfessionalSaleRec.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If

                Try
                    sCrtTaxCode = ProfessionalSaleRec.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)

            Next

            For LineNbr = 0 To ProfessionalSaleRec.Lines.Count - 1
                ' Zero-total lines are skipped. Of the rest, only lines whose Type name starts
                ' with "T" are written.
                If ProfessionalSaleRec.Lines(LineNbr).Total = 0 Then GoTo nxtRecI

                If Left(ProfessionalSaleRec.Lines(LineNbr).Type.ToString, 1) = "T" Then
                    sXDescr = ProfessionalSaleRec.Lines(LineNbr).Description

                    XQty = 0
                    XCOS = 0      '(decimal)
                    Try
                        sCrtTaxCode = ProfessionalSaleRec.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = ProfessionalSaleRec.Lines(LineNbr).Total
                    TrnInclAmt = TrnInclValue(LineNbr)
                    TrnExclAmt = TrnExclValue(LineNbr)
                    ' Tax comes from the first-pass split, for example inclusive 110 and exclusive
                    ' 100 give 10.
                    XGST = TrnInclAmt - TrnExclAmt

                    Try
                        ' A line with no job leaves the job number blank.
                        sXJobNbr = ProfessionalSaleRec.Lines(LineNbr).Job.Number
                    Catch ex As Exception
                        sXJobNbr = ""
                    End Try

                    XAccID = 0
                    sXAcCode = ProfessionalSaleRec.Lines(LineNbr).Account.DisplayID
                    sCrtLocnUID = ""

                    ForeignCOS = 0
                    ForeignUnitPrice = 0
                    ForeignDiscount = 0
                    ForeignLineTotal = 0
                    ForeignInclAmt = 0
                    ForeignExclAmt = 0
                    ForeignFreight = 0

                    ' Called once for each qualifying line, so the order's header fields repeat on
                    ' every row it produces.
                    Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate,
                                         sXComment, sXMemo, sXSalesPerson, XBalance,
                                         sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
                End If
nxtRecI:
            Next
BypassThis:
            ' Skipped and processed orders both reach this point, so the progress bar ends at its
            ' maximum.
            RecCount += 1
            If SalesByDate Then
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End If
        Next
        ' The form is hidden and closed only if a date-range read opened it.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub
#End Region

End Module
