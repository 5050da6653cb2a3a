Imports System.Data.Odbc
Imports Newtonsoft.Json     'Install-Package Newtonsoft.Json -Version 12.0.3
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports System.Net.Http
Imports System.Reflection

Partial Module ODBCRoutines

#Region "API Reading Routines"

    Public Sub ReadAPI_Miscellaneous_Sales_Quotes(ByRef SalesBySource As Boolean, _
                                                ByRef SalesByDate As Boolean, _
                                                ByRef sSaleUID As String, _
                                                ByRef sInvoiceType As String, _
                                                ByRef sInvoiceStatus As String, _
                                                ByRef XSaleID As Integer, _
                                                ByRef XExchRate As Decimal, _
                                                ByRef CustSub As Short, _
                                                ByRef sXDate As String, _
                                                ByRef sXInvNo As String, _
                                                ByRef sXPONbr As String, _
                                                ByRef sXPrmDate As String, _
                                                ByRef sXComment As String, _
                                                ByRef sXMemo As String, _
                                                ByRef sXSalesPerson As String, _
                                                ByRef XBalance As Decimal)


        'Retrieves ALL the Miscellaneous Sales Quotes in the company file...
        'Optionally checks the date range using ALL the sales registers.
        'Calls a routine to Fill the Item and GL analysis arrays

        Dim TrnLinkedTaxAmnt() As Decimal

        Dim SaleService As New MYOB.AccountRight.SDK.Services.Sale.MiscellaneousQuoteService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim Invoices As PagedCollection(Of MiscellaneousQuote)

        Dim OneInvoice As New MiscellaneousQuote
        Dim InvoiceCollection As New Collection

        'Reads the invoices with lines
        Try
            If SalesBySource = True Then
                AllCommonStuff.sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The start date is inclusive and the day after the end date is exclusive, so
                ' every sale on the last day is included.
                AllCommonStuff.sX = "?$filter=" & "Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
            End If
            Invoices = SaleService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)
            For Each OneInvoice In Invoices.Items
                InvoiceCollection.Add(OneInvoice)
            Next OneInvoice
            ' The API returns results a page at a time. Following NextPageLink until it is Nothing
            ' collects every page, not just the first.
            While Invoices.NextPageLink IsNot Nothing
                Invoices = SaleService.GetRange(AllCommonStuff.APIDataFile, Invoices.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                For Each OneInvoice In Invoices.Items
                    InvoiceCollection.Add(OneInvoice)
                Next OneInvoice
            End While
        Catch Ex As Exception
            ' Any failure lands here, whether a bad filter or a network error, and it is reported
            ' with its message. Okay is set to False and the routine returns before the progress
            ' bar is shown.
            AllCommonStuff.sX = "Error reading Miscellaneous Sales Quotes: " & Ex.Message
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Return
        End Try

        AllCommonStuff.RecCount = 0
        ReadingDBase.Close()

        For Each OneInvoice In InvoiceCollection

            ' The progress bar only appears for date-range runs. It is sized on the first quote,
            ' because the total count is known by then.
            If AllCommonStuff.RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvoiceCollection.Count
                Progress.Text = "Reading Miscellaneous Sales Quotes ..."
                Progress.Show()
                AllCommonStuff.ProgressShowing = True
            End If

            ' Okay is reset for each quote. The customer and salesperson tests below can only
            ' clear it.
            AllCommonStuff.Okay = True

            ' A quote with no lines is skipped entirely, freight included, but it still counts
            ' toward the progress bar.
            If OneInvoice.Lines Is Nothing Then
                'Nothing else to do, so go get the next Invoice
            Else

                AllCommonStuff.sCardUID = OneInvoice.Customer.UID.ToString
                ' CustSub is only looked up again when customers are loaded by ID. Otherwise it
                ' keeps the value passed in. A CustSub of zero or less drops the quote.
                If AllCommonStuff.CustLoadedByID = True Then CustSub = BinarySearch(DT_CardUID, AllCommonStuff.sCardUID, TotCustSub)
                If CustSub > 0 Then
                    ' An empty SelectedCardUID means no single customer is selected, so this test
                    ' does not filter anything out.
                    If AllCommonStuff.SelectedCardUID <> "" And AllCommonStuff.sCardUID <> AllCommonStuff.SelectedCardUID Then AllCommonStuff.Okay = False
                    If UseSelectionArray = True Then
                        If DT_SelectedItem(CustSub) = False Then AllCommonStuff.Okay = False
                    End If
                Else
                    AllCommonStuff.Okay = False
                End If

                If AllCommonStuff.Okay = True Then

                    Try
                        ' A quote with no salesperson throws here, and the Catch blanks the UID.
                        ' Such quotes are then dropped unless IncludeNoSP is set.
                        AllCommonStuff.sCrtSalesPersonUID = OneInvoice.Salesperson.UID.ToString
                        AllCommonStuff.SPSub = BinarySearch(EmplCardUID, AllCommonStuff.sCrtSalesPersonUID, TotEmplSub)
                        sXSalesPerson = EmplName(AllCommonStuff.SPSub)
                    Catch
                        sXSalesPerson = ""
                        AllCommonStuff.sCrtSalesPersonUID = ""
                    End Try
                    If AllCommonStuff.sCrtSalesPersonUID = "" And Not AllCommonStuff.IncludeNoSP Then
                        AllCommonStuff.Okay = False
                    End If
                    AllCommonStuff.sShipCust = ""   'Clear this stuff, otherwise it will filter them out!
                    AllCommonStuff.sShipVia = ""

                End If


                If AllCommonStuff.Okay = True Then

                    sXDate = Left(OneInvoice.Date, 10)

                    sSaleUID = OneInvoice.UID.ToString()

                    sXPONbr = OneInvoice.CustomerPurchaseOrderNumber

                    sXInvNo = OneInvoice.Number

                    'If the Sale has no Promised Date, reading its value raises an error
                    Try
                        sXPrmDate = OneInvoice.PromisedDate.Value
                    Catch ex As Exception
                        sXPrmDate = ""
                    End Try
                    sXComment = OneInvoice.Comment

                    sXMemo = OneInvoice.JournalMemo

                    sCrtStatus = "Q"
                    For I = 1 To Len(sXInvNo)
                    Next I

                    sCrtUID = ""        'For Miscellaneous Sales, line by line details are not available
                    XExchRate = 1
                    If XExchRate = 0 Then XExchRate = 1

                    XBalance = OneInvoice.BalanceDueAmount
                    TotV = OneInvoice.TotalAmount
                    ' For example, a TotalAmount of 110.00 with a TotalTax of 10.00 gives 100.00
                    ' of lines ex tax.
                    XTotalLines = OneInvoice.TotalAmount - OneInvoice.TotalTax
                    XTotalTax = OneInvoice.TotalTax

                    'Miscellaneous Sales do not have Items, therefore do not have Items Codes
                    sXItemCode = ""
                    sXItemName = ""
                    ItemSub = 0
                    XPrice = 0.0
                    XQty = 0
                    XCOS = 0.0

                    'Get the Freight
                    Try
                        'This is the Freight tax code assigned to the sale. Each line has it's own tax code.
                        sCrtTaxCode = OneInvoice.FreightTaxCode.Code
                        ' If the freight has no tax code, the rate drops to zero, so the inclusive
                        ' and exclusive freight come out equal.
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    'AccountRight software returns this value in Account Dollars.
                    'SK2! Reports needs to have this value in Account dollars to program into the Setup Labels matrix.
                    'This value is broken down into the two GLs used; namely Freight Income and Tax
                    'Further, this value might be entered Tax inclusive or tax exclusive as the Customer requires.
                    'SK2! Reports needs to be able to separate the two components from the total
                    TotV = OneInvoice.Freight.Value

                    'The reported Freight dollars must EXCLUDE the Tax dollars.
                    '"IsTaxInclusive" means the entered price includes tax
                    If OneInvoice.IsTaxInclusive = True Then 'Tax-Inclusive
                        FreightInclAmt = OneInvoice.Freight.Value
                        ' Backs the tax out of an inclusive freight. For example, 110.00 at a 10
                        ' percent rate gives 110 / 110 * 100 = 100.00 ex tax.
                        FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
                    Else        'EntryPrice was entered Tax-Exclusive
                        ' Adds the tax to an exclusive freight. For example, 100.00 at a 10
                        ' percent rate gives 100 * 110 / 100 = 110.00 inc tax.
                        FreightInclAmt = (TotV * (100 + XTaxRate)) / 100
                        FreightExclAmt = OneInvoice.Freight.Value
                    End If
                    ' Both freight amounts are rounded to two places only after the split, so the
                    ' split itself uses the full precision.
                    Roundup(FreightInclAmt, 2)
                    Roundup(FreightExclAmt, 2)
                    'This is the accumulated Freight ex Tax dollars.
                    XFreight = FreightExclAmt

                    ' A quote with no foreign currency throws here, which leaves a blank code and
                    ' zero foreign amounts.
                    Try
                        ForeignCode = OneInvoice.ForeignCurrency.Code
                    Catch
                        ForeignCode = ""
                        ForeignBalanceDue = 0
                        ForeignTotal = 0
                        ForeignFreight = 0
                        ForeignTax = 0
                    End Try

                    'Set up arrays set for every line in the transaction
                    ReDim TrnLinkedTaxAmnt(TotLinkedTaxSub + 0)
                    ReDim TrnInclValue(Math.Max(200, OneInvoice.Lines.Count - 1))
                    ReDim TrnExclValue(Math.Max(200, OneInvoice.Lines.Count - 1))
                    ReDim TrnGSTValue(Math.Max(200, OneInvoice.Lines.Count - 1))
                    ReDim TrnLineVal(10, Math.Max(200, OneInvoice.Lines.Count - 1))
                    ' This first pass must finish before the second loop. It fills TrnInclValue
                    ' and TrnExclValue for every line, including zero-value and non-transaction
                    ' lines, so the second loop can read them back by the same LineNbr.
                    For LineNbr = 0 To OneInvoice.Lines.Count() - 1
                        TrnTotal4Digs = CDbl(OneInvoice.Lines(LineNbr).Total)       'This for breaking up the components of the Total field
                        If OneInvoice.IsTaxInclusive = True Then
                            TotalIsInclusive = True
                        Else
                            TotalIsInclusive = False
                        End If
                        'Get the line tax code
                        Try
                            sCrtTaxCode = OneInvoice.Lines(LineNbr).TaxCode.Code
                        Catch
                            sCrtTaxCode = ""
                        End Try
                        GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
                    Next
                    For LineNbr = 0 To OneInvoice.Lines.Count() - 1
                        ' Zero-value lines are skipped here, although their values were still
                        ' worked out in the first pass.
                        If OneInvoice.Lines(LineNbr).Total = 0 Then
                            'Ignore any lines without a value (usually freight or price calcs within AR)
                            Continue For
                        End If
                        ' Only line types starting with "T" are kept.
                        If Left(OneInvoice.Lines(LineNbr).Type.ToString, 1) <> "T" Then
                            'We only want Transaction Lines
                            'Transaction Lines include Goods and Service lines and Freight--and possibly others
                            Continue For
                        End If
                        'Stored for convenience:
                        sXDescr = OneInvoice.Lines(LineNbr).Description
                        Try
                            sXJobNbr = OneInvoice.Lines(LineNbr).Job.Number
                        Catch
                            sXJobNbr = ""
                        End Try

                        XAccID = 0
                        sXAcCode = OneInvoice.Lines(LineNbr).Account.DisplayID      'We do not have the account uid
                        sCrtLocnUID = ""

                        XQty = 0
                        XCOS = 0

                        Try
                            'This is the tax code assigned to the line.
                            sCrtTaxCode = OneInvoice.Lines(LineNbr).TaxCode.Code
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                        Catch ex As Exception
                            sCrtTaxCode = ""
                            XTaxRate = 0
                        End Try

                        TrnTotal = OneInvoice.Lines(LineNbr).Total

                        TrnInclAmt = TrnInclValue(LineNbr)
                        TrnExclAmt = TrnExclValue(LineNbr)
                        ' The line tax is the difference between the two first-pass values. For
                        ' example, 55.00 inclusive and 50.00 exclusive gives 5.00 tax.
                        XGST = TrnInclAmt - TrnExclAmt

                        ForeignCOS = 0
                        ForeignUnitPrice = 0
                        ForeignDiscount = 0
                        ForeignLineTotal = 0
                        ForeignInclAmt = 0
                        ForeignExclAmt = 0
                        ForeignFreight = 0

                        Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo,
                                              sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
                    Next LineNbr
                End If
            End If

            ' Every quote is counted, filtered or not, so the bar reaches Maximum on the last one.
            AllCommonStuff.RecCount += 1
            If SalesByDate = True Then
                Progress.PBar.Value = AllCommonStuff.RecCount
                System.Windows.Forms.Application.DoEvents()
            End If
        Next OneInvoice
        ' The progress form is only closed if it was shown, so a single-sale run never touches it.
        If AllCommonStuff.ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            AllCommonStuff.ProgressShowing = False
        End If

    End Sub
#End Region

End Module
