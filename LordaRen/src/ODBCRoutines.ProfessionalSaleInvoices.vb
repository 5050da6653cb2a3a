Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports Newtonsoft.Json

Module ODBCRoutines

    Private XAccID As Integer

#Region "READ MYOB using API"

#Region "Read Sales"

    Public Sub ReadAPI_Professional_Sales_Invoices(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)
        Dim APIService As New MYOB.AccountRight.SDK.Services.Sale.ProfessionalInvoiceService(APIConfig, Nothing, APITokens)

        'if rows can get to 1000's then use RecordFound routine inside loop instead
        Dim InvoicePagedConnection As Contracts.Version2.PagedCollection(Of Contracts.Version2.Sale.ProfessionalInvoice)
        Dim TempCol As New Collection
        Dim ListEntry As New Contracts.Version2.Sale.ProfessionalInvoice

        Try
            If SalesBySource Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            InvoicePagedConnection = APIService.GetRange(APIDataFile, sX, APICredentials)
            For Each ListEntry In InvoicePagedConnection.Items
                TempCol.Add(ListEntry)
            Next
            ' Keep following NextPageLink until it is Nothing, so every page of the filtered
            ' result is collected before any invoice is processed.
            Do Until InvoicePagedConnection.NextPageLink Is Nothing
                InvoicePagedConnection = APIService.GetRange(APIDataFile, InvoicePagedConnection.NextPageLink.Query, APICredentials)
                For Each ListEntry In InvoicePagedConnection.Items
                    TempCol.Add(ListEntry)
                Next
            Loop
        Catch ex As Exception
            ' Any failure while reading, not only an empty result, ends here with Okay = False,
            ' and the progress window is never shown.
            sX = "Professional Sales Invoices could not be read: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0

        ReadingDBase.Close()
        For Each ListEntry In TempCol

            'do not show progress window if only reading one invoice
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TempCol.Count
                Progress.Text = "Reading Professional Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If


            Okay = True


            If ListEntry.Lines Is Nothing Then
                GoTo NotOkay
            End If

            If ListEntry.Status.ToString = "Open" Then sCrtStatus = "O"
            If ListEntry.Status.ToString = "Closed" Then sCrtStatus = "C"
            If ListEntry.Status.ToString = "Credit" Then sCrtStatus = "CR" 'Credited
            ' Closed invoices are dropped unless IncludeClosedInvoices is set, and
            ' ClosedSalesOnlyITS keeps only closed ones.
            If sCrtStatus = "C" And IncludeClosedInvoices = False Then
                GoTo NotOkay
            End If
            If sCrtStatus <> "C" And ClosedSalesOnlyITS = True Then
                GoTo NotOkay
            End If


            sCardUID = ListEntry.Customer.UID.ToString
            'VALIDATION: CUSTOMER NAME
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then
                    Okay = False
                End If
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then
                        Okay = False
                    End If
                End If
            Else
                Okay = False
            End If
            If Not Okay Then
                GoTo NotOkay
            End If

            ' A sale without a salesperson throws here, which leaves the name and UID blank. The
            ' check below then rejects it unless IncludeNoSP is set.
            Try
                sCrtSalesPersonUID = ListEntry.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            'VALIDATION: SALESPERSON
            'the filter function uses IncludeNoSP properly but not the single sale version
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then
                Okay = False
            End If

            sShipCust = ""
            sShipVia = ""

            If Not Okay Then
                GoTo NotOkay
            End If

            sXDate = Left(ListEntry.Date, 10)

            'end of normal validation, now get Invoice details that are same for all lines

            sSaleUID = ListEntry.UID.ToString

            sXPONbr = ListEntry.CustomerPurchaseOrderNumber
            sXInvNo = ListEntry.Number

            ' PromisedDate is nullable, so reading Value with no date throws and the field becomes
            ' blank.
            Try
                sXPrmDate = ListEntry.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            sXComment = ListEntry.Comment
            sXMemo = ListEntry.JournalMemo

            'USEINSTEAD FOR ALPHA
            For I = 1 To Len(sXInvNo)
            Next


            sCrtUID = "" 'use instead
            ' The exchange rate is always 1 here, so foreign amounts are not used.
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1

            XBalance = ListEntry.BalanceDueAmount 'get from sale level

            TotV = ListEntry.TotalAmount  ' our totval
            ' Tax-exclusive total, e.g. a total of 110 with tax of 10 gives 100.
            XTotalLines = ListEntry.TotalAmount - ListEntry.TotalTax
            XTotalTax = ListEntry.TotalTax

            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0 'use instead
            XQty = 0
            XCOS = 0

            Try
                sCrtTaxCode = ListEntry.FreightTaxCode.Code  'for the invoice Header which should be 'NP-NC if not freight
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try


            ' From here TotV holds the freight amount, not the invoice total set above.
            TotV = ListEntry.Freight

            'we need to notional add back the tax included in the freight figure even though code is NP-NC
            'and make a non gst invoice
            If ListEntry.IsTaxInclusive = True Then
                FreightInclAmt = ListEntry.Freight
                ' Tax-inclusive freight is brought back to the exclusive amount. For example,
                ' freight 110 at a 10% rate gives 110 / 110 * 100 = 100.
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                ' Tax-exclusive freight is grossed up. For example, freight 100 at a 10% rate
                ' gives 100 * 110 / 100 = 110.
                FreightInclAmt = (TotV * (100 + XTaxRate)) / 100
                FreightExclAmt = ListEntry.Freight
            End If

            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)

            XFreight = FreightExclAmt

            ForeignCode = ""  '  can be provided at sale level
            ForeignBalanceDue = 0
            ForeignTotal = 0
            ForeignFreight = 0
            ForeignTax = 0

            Dim B2() As Decimal
            ReDim B2(TotLinkedTaxSub)

            ' These are reset for every invoice. The second loop reads them by line index, so they
            ' cover indexes 0 to 200, or to the last line index if the invoice has more lines.
            ReDim TrnInclValue(Math.Max(200, ListEntry.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, ListEntry.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, ListEntry.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, ListEntry.Lines.Count - 1))
            ' This first pass must finish before the second loop, because the second loop reads
            ' the incl and excl values it leaves by line index.
            For LineNbr = 0 To ListEntry.Lines.Count - 1  'process each line to a temporary array
                TrnTotal4Digs = ListEntry.Lines(LineNbr).Total  ' May include Freight  'put into array the table version
                If ListEntry.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = ListEntry.Lines(LineNbr).TaxCode.Code  'gst to be determined from info at Line Level 
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try

                'now spread value of line over 1 code, or up to 10 tax groups or itemcodes  (based on %)
                'if just account try the account group
                'create a table version of the values
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr

            For LineNbr = 0 To ListEntry.Lines.Count - 1   'sale level acct and job can be negative for CN, 
                'Line level account, jobs and amount will always be positive  (tax amount may be negative)
                If ListEntry.Lines(LineNbr).Total = 0 Then
                    Continue For
                End If

                ' Only Transaction lines are stored. Header and Subtotal lines would double count.
                If Left(ListEntry.Lines(LineNbr).Type.ToString, 1) <> "T" Then 'Type: Transaction, Header, Subtotal, 
                    Continue For                          'ignore lines marked as 'S'ubtotal or ‘H’eader
                End If

                sXDescr = ListEntry.Lines(LineNbr).Description

                XQty = 0 'not available at sale level
                XCOS = 0 'not available at sale level

                Try
                    sCrtTaxCode = ListEntry.Lines(LineNbr).TaxCode.Code
                    ' Each line can carry its own tax code, so the rate is looked up again for
                    ' every line.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)   'look this up each time because it could be different for each line
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = ListEntry.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ' GST is the difference between the line's incl and excl values, e.g. 110 - 100 =
                ' 10.
                XGST = TrnInclAmt - TrnExclAmt

                Try
                    sXJobNbr = ListEntry.Lines(LineNbr).Job.Number ' get it from the line
                Catch
                    sXJobNbr = ""
                End Try
                XAccID = 0
                sXAcCode = ListEntry.Lines(LineNbr).Account.DisplayID  'get it from the line at line level
                sCrtLocnUID = ""  '(nbr not yet available) so just zero them all out
                ForeignCOS = 0
                ForeignUnitPrice = 0
                ForeignDiscount = 0
                ForeignLineTotal = 0
                ForeignInclAmt = 0
                ForeignExclAmt = 0
                ForeignFreight = 0


                'adding sale level employee number, sale level customer/supplier account no.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
            Next LineNbr

' Rejected invoices jump here, so RecCount and the progress bar still advance for them.
NotOkay:


            RecCount = RecCount + 1
            If SalesByDate Then
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress bar repaint during the loop.
                Application.DoEvents()
            End If
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        API_Prof_Sales_Read = -1
        Exit Sub

    End Sub

#End Region


#End Region

End Module
