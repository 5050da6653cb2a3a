' Reads time billing sale orders from AccountRight through the SDK and passes their time lines to
' Dt_UpdateInvceArrays. It fetches either one order by UID or every order dated within the ODBC
' date range, and collects all pages before processing any of them. Each order is filtered by
' status, customer, card selection and salesperson. A first pass over its lines has
' GLD_GetValuesForThisLine fill shared inclusive and exclusive value arrays, and a second pass
' reads those arrays by the same line index. Customer and employee UID arrays must be loaded
' before the call, because lookups use BinarySearch on them.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Accounts
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger


Partial Module ODBCRoutines

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

#Enable Warning BC42105 ' Function doesn't return a value on all code paths 

#Region " == API Sales == "

    ''' <summary>
    ''' The header arguments are ByRef, so after the call they hold the values of the last order
    ''' that passed the filters.
    ''' </summary>
    Public Sub ReadAPI_Timebilling_Sales_Orders(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer,
                                         ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String,
                                        ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)

        Dim SaleService As New Services.Sale.TimeBillingOrderService(APIConfig, Nothing, APITokens)
        Dim CrtSalePage As PagedCollection(Of Contracts.Version2.Sale.TimeBillingOrder)
        Dim SortedSales As New Collection
        Dim CrtSale As New Sale.TimeBillingOrder

        Try
            If SalesBySource = True Then
                ' When SalesBySource is set, the OData filter matches a single order by its UID
                ' instead of a date range.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The upper bound uses "lt", so orders dated exactly on sAPIToDatePlusOne are
                ' excluded.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            CrtSalePage = SaleService.GetRange(APIDataFile, sX, APICredentials, Nothing)

            For Each CrtSale In CrtSalePage.Items
                SortedSales.Add(CrtSale)
            Next CrtSale

            ' Pages are followed through NextPageLink's query until none remains. If any page
            ' fails, the catch shows a message, sets Okay to False and returns before any order is
            ' processed.
            While CrtSalePage.NextPageLink IsNot Nothing
                CrtSalePage = SaleService.GetRange(APIDataFile, CrtSalePage.NextPageLink.Query, APICredentials, Nothing)
                For Each CrtSale In CrtSalePage.Items
                    SortedSales.Add(CrtSale)
                Next CrtSale
            End While
        Catch ex As Exception
            sX = "Error reading TimeBilling Sales Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()  'Close progress bar from OnDemand Call

        For Each CrtSale In SortedSales
            ' The progress bar is set up only once, on the first order, and only for date-based
            ' reads. Its Maximum equals the number of collected orders, and skipped orders also
            ' advance RecCount, so the bar still reaches the end.
            If RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SortedSales.Count
                Progress.Text = "Reading TimeBilling Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            Dim TrnLineTaxValue() As Decimal
            ' Orders already converted to an invoice are skipped, and so are orders with no lines.
            If ((CrtSale).Status.ToString) = "ConvertedToInvoice" Then GoTo SkipSale

            If (CrtSale).Lines Is Nothing Then GoTo SkipSale

            sCardUID = (CrtSale).Customer.UID.ToString
            ' When CustLoadedByID is false, CustSub keeps the value the caller passed in. A
            ' CustSub of zero or less rejects the order. A found customer is still rejected if a
            ' different card is selected or if the selection array marks it off.
            If CustLoadedByID Then CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CustSub > 0 Then
                If SelectedCardUID <> "" And Not sCardUID = SelectedCardUID Then Okay = False
                If UseSelectionArray Then If DT_SelectedItem(CustSub) = False Then Okay = False
            Else : Okay = False
            End If
            If Okay = False Then GoTo SkipSale

            ' An order with no salesperson throws on the UID access. The catch leaves the UID
            ' empty, which rejects the order unless IncludeNoSP is set.
            Try
                sCrtSalesPersonUID = (CrtSale).Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try

            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False
            sShipCust = ""
            sShipVia = ""
            If Okay = False Then GoTo SkipSale

            ' Only the first ten characters of the date's string form are kept.
            sXDate = Left((CrtSale).Date, 10)
            sSaleUID = (CrtSale).UID.ToString

            sXPONbr = (CrtSale).CustomerPurchaseOrderNumber
            sXInvNo = (CrtSale).Number
            ' Reading PromisedDate can throw; in that case the promised date is left empty.
            Try : sXPrmDate = CrtSale.PromisedDate
            Catch ex As Exception : sXPrmDate = ""
            End Try
            sXComment = CrtSale.Comment
            sXMemo = (CrtSale).JournalMemo

            sCrtStatus = "OR"
            For I = 1 To Len(sXInvNo)
            Next I

            sCrtUID = ""
            XExchRate = 1

            If XExchRate = 0 Then XExchRate = 1

            XBalance = (CrtSale).BalanceDueAmount
            TotV = (CrtSale).TotalAmount

            XTotalLines = (CrtSale).TotalAmount - (CrtSale).TotalTax
            XTotalTax = (CrtSale).TotalTax

            sXItemCode = "" : sXItemName = "" : ItemSub = 0 : XPrice = 0.0 : XQty = 0 : XCOS = 0.0
            Try
                ' If the freight has no tax code, the catch sets the rate to 0, and the inclusive
                ' and exclusive freight then come out equal.
                sCrtTaxCode = CrtSale.FreightTaxCode.Code : GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception : sCrtTaxCode = "" : XTaxRate = 0.0
            End Try

            TotV = (CrtSale).Freight.Value
            ' Worked example at a 10% rate: inclusive freight of 110 gives 110 / 110 * 100 = 100
            ' exclusive. Exclusive freight of 100 gives 100 * 110 / 100 = 110 inclusive. Both
            ' values are then rounded to two places.
            If CrtSale.IsTaxInclusive = True Then
                FreightInclAmt = CrtSale.Freight.Value
                FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
            Else
                FreightInclAmt = (TotV * (100 + XTaxRate)) / 100
                FreightExclAmt = CrtSale.Freight.Value
            End If

            Call Roundup(FreightInclAmt, 2) : Call Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            Try : ForeignCode = CrtSale.ForeignCurrency.Code
            Catch ex As Exception
                ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
            End Try

            ' These arrays are rebuilt for each order and hold indexes 0 to 200, or to the last
            ' line index if the order has more lines.
            ReDim TrnLineTaxValue(TotLinkedTaxSub) : ReDim TrnInclValue(Math.Max(200, CrtSale.Lines.Count - 1)) : ReDim TrnExclValue(Math.Max(200, CrtSale.Lines.Count - 1)) : ReDim TrnGSTValue(Math.Max(200, CrtSale.Lines.Count - 1)) : ReDim TrnLineVal(10, Math.Max(200, CrtSale.Lines.Count - 1))

            ' The first pass covers every line, including ones the second pass skips, so the value
            ' arrays stay aligned with Lines by index.
            For LineNbr = 0 To (CrtSale).Lines.Count - 1
                TrnTotal4Digs = (CrtSale).Lines(LineNbr).Total
                If CrtSale.IsTaxInclusive = True Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try : sCrtTaxCode = CrtSale.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception : sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr

            ' Only lines with a nonzero total whose type name starts with "T" are recorded.
            For LineNbr = 0 To (CrtSale).Lines.Count - 1
                If (CrtSale).Lines(LineNbr).Total = 0 Then Continue For
                If Not Left((CrtSale).Lines(LineNbr).Type.ToString, 1) = "T" Then Continue For

                sXDescr = (CrtSale).Lines(LineNbr).Description
                XQty = 0
                XCOS = 0.0

                Try : sCrtTaxCode = (CrtSale).Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0.0
                End Try

                TrnTotal = CrtSale.Lines(LineNbr).Total

                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)

                ' GST is the gap between the inclusive and exclusive values for the line, e.g. 55
                ' - 50 = 5.
                XGST = TrnInclAmt - TrnExclAmt

                ' Lines without a job throw on Job.Number and get an empty job number.
                Try : sXJobNbr = (CrtSale).Lines(LineNbr).Job.Number : Catch ex As Exception : sXJobNbr = ""
                End Try

                XAccID = 0
                ' A line without an item throws here and leaves the account code empty.
                Try : sCrtItemUID = CrtSale.Lines(LineNbr).Item.UID.ToString
                    Call GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode) : sXAcCode = XIncomeAcCode
                Catch ex As Exception : sXAcCode = ""
                End Try
                ' Location and foreign-currency line values are reset for each line before the
                ' call.
                sCrtLocnUID = ""
                ForeignCOS = 0.0
                ForeignUnitPrice = 0.0
                ForeignDiscount = 0.0
                ForeignLineTotal = 0.0
                ForeignInclAmt = 0.0
                ForeignExclAmt = 0.0
                ForeignFreight = 0.0
                ' The call is made once per recorded line, and the order's header fields are
                ' repeated on each line.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty,
                                                XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)

            Next LineNbr
' Both rejected and fully processed orders arrive here, so RecCount counts every collected order.
SkipSale:
            RecCount = RecCount + 1
            If SalesByDate = True Then
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress form repaint during the loop.
                Application.DoEvents()
            End If
        Next

        ' The progress form is closed only if this method showed it, which happens only for
        ' date-based reads.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

#End Region

End Module
