Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Communication
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase

Partial Module ODBCRoutines

#Region "'ReadAPI_Service_Sales_Invoices'"
    ''' <summary>
    ''' Loads service invoices for one sale (by UID) or a date range and records one entry per
    ''' service line that passes the customer, status and salesperson filters. The ByRef fields are
    ''' overwritten for each sale. If fetching fails, Okay is False and nothing is recorded.
    ''' </summary>
    Public Sub ReadAPI_Service_Sales_Invoices(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String, ByRef sInvoiceType As String, ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal)
        'NOTE SK2 does not show Freight on an ITEM SALE on its sales register. This is why SK2Rs overall sales totals WILL probably not match SK2's sales register, because it includes such sales (FREIGHT with NO GOODS SOLD). There are two possible reasons for this decision: 
        'Reason 1: SK2 DB does not track SP's so all freight is often set to INV, so SP's would show freight for no reason and as such no-one in their right mind would give SP's credit for INV freight so you would not match INVs sales reg.
        'Reason 2: Relationship between Service and Item sales is lost. Taking freight into account would help if a user just wanted sales grouped by CUSTOMER. Someone wanting to do this does not truly understand SK2 functionality.
        ReadingDBase.Msg.Text = "Requesting Service Sale details ..."
        ReadingDBase.Show()
        RecCount = 0
        Dim APISalesPage As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceInvoice)
        Dim sCreatedSales As New MYOB.AccountRight.SDK.Services.Sale.ServiceInvoiceService(APIConfig, Nothing, APITokens)
        Dim SaleList As New Microsoft.VisualBasic.Collection
        Dim ThisSale As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceInvoice()
        Try
            If SalesBySource Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                ' The upper bound is "lt" the day after the end date, so sales at any time on the
                ' last day are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            APISalesPage = sCreatedSales.GetRange(APIDataFile, sX, APICredentials)
            ' Get each sale from the page.
            For Each ThisSale In APISalesPage.Items()
                SaleList.Add(ThisSale)
            Next
            ' Get all other pages.
            Do Until APISalesPage.NextPageLink Is Nothing
                APISalesPage = sCreatedSales.GetRange(APIDataFile, APISalesPage.NextPageLink.Query, APICredentials)
                ' Get each sale from the page.
                For Each ThisSale In APISalesPage.Items()
                    SaleList.Add(ThisSale)
                Next
            Loop
        Catch exp As Exception
            ReadingDBase.Close()
            sX = "Error reading Service Sales: " & exp.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Return
        End Try
        ReadingDBase.Close()
        For Each ThisSale In SaleList
            ' The progress bar is shown only for date-range reads. It is set up on the first sale,
            ' and its Maximum is the full list count because skipped sales still advance it.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SaleList.Count
                Progress.Text = "Reading Service Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            Okay = True
            sSaleUID = ThisSale.UID.ToString
            ' Sales without lines are skipped but still counted for progress.
            If ThisSale.Lines Is Nothing Then GoTo FetchNextSale
            If ThisSale.Status.ToString = "Open" Then sCrtStatus = "O"
            If ThisSale.Status.ToString = "Closed" Then sCrtStatus = "C"
            If ThisSale.Status.ToString = "Credit" Then sCrtStatus = "CR"
            ' Closed sales are dropped unless IncludeClosedInvoices is non-zero.
            ' ClosedSalesOnlyITS keeps only closed ones.
            If sCrtStatus = "C" And IncludeClosedInvoices = 0 Then GoTo FetchNextSale
            If sCrtStatus <> "C" And ClosedSalesOnlyITS Then GoTo FetchNextSale
            sCardUID = ThisSale.Customer.UID.ToString
            ' Without CustLoadedByID, the CustSub passed in by the caller is used as is. A value
            ' of 0 or less rejects the sale.
            If CustLoadedByID Then CustSub = BinarySearch(DataTransfer.DT_CardUID, sCardUID, TotCustSub)
            If CustSub > 0 Then
                If SelectedCardUID <> "" And sCardUID <> SelectedCardUID Then
                    Okay = False
                End If
                If UseSelectionArray Then
                    If DataTransfer.DT_SelectedItem(CustSub) = False Then
                        Okay = False
                    End If
                End If
            Else
                Okay = False
            End If
            If Okay = False Then GoTo FetchNextSale
            ' A missing salesperson or a failed lookup blanks both the name and the UID. The sale
            ' is then kept only if IncludeNoSP is set.
            Try
                sCrtSalesPersonUID = ThisSale.Salesperson.UID.ToString
                SPSub = BinarySearch(DataTransfer.EmplCardUID, sCrtSalesPersonUID, TotEmplSub + 1)
                sXSalesPerson = DataTransfer.EmplName(SPSub)
            Catch exp As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try
            ' Okay is not checked until after the shipping address is read.
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then Okay = False

            'NOTE SK2 does not show Freight on an ITEM SALE on its sales register. This is why SK2Rs overall sales register totals may not match SK2's sales register, where it omits including freight (no goods sold). 
            'This is why it includes such sales, in case a user wanted sales grouped by CUSTOMER, they would need to include surplus freight amounts (from item reg), otherwise totals would be discrepant. Different perspective.
            'One can just use detailed reports and scroll through it, outputting to excel, then do subtotal reports grouping each section and getting a total. (NOT EXACT though)
            'Therefore use the service reg to get pure service sales which should match SK2's sales totals..

            ReDim sSplitAddr(7)
            Try
                ' The address is split on CRLF, and the first line becomes the ship-to customer.
                sSplitAddr = Split(ThisSale.ShipToAddress, vbCrLf)
                ExtractShippingAddress()
            Catch exp As Exception
                sShipAddress = ""
                sSplitAddr(0) = ""
            End Try
            sShipCust = sSplitAddr(0)
            sShipVia = ThisSale.ShippingMethod
            If Okay = False Then GoTo FetchNextSale
            sXDate = Left(ThisSale.Date, 10)
            sSaleUID = ThisSale.UID.ToString
            sXPONbr = ThisSale.CustomerPurchaseOrderNumber
            sXInvNo = ThisSale.Number
            Try
                sXPrmDate = ThisSale.PromisedDate.Value
            Catch exp As Exception
                sXPrmDate = ""
            End Try
            sXComment = ThisSale.Comment
            sXMemo = ThisSale.JournalMemo
            Dim LL As Integer = Len(sXInvNo)
            I = 1
            Do While I <= LL
                I = I + 1
            Loop
            sCrtUID = ""
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            XBalance = ThisSale.BalanceDueAmount
            TotV = ThisSale.TotalAmount
            XTotalLines = ThisSale.TotalAmount - ThisSale.TotalTax
            XTotalTax = ThisSale.TotalTax
            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0
            ' With no freight tax code, the rate is 0, so inclusive and exclusive freight are
            ' equal.
            Try
                sCrtTaxCode = ThisSale.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch exp As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try
            TotV = ThisSale.Freight
            ' At a 10% rate, inclusive freight of 110 gives 100 exclusive, and exclusive freight
            ' of 100 gives 110 inclusive.
            If ThisSale.IsTaxInclusive Then
                FreightInclAmt = ThisSale.Freight
                FreightExclAmt = (TotV / (100 + XTaxRate)) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = ThisSale.Freight
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt

            ' If any foreign field is missing, all foreign values are zeroed together so they
            ' never mix.
            Try
                ForeignCode = ThisSale.ForeignCurrency.Code
                ForeignBalanceDue = ThisSale.BalanceDueAmountForeign.Value
                ForeignTotal = ThisSale.TotalAmountForeign.Value
                ForeignFreight = ThisSale.FreightForeign.Value
                ForeignTax = ThisSale.TotalTaxForeign.Value
            Catch exp As Exception
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try

            ' These arrays are reset for each sale and allow line indexes 0 to 200, or to the last
            ' line index if the sale has more lines.
            Dim TrnLineValue(TotLinkedTaxSub) As Decimal
            ReDim TrnInclValue(Math.Max(200, ThisSale.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, ThisSale.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, ThisSale.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, ThisSale.Lines.Count - 1))
            Dim LastLineNbrPlus1 As Integer = ThisSale.Lines.Count() - 1
            LineNbr = 0
            ' The second loop reads TrnInclValue and TrnExclValue by line index, so this pass has
            ' to run over every line first.
            Do While LineNbr <= LastLineNbrPlus1
                TrnTotal4Digs = ThisSale.Lines(LineNbr).Total
                If ThisSale.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = ThisSale.Lines(LineNbr).TaxCode.Code
                Catch exp As Exception
                    sCrtTaxCode = ""
                End Try
                ReportGLDTL.GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
                LineNbr = LineNbr + 1
            Loop
            LastLineNbrPlus1 = ThisSale.Lines.Count() - 1
            LineNbr = 0
            Do While LineNbr <= LastLineNbrPlus1
                ' Only non-zero lines whose type starts with "T" are recorded.
                If ThisSale.Lines(LineNbr).Total = 0 Then GoTo PointerUp
                If Left(ThisSale.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo PointerUp
                sXDescr = ThisSale.Lines(LineNbr).Description
                Try
                    sXJobNbr = ThisSale.Lines(LineNbr).Job.Number
                Catch exp As Exception
                    sXJobNbr = ""
                End Try
                sXAcCode = ThisSale.Lines(LineNbr).Account.DisplayID
                Try
                    sCrtTaxCode = ThisSale.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch exp As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = ThisSale.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ' For example, 110 inclusive and 100 exclusive give 10 GST.
                XGST = TrnInclAmt - TrnExclAmt
                Try
                    ForeignLineTotal = ThisSale.Lines(LineNbr).TotalForeign.Value
                Catch exp As Exception
                    ForeignLineTotal = 0
                End Try
                If ThisSale.IsTaxInclusive = True Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                    ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100
                Else
                    ' At 10%, a foreign line of 50 exclusive becomes 55 inclusive.
                    ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If
                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)
                ' Taking GST from the rounded amounts keeps exclusive plus GST equal to inclusive.
                ForeignGST = ForeignInclAmt - ForeignExclAmt
                ForeignFreight = ForeignFreight
                ' One record per service line, repeating the sale-level fields.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
PointerUp:
                LineNbr = LineNbr + 1
            Loop
FetchNextSale:
            RecCount = RecCount + 1
            ' DoEvents keeps the form responsive so an Escape press can end the loop.
            If SalesByDate Then Progress.PBar.Value = RecCount : Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ' Marks that the service-sale read has completed.
        API_Service_Sales_Read = -1
        Return
    End Sub

#End Region 'ReadAPI_Service_Sales_Invoices

End Module
