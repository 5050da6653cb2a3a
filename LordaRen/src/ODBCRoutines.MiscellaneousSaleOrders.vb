' Reads miscellaneous sale orders from the MYOB AccountRight API, either the one order whose UID
' is given or every order in the date range held in AllCommonStuff, and collects all result pages
' into a local Collection before any processing. Each order is then checked against the customer,
' selection and salesperson filters, its header, freight and currency values are worked out, and
' each non-zero line whose type starts with "T" is passed to Dt_UpdateInvceArrays. Most working
' values travel through AllCommonStuff and DataTransfer fields and the ByRef parameters rather
' than return values. A progress form is shown only for date-range reads.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Write
Imports MYOB.AccountRight.SDK.Extensions
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Banking.SpendMoney
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking.ReceiveMoney
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking


Partial Module ODBCRoutines

    ''' <summary>
    ''' On a read error it shows a message, sets AllCommonStuff.Okay to False and returns before
    ''' touching any order; otherwise Okay ends holding the result of the last order checked.
    ''' </summary>
    Public Sub ReadAPI_Miscellaneous_Sales_Orders(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean,
                                       ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer,
                                       ByRef XExchRate As Decimal,
                                       ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String,
                                       ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String,
                                       ByRef XBalance As Decimal)

        Dim pColl As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.MiscellaneousOrder)
        Dim pRange As New MiscellaneousOrderService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim col As New Collection()
        Dim X1 As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.MiscellaneousOrder

        Try
            If SalesBySource = True Then
                ' sSaleUID must be a GUID string; anything else makes the request fail, and the
                ' Catch below reports it.
                AllCommonStuff.sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The from date is inclusive and the day after the to date is exclusive, so the
                ' whole last day is included: a to date of the 31st becomes "lt" the 1st of the
                ' next month.
                AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and " & "Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
            End If
            pColl = pRange.GetRange(AllCommonStuff.APIDataFile, (AllCommonStuff.sX), AllCommonStuff.APICredentials)
            For Each X1 In pColl.Items
                col.Add(X1)
            Next
            ' Follows each NextPageLink query until none is returned, so every page is loaded
            ' before the first order is processed.
            While pColl.NextPageLink IsNot Nothing
                pColl = pRange.GetRange(AllCommonStuff.APIDataFile, pColl.NextPageLink.Query, AllCommonStuff.APICredentials)
                For Each X1 In pColl.Items
                    col.Add(X1)
                Next
            End While
        Catch ex As Exception
            AllCommonStuff.sX = "Error reading Miscellaneous Sales Orders: " & ex.Message
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try
        AllCommonStuff.RecCount = 0
        ReadingDBase.Close()

        For Each X1 In col

            ' RecCount is 0 only on the first order, so the form is set up once, with its maximum
            ' equal to the number of orders collected.
            If AllCommonStuff.RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = col.Count
                Progress.Text = "Reading Miscellaneous Sales Orders ..."
                Progress.Show()
                AllCommonStuff.ProgressShowing = True
            End If
            AllCommonStuff.Okay = True
            ' Orders already converted to invoices and orders without lines are skipped, but still
            ' counted at NextDoc.
            If X1.Status.ToString = "ConvertedToInvoice" Then GoTo NextDoc
            If X1.Lines Is Nothing Then GoTo NextDoc
            AllCommonStuff.sCardUID = X1.Customer.UID.ToString
            ' When CustLoadedByID is False, CustSub keeps the value the caller passed in;
            ' otherwise it comes from a binary search of DT_CardUID, and a result not above 0
            ' rejects the order.
            If Not CustLoadedByID Then
            Else
                CustSub = BinarySearch(DT_CardUID, AllCommonStuff.sCardUID, TotCustSub)
            End If
            If CustSub > 0 Then
                ' SelectedCardUID limits the read to one customer; UseSelectionArray further
                ' limits it to customers flagged in DT_SelectedItem.
                If SelectedCardUID <> "" And AllCommonStuff.sCardUID <> SelectedCardUID Then AllCommonStuff.Okay = False
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then AllCommonStuff.Okay = False
                End If
            Else
                AllCommonStuff.Okay = False
            End If
            If AllCommonStuff.Okay = False Then GoTo NextDoc

            ' An order with no salesperson, or a failed lookup, lands in the Catch and leaves the
            ' salesperson blank.
            Try
                AllCommonStuff.sCrtSalesPersonUID = X1.Salesperson.UID.ToString()
                AllCommonStuff.SPSub = BinarySearch(EmplCardUID, AllCommonStuff.sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(AllCommonStuff.SPSub)
            Catch
                sXSalesPerson = ""
                AllCommonStuff.sCrtSalesPersonUID = ""
            End Try
            ' A blank salesperson rejects the order unless IncludeNoSP is set.
            If AllCommonStuff.sCrtSalesPersonUID = "" And Not AllCommonStuff.IncludeNoSP Then AllCommonStuff.Okay = False
            AllCommonStuff.sShipCust = ""
            AllCommonStuff.sShipVia = ""

            If AllCommonStuff.Okay = False Then GoTo NextDoc


            ' Only the first ten characters of the date's string form are kept.
            sXDate = Left(X1.Date, 10) 'need a date to pass to  GLJDate
            sSaleUID = X1.UID.ToString()
            sXPONbr = X1.CustomerPurchaseOrderNumber
            sXInvNo = X1.Number
            ' PromisedDate is nullable; reading Value when it is empty throws, which gives a blank
            ' promised date.
            Try
                sXPrmDate = X1.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try

            sXComment = X1.Comment
            sXMemo = X1.JournalMemo
            ' Every order passed on is given the status "OR".
            AllCommonStuff.sCrtStatus = "OR"
            For AllCommonStuff.I = 1 To Len(sXInvNo)
            Next
            AllCommonStuff.sCrtUID = ""

            ' Every order is passed on with an exchange rate of 1.
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            XBalance = X1.BalanceDueAmount

            AllCommonStuff.TotV = X1.TotalAmount
            ' Line total is the order total less its tax, so a total of 110 with tax of 10 gives
            ' 100.
            AllCommonStuff.XTotalLines = X1.TotalAmount - X1.TotalTax
            AllCommonStuff.XTotalTax = X1.TotalTax

            AllCommonStuff.sXItemCode = ""
            AllCommonStuff.sXItemName = ""
            AllCommonStuff.ItemSub = 0
            AllCommonStuff.XPrice = 0
            AllCommonStuff.XQty = 0
            AllCommonStuff.XCOS = 0
            Try
                ' With no freight tax code the rate is 0, so inclusive and exclusive freight come
                ' out equal.
                AllCommonStuff.sCrtTaxCode = X1.FreightTaxCode.Code
                AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
            Catch ex As Exception
                AllCommonStuff.sCrtTaxCode = ""
                AllCommonStuff.XTaxRate = 0
            End Try

            'FreightAmount, FreightTaxAmount are not converted to CardFolioCurrency
            AllCommonStuff.TotV = X1.Freight.Value
            ' At a 10% rate, inclusive freight of 11 gives 11 / 110 * 100 = 10 exclusive;
            ' exclusive freight of 10 gives 10 * 110 / 100 = 11 inclusive. Both are then rounded
            ' to two places.
            If X1.IsTaxInclusive = True Then
                AllCommonStuff.FreightInclAmt = X1.Freight.Value
                AllCommonStuff.FreightExclAmt = AllCommonStuff.TotV / (100 + AllCommonStuff.XTaxRate) * 100
            Else
                AllCommonStuff.FreightInclAmt = AllCommonStuff.TotV * (100 + AllCommonStuff.XTaxRate) / 100
                AllCommonStuff.FreightExclAmt = X1.Freight.Value
            End If
            AllCommonStuff.Roundup(AllCommonStuff.FreightInclAmt, 2)
            AllCommonStuff.Roundup(AllCommonStuff.FreightExclAmt, 2)
            AllCommonStuff.XFreight = AllCommonStuff.FreightExclAmt

            ' Without a foreign currency the foreign fields are zeroed; when one is present only
            ' ForeignCode is set here.
            Try
                AllCommonStuff.ForeignCode = X1.ForeignCurrency.Code
            Catch ex As Exception
                AllCommonStuff.ForeignCode = ""
                AllCommonStuff.ForeignBalanceDue = 0
                AllCommonStuff.ForeignTotal = 0
                AllCommonStuff.ForeignFreight = 0
                AllCommonStuff.ForeignTax = 0
            End Try
            Dim LineTaxCodes(AllCommonStuff.TotLinkedTaxSub) As Decimal

            ' These arrays are reset for each order and indexed by line number, from 0 to 200, or
            ' to the last line index if the order has more lines.
            ReDim DataTransfer.TrnInclValue(Math.Max(200, X1.Lines.Count - 1))
            ReDim DataTransfer.TrnExclValue(Math.Max(200, X1.Lines.Count - 1))
            ReDim DataTransfer.TrnGSTValue(Math.Max(200, X1.Lines.Count - 1))
            ReDim DataTransfer.TrnLineVal(10, Math.Max(200, X1.Lines.Count - 1))
            ' This first pass runs GLD_GetValuesForThisLine over every line, including the ones
            ' skipped below, using the order's tax-inclusive flag; the second pass then reads
            ' TrnInclValue and TrnExclValue at the same line index.
            For AllCommonStuff.LineNbr = 0 To X1.Lines.Count - 1
                DataTransfer.TrnTotal4Digs = (X1.Lines().Item(AllCommonStuff.LineNbr).Total)
                If X1.IsTaxInclusive = True Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try
                    ' A line without a tax code is passed on with a blank code.
                    AllCommonStuff.sCrtTaxCode = X1.Lines().Item(AllCommonStuff.LineNbr).TaxCode.Code
                Catch ex As Exception
                    AllCommonStuff.sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(AllCommonStuff.LineNbr, DataTransfer.TrnTotal4Digs, AllCommonStuff.sCrtTaxCode, TotalIsInclusive)
            Next
            For AllCommonStuff.LineNbr = 0 To X1.Lines.Count - 1
                ' Lines with a zero total, or whose type name does not begin with "T", produce no
                ' output.
                If X1.Lines().Item(AllCommonStuff.LineNbr).Total = 0 Then GoTo NextLine
                If Left((X1.Lines(AllCommonStuff.LineNbr).Type.ToString), 1) <> "T" Then GoTo NextLine
                AllCommonStuff.sXDescr = X1.Lines(AllCommonStuff.LineNbr).Description

                Try
                    ' A line without a job gets a blank job number.
                    AllCommonStuff.sXJobNbr = X1.Lines().Item(AllCommonStuff.LineNbr).Job.Number
                Catch ex As Exception
                    AllCommonStuff.sXJobNbr = ""
                End Try
                XAccID = 0
                AllCommonStuff.sXAcCode = X1.Lines().Item(AllCommonStuff.LineNbr).Account.DisplayID
                AllCommonStuff.sCrtLocnUID = ""

                ' Quantity and cost of sales are zero for every line of these orders.
                AllCommonStuff.XQty = 0
                AllCommonStuff.XCOS = 0
                Try
                    AllCommonStuff.sCrtTaxCode = X1.Lines().Item(AllCommonStuff.LineNbr).TaxCode.Code
                    AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
                Catch ex As Exception
                    AllCommonStuff.sCrtTaxCode = ""
                    AllCommonStuff.XTaxRate = 0
                End Try

                AllCommonStuff.TrnTotal = X1.Lines().Item(AllCommonStuff.LineNbr).Total
                AllCommonStuff.TrnInclAmt = TrnInclValue(AllCommonStuff.LineNbr)
                AllCommonStuff.TrnExclAmt = TrnExclValue(AllCommonStuff.LineNbr)
                ' Tax is the gap between the two line values, e.g. 110 inclusive and 100 exclusive
                ' give 10.
                AllCommonStuff.XGST = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt

                ' Foreign per-line values are reset for each line so nothing carries over from the
                ' previous one.
                AllCommonStuff.ForeignCOS = 0
                AllCommonStuff.ForeignUnitPrice = 0
                AllCommonStuff.ForeignDiscount = 0
                AllCommonStuff.ForeignLineTotal = 0
                AllCommonStuff.ForeignInclAmt = 0
                AllCommonStuff.ForeignExclAmt = 0
                AllCommonStuff.ForeignFreight = 0

                ' Called once per kept line with the order's header values repeated, so an order
                ' whose lines are all skipped adds nothing.
                Call Dt_UpdateInvceArrays(sInvoiceType, AllCommonStuff.sCrtStatus, sSaleUID, XExchRate, CustSub,
              sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance,
              AllCommonStuff.sXDescr, AllCommonStuff.XSales, AllCommonStuff.XQty, AllCommonStuff.XCOS, AllCommonStuff.sXJobNbr, AllCommonStuff.sXAcCode, AllCommonStuff.sCrtLocnUID)

NextLine:
            Next

NextDoc:
            ' Reached for every order, kept or skipped, so RecCount ends equal to the number
            ' collected and the bar reaches its maximum; DoEvents lets the form repaint during the
            ' loop.
            AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
            If SalesByDate = True Then
                Progress.PBar.Value = AllCommonStuff.RecCount
                Application.DoEvents()
            End If
        Next
        ' The form is hidden and closed only if it was shown, and the flag is cleared for the next
        ' read.
        If AllCommonStuff.ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            AllCommonStuff.ProgressShowing = False
        End If
    End Sub

End Module
