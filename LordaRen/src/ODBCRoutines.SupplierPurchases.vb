' Reads purchase bills dated within the selected range from the AccountRight API in pages of 400
' and collects every page before processing any bill. It then stores one row per bill whose
' supplier is found in the supplier UID array, across the parallel module-level SmplPurch arrays
' indexed by TotArySub. The caller must first set sODBCFromDate, sAPIToDatePlusOne, ArySupplUID
' and TotSupplSub. Okay, EscapeKeyPressed and the progress forms are shared with the rest of the
' module. A second routine passes sales-entry reading on to the invoice, order or quote reader
' chosen by TargetTable, with all ByRef values going straight through.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports System.Linq
Imports System.Net.Http
Imports Newtonsoft.Json
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.Setup
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Contracts.Version2.Payroll
Imports MYOB.AccountRight.SDK.Services.Payroll
Imports MYOB.AccountRight.SDK.Services.ErrorHandlers
Imports MYOB.AccountRight.SDK.Contracts.Version2.Comp_Inc
Imports MYOB.AccountRight.SDK.Services.Comp_Inc
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction
Imports Version = MYOB.AccountRight.SDK.Services.Version
Imports System.Windows.Forms


Partial Module ODBCRoutines

    Public Sub ReadSimpleSupplierPurchases()
        Dim X As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill)
        Dim APIBillFileSvce As New BillService(APIConfig, Nothing, APITokens)
        Dim MyBillAPI As New Collection
        Dim MyBill As MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill = New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill
        ' Each array shrinks to upper bound 0, so rows from an earlier run are dropped and slot 0
        ' stays unused; stored rows start at index 1.
        MaxArySub = 0
        TotArySub = 0
        ReDim Preserve SmplPurchJobSub(MaxArySub)
        ReDim Preserve SmplPurchAcSub(MaxArySub)
        ReDim Preserve SmplPurchCardSub(MaxArySub)
        ReDim Preserve SmplPurchSrc(MaxArySub)
        ReDim Preserve SmplPurchDate(MaxArySub)
        ReDim Preserve SmplPurchRef(MaxArySub)
        ReDim Preserve SmplPurchMemo(MaxArySub)
        ReDim Preserve SmplPurchLocalAmount(MaxArySub)
        ReDim Preserve SmplPurchForeignAmount(MaxArySub)
        ReDim Preserve SmplPurchCurrCode(MaxArySub)
        ReDim Preserve SmplPurchCurrRate(MaxArySub)
        ReadingDBase.Msg.Text = "Requesting Purchase Bills ..."
        ReadingDBase.Show()
        RecCount = 0
        PageTopV = 400
        ' Skip starts at -400 so the first pass adds 400 to give skip 0, then 400, 800 and so on.
        PageSkipV = -400
        Do
            Try
                PageSkipV += 400
                ' The upper bound uses "lt" against the day after the end date, so bills dated on
                ' the end date itself are still included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                X = APIBillFileSvce.GetRange(APIDataFile, sX, APICredentials, Nothing)
                ' An empty page is the only normal way out of the paging loop.
                If X.Items.Count = 0 Then Exit Do
                For Each MyBill In X.Items
                    MyBillAPI.Add(MyBill)
                Next MyBill
            Catch ez As exception
                sX = "Error while reading Purchase Bills: " & vbCrLf
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ez)
                ' With TimeOutError set, the user can retry; any other error ends the read.
                If TimeOutError Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    ' Okay is set False so the caller can tell the read was abandoned; no rows
                    ' have been stored at this point.
                    Okay = False
                    Exit Sub
                Else
                    ' A retry restarts from the first page with an emptied collection, so bills
                    ' already fetched are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = False
                    MyBillAPI.Clear()
                End If

            End Try
        Loop

        For Each MyBill In MyBillAPI
            ' RecCount counts stored rows only, so this block repeats for each skipped bill until
            ' one is stored. The bar's maximum is the full bill count.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = MyBillAPI.Count
                Progress.Text = "Reading Purchase Bills ..."
                Progress.Show()
                ProgressShowing = True
            End If
            XCardUID = MyBill.Supplier.UID.ToString
            CardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
            ' When the supplier lookup returns less than 1, the bill is skipped and gets no row.
            If CardSub < 1 Then Continue For
            sXSrce = "PJS"
            ' Keeps only the first 10 characters of the date's string form.
            sXDate = Left(MyBill.Date, 10)
            sXRef = MyBill.Number
            sXComment = MyBill.Comment
            sXMemo = MyBill.JournalMemo
            sXSupplInv = MyBill.SupplierInvoiceNumber
            sXStatus = MyBill.Status.ToString
            JobSub = 0
            TotV = MyBill.TotalAmount
            Try
                ' A missing tax or freight value raises an error here and is treated as 0.
                XTotalTax = MyBill.TotalTax
            Catch
                XTotalTax = 0
            End Try
            Try
                XFreight = MyBill.Freight.Value
            Catch
                XFreight = 0
            End Try
            XTotalLines = TotV - XTotalTax
            ' The local amount excludes tax and freight. For example, total 115, tax 15 and
            ' freight 10 give AmtV 90.
            AmtV = TotV - XTotalTax - XFreight
            Try
                ' When the bill has no foreign currency, reading Code throws, and the catch below
                ' treats the bill as home currency.
                sCrtForeignCode = MyBill.ForeignCurrency.Code
                XExchRate = MyBill.CurrencyExchangeRate.GetValueOrDefault()
                Try
                    TotForeignV = MyBill.TotalAmountForeign.Value
                Catch
                    TotForeignV = 0
                End Try
                Try
                    XTotalTaxForeign = MyBill.TotalTaxForeign.Value
                Catch
                    XTotalTaxForeign = 0
                End Try
                Try
                    XFreightForeign = MyBill.FreightForeign.Value
                Catch
                    XFreightForeign = 0
                End Try
                ' The foreign net amount is worked out the same way as the local one: total less
                ' tax less freight.
                ForeignV = TotForeignV - XTotalTaxForeign - XFreightForeign
            Catch eX As exception
                ' For a home-currency bill the rate is 1, the code follows UserCountry and the
                ' foreign amount equals the local amount.
                XExchRate = 1
                If UserCountry = "AU" Then
                    sCrtForeignCode = "AUD"
                Else
                    sCrtForeignCode = "NZD"
                End If
                ForeignV = AmtV
            End Try
            ' A missing rate comes back as 0 from GetValueOrDefault and is forced to 1.
            If XExchRate = 0 Then XExchRate = 1
            TotArySub += 1
            If TotArySub > MaxArySub Then
                ' The arrays grow in steps of 500 so that ReDim Preserve runs rarely.
                MaxArySub += 500
                ReDim Preserve SmplPurchJobSub(MaxArySub)
                ReDim Preserve SmplPurchAcSub(MaxArySub)
                ReDim Preserve SmplPurchCardSub(MaxArySub)
                ReDim Preserve SmplPurchSrc(MaxArySub)
                ReDim Preserve SmplPurchDate(MaxArySub)
                ReDim Preserve SmplPurchRef(MaxArySub)
                ReDim Preserve SmplPurchMemo(MaxArySub)
                ReDim Preserve SmplPurchLocalAmount(MaxArySub)
                ReDim Preserve SmplPurchForeignAmount(MaxArySub)
                ReDim Preserve SmplPurchCurrCode(MaxArySub)
                ReDim Preserve SmplPurchCurrRate(MaxArySub)
            End If
            SmplPurchJobSub(TotArySub) = CShort(JobSub)
            ' AcSub is stored as it stands in the module; this routine never assigns it.
            SmplPurchAcSub(TotArySub) = AcSub
            SmplPurchCardSub(TotArySub) = CardSub
            SmplPurchSrc(TotArySub) = sXSrce
            SmplPurchDate(TotArySub) = sXDate
            SmplPurchRef(TotArySub) = sXRef
            SmplPurchMemo(TotArySub) = sXMemo
            SmplPurchLocalAmount(TotArySub) = AmtV
            SmplPurchForeignAmount(TotArySub) = ForeignV
            SmplPurchCurrCode(TotArySub) = sCrtForeignCode
            SmplPurchCurrRate(TotArySub) = XExchRate
            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the UI repaint and the escape key set EscapeKeyPressed. Stopping keeps
            ' the rows stored so far.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next MyBill
        ' The reading form is still open only if no bill was stored.
        If RecCount = 0 Then ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        Return
    End Sub

    Public Sub ReadAPI_Service_Sales_Entries(
        ByRef SalesBySource As Boolean,
        ByRef SalesByDate As Boolean,
        ByRef sSaleUID As String,
        ByRef sInvoiceType As String,
        ByRef sInvoiceStatus As String,
        ByRef XSaleID As Integer,
        ByRef XExchRate As Decimal,
        ByRef CustSub As Short,
        ByRef sXDate As String,
        ByRef sXInvNo As String,
        ByRef sXPONbr As String,
        ByRef sXPrmDate As String,
        ByRef sXComment As String,
        ByRef sXMemo As String,
        ByRef sXSalesPerson As String,
        ByRef XBalance As Decimal)
        ' Only the branch that matches TargetTable runs. With any other value nothing is read and
        ' the ByRef arguments are left unchanged.
        If TargetTable = "INV" Then _
          ReadAPI_Service_Sales_Invoices(
            SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate,
                                         sXComment, sXMemo, sXSalesPerson, XBalance)
        If TargetTable = "ORD" Then _
          ReadAPI_Service_Sales_Orders(
            SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate,
                                         sXComment, sXMemo, sXSalesPerson, XBalance)
        If TargetTable = "QTE" Then _
          ReadAPI_Service_Sales_Quotes(
            SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus,
            XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate,
                                       sXComment, sXMemo, sXSalesPerson, XBalance)

    End Sub

End Module
