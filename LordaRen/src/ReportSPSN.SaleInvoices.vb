' Reads sale invoices from the MYOB AccountRight API by UID and feeds each one into the commission
' array through UpdateArray. GetSaleInvoice and GetInvoiceCredited each fetch an invoice, filter
' it by status, commission basis and salesperson, and leave its figures in module-level variables
' instead of returning them. GetSaleInvoice then calls UpdateTheSaleArray, which reads those
' variables, works out the share of freight and tax covered by the applied amount, and records an
' "I" row. GetInvoiceCredited records the credited invoice as an "A" row with its full freight and
' tax.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices


Partial Module ReportSPSN



    ''' <summary>
    ''' Fetches the invoice whose UID is XSaleUID and, for each item returned, fills the shared
    ''' invoice fields before handing over to UpdateTheSaleArray. If the API call throws, it shows a
    ''' message, sets Okay to False and returns.
    ''' </summary>
    Private Sub GetSaleInvoice(ByRef XSaleID As Integer, ByRef XSaleUID As String, ByRef sCrtPmtDate As String, ByRef XApplied As Decimal)
        Dim InvDataResponse As Contracts.Version2.PagedCollection(Of Contracts.Version2.Sale.Invoice)
        Dim APIInvSvc As New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)

        Dim myCollection As New Collection

        Dim Inv As New Contracts.Version2.Sale.Invoice
        Try
            ' The filter matches on the invoice GUID; the loop below handles whatever items come
            ' back, including none.
            sX = "?$filter=UID eq guid'" & XSaleUID & "'"
            InvDataResponse = APIInvSvc.GetRange(APIDataFile, sX, APICredentials)
        Catch ex As Exception
            sX = "No Invoice found"
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            Exit Sub
        End Try

        For Each Inv In InvDataResponse.Items

            ' A type or status name not listed here leaves sXInvTypeID or sCrtStatus holding the
            ' value from the previous invoice.
            Select Case Inv.InvoiceType.ToString
                Case "Service" : sXInvTypeID = "S"
                Case "Item" : sXInvTypeID = "I"
                Case "Professional" : sXInvTypeID = "P"
                Case "TimeBilling" : sXInvTypeID = "T"
                Case "Miscellaneous" : sXInvTypeID = "M"
            End Select

            Select Case Inv.Status.ToString
                Case "Open" : sCrtStatus = "O"
                Case "Closed" : sCrtStatus = "C"
                Case "Credit" : sCrtStatus = "CR"
            End Select


            sXRef = Inv.Number
            XBalance = Inv.BalanceDueAmount
            sXInvDate = Inv.Date
            XDays = 0

            XCustUID = Inv.Customer.UID.ToString
            XSaleUID = Inv.UID.ToString

            ' Len is read once when the loop starts, so up to that many leading zeros are removed:
            ' "00120" becomes "120", "000" becomes an empty string, and inner zeros are kept.
            sCrtInvNo = Inv.Number
            For I = 1 To Len(sCrtInvNo)
                If Left(sCrtInvNo, 1) = "0" Then
                    sCrtInvNo = Mid(sCrtInvNo, 2)
                End If
            Next I
            sCrtPONbr = Inv.CustomerPurchaseOrderNumber
            For I = 1 To Len(sCrtPONbr)
                If Left(sCrtPONbr, 1) = "0" Then
                    sCrtPONbr = Mid(sCrtPONbr, 2)
                End If
            Next I

            sCrtUID = ""
            XExchRate = 1
            Try
                ' LastPaymentDate is nullable, and reading Value with no payment recorded throws,
                ' which leaves the date empty.
                sLastPmtDate = Inv.LastPaymentDate.Value
            Catch ex As Exception
                sLastPmtDate = ""
            End Try

            ' On commission basis "C", an invoice counts only once it is closed and nothing is
            ' owing.
            If CommissionBasis = "C" Then
                If sCrtStatus <> "C" Or XBalance <> 0 Then
                    Continue For
                End If
            End If

            Try
                XSPersonUID = Inv.Salesperson.UID.ToString
            Catch ex As Exception
                XSPersonUID = ""
            End Try


            ' Linear search for the salesperson's index; CrtSPSub stays 0 when the invoice has no
            ' salesperson or one that is not in the list.
            CrtSPSub = 0
            For SPSub = 1 To TotSPSub
                sX = ArySPersonName(SPSub)
                If ArySPersonUID(SPSub) = XSPersonUID Then
                    CrtSPSub = SPSub
                    Exit For
                End If
            Next SPSub


            ' An invoice with no matched salesperson is kept only when IncludeNoSP is set; one
            ' with a matched salesperson is kept only if that salesperson is ticked in
            ' AryTBItemSelected.
            If CrtSPSub = 0 Then
                If Not IncludeNoSP Then
                    Continue For
                End If
            Else
                If Not AryTBItemSelected(CrtSPSub) Then
                    Continue For
                End If
            End If


            XFreightTot = Inv.Freight
            XTaxTot = Inv.TotalTax
            XSaleTot = Inv.TotalAmount
            ' XTotal is the sale before tax: a tax-inclusive total of 110 with 10 tax gives 100,
            ' while otherwise the subtotal is taken as is.
            If Inv.IsTaxInclusive = True Then
                XTotal = XSaleTot - XTaxTot
            Else
                XTotal = Inv.Subtotal
            End If


            ' If any foreign read throws, for example on a null currency, the catch clears all
            ' five foreign values, and the empty ForeignCode is what UpdateTheSaleArray tests to
            ' choose the home-currency branch.
            Try
                ForeignCode = Inv.ForeignCurrency.Code
                ForeignBalanceDue = Inv.BalanceDueAmountForeign.Value
                ForeignTotal = Inv.TotalAmountForeign.Value
                ForeignFreight = Inv.FreightForeign.Value
                ForeignTax = Inv.TotalTaxForeign.Value
            Catch ex As Exception
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try

            UpdateTheSaleArray()

        Next

    End Sub


    ''' <summary>
    ''' Turns the invoice held in the shared variables into one row through UpdateArray, after
    ''' deciding whether it counts and what share of freight and tax applies. It also reads
    ''' sCrtPmtDate, XApplied and ForeignAmtApplied from module state.
    ''' </summary>
    Private Sub UpdateTheSaleArray()

        ' On cash basis, the invoice counts only for the payment dated the same as its last
        ' payment, which is the one that cleared it.
        If CommissionBasis = "C" Then
            If XBalance <> 0 Then
                Exit Sub
            End If
            If sCrtPmtDate <> sLastPmtDate Then
                Exit Sub
            End If
        End If
        Portion = 1

        If CommissionBasis = "C" Then
            'commission charged will be calculated when the invoice record gets written
            ' so don't add to the array
            CrtSub = 0
            ' An invoice already listed in ArySaleUID is skipped, so a cleared invoice is recorded
            ' once and carries its whole freight and tax.
            For I = 1 To TotInvSub
                If ArySaleUID(I) = XSaleUID Then
                    CrtSub = I
                    Exit For
                End If
            Next I
            If CrtSub > 0 Then
                Exit Sub
            End If
            XFreight = XFreightTot
            XTax = XTaxTot
        Else
            If ForeignCode = "" Then
                ' in the home currency, done here but for foreign it is done when the receipt is read
                If XApplied > XSaleTot Then
                    XApplied = XSaleTot
                End If

                ' Portion is the paid share: 55 applied to a 110 sale gives 0.5, so freight of 10
                ' becomes 5. A zero applied amount or a zero total falls back to the whole
                ' invoice, and the cap above keeps Portion at most 1.
                If XApplied <> 0 And XSaleTot <> 0 Then
                    Portion = XApplied / XSaleTot
                Else
                    Portion = 1
                End If
                XFreight = Portion * XFreightTot
                XTax = Portion * XTaxTot
            Else
                'ForeignFreight computed in foreign currency in the call routine. Only done once per invoice
                If ForeignAmtApplied > ForeignTotal Then
                    ForeignAmtApplied = ForeignTotal
                End If

                ' The ratio comes from foreign amounts: 30 applied to a foreign total of 120 gives
                ' 0.25, and that ratio also scales the home-currency freight and tax.
                If ForeignAmtApplied <> 0 And ForeignTotal <> 0 Then
                    Portion = ForeignAmtApplied / ForeignTotal
                Else
                    Portion = 1
                End If

                ' These are scaled in place, so running this branch twice for one invoice would
                ' apply the share twice. The local freight and tax take the same share.
                ForeignFreight = Portion * ForeignFreight
                ForeignTax = Portion * ForeignTax
                XFreight = Portion * XFreightTot
                XTax = Portion * XTaxTot
            End If
        End If
        Roundup(XFreight, 2)
        Roundup(XTax, 2)
        Roundup(ForeignFreight, 2)
        Roundup(ForeignTax, 2)

        sXCustomer = ""
        ' A result of 0 or below means no customer card matched, so the name stays empty and
        ' CustSub is set to 0.
        CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)
        If CustSub > 0 Then
            sXCustomer = DT_CustName(CustSub)
        Else
            CustSub = 0
        End If


        ' SPSub is cleared first, so an invoice without a salesperson reaches the test below with
        ' 0.
        SPSub = 0
        If XSPersonUID <> "" Then
            FindSPerson(XSPersonUID)
        End If

        sCrtType = "I"
        ' A sale that is not an item sale has no item totals, not those of the sale before it.
        ItemTotal1 = 0 : ItemTotal2 = 0 : ItemComm = 0
        ' Item totals are cleared just above and are fetched only for item invoices when
        ' commission comes from items.
        If CommissionSource = "I" And sXInvTypeID = "I" Then
            Get_API_ItemRates(XSaleUID, XSaleID, ItemTotal1, ItemTotal2, ItemComm)
        End If
        ' Okay is cleared before any UpdateArray call; a row with no salesperson goes in only when
        ' IncludeNoSP is set.
        Okay = False
        If SPSub > 0 Then
            UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
        Else
            If IncludeNoSP Then
                UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Loads the invoice that a credit note was applied to and records it as an "A" row. It uses
    ''' XSaleUID for the lookup and XCreditNoteID for item rates. Unlike GetSaleInvoice, it takes
    ''' freight and tax in full, ignores AryTBItemSelected, and looks up the customer itself instead
    ''' of calling UpdateTheSaleArray.
    ''' </summary>
    Private Sub GetInvoiceCredited(ByRef sCrtPmtDate As String, ByRef XCreditNoteID As Integer, ByRef XApplied As Decimal)

        Dim InvDataResponse As Contracts.Version2.PagedCollection(Of Contracts.Version2.Sale.Invoice)
        Dim APIInvSvc As New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)

        Dim myCollection As New Collection

        Dim Inv As New Contracts.Version2.Sale.Invoice
        Try
            sX = "?$filter=UID eq guid'" & XSaleUID & "'"
            InvDataResponse = APIInvSvc.GetRange(APIDataFile, sX, APICredentials)
        Catch ex As Exception
            sX = "No General Journals found"
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            Exit Sub
        End Try


        For Each Inv In InvDataResponse.Items
            Select Case Inv.Status.ToString
                Case "Open" : sCrtStatus = "O"
                Case "Closed" : sCrtStatus = "C"
                Case "Credit" : sCrtStatus = "CR"
            End Select
            ' On basis "C", only closed invoices count; the balance due is not checked here.
            If CommissionBasis = "C" And sCrtStatus <> "C" Then
                Continue For
            End If

            XSPersonID = 0
            Try
                XSPersonUID = Inv.Salesperson.UID.ToString
            Catch ex As Exception
                XSPersonUID = ""
            End Try


            CrtSPSub = 0
            For SPSub = 1 To TotSPSub
                sX = ArySPersonName(SPSub)
                If ArySPersonUID(SPSub) = XSPersonUID Then
                    CrtSPSub = SPSub
                    Exit For
                End If
            Next SPSub

            If CrtSPSub = 0 Then
                If Not IncludeNoSP Then
                    Continue For
                End If
            End If

            sXInvDate = Inv.Date

            ' As in GetSaleInvoice, up to the original length of leading zeros is stripped, so
            ' "0045" becomes "45".
            sCrtInvNo = Inv.Number
            For I = 1 To Len(sCrtInvNo)
                If Left(sCrtInvNo, 1) = "0" Then
                    sCrtInvNo = Mid(sCrtInvNo, 2)
                End If
            Next I
            sCrtPONbr = Inv.CustomerPurchaseOrderNumber
            For I = 1 To Len(sCrtPONbr)
                If Left(sCrtPONbr, 1) = "0" Then
                    sCrtPONbr = Mid(sCrtPONbr, 2)
                End If
            Next I

            sCrtUID = ""
            XExchRate = 1

            If XExchRate = 0 Then
                XExchRate = 1
            End If

            sCrtCustName = ""
            sXCustomer = ""
            XCustUID = Inv.Customer.UID.ToString

            CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)
            If CustSub > 0 Then
                sXCustomer = DT_CustName(CustSub)
            Else : CustSub = 0
            End If

            XFreightTot = Inv.Freight
            XFreight = XFreightTot
            XTax = Inv.TotalTax
            XTaxTot = Inv.TotalTax
            XSaleTot = Inv.TotalAmount
            If Inv.IsTaxInclusive = True Then
                XTotal = Inv.TotalAmount - XTaxTot
            Else
                XTotal = Inv.Subtotal
            End If


            ' The catch also clears ForeignAmt, so a home-currency invoice carries no foreign
            ' amount into UpdateArray.
            Try
                ForeignPmtAmt = 0
                ForeignCode = Inv.ForeignCurrency.Code
                ForeignBalanceDue = Inv.BalanceDueAmountForeign.Value
                ForeignTotal = Inv.TotalAmountForeign.Value
                ForeignFreight = Inv.FreightForeign.Value
                ForeignTax = Inv.TotalTaxForeign.Value
            Catch ex As Exception
                ForeignAmt = 0
                ForeignPmtAmt = 0
                ForeignCode = ""
                ForeignBalanceDue = 0
                ForeignTotal = 0
                ForeignFreight = 0
                ForeignTax = 0
            End Try

            sCrtType = "A"

            ' Only item invoices get a type code here; any other type leaves it empty, so no item
            ' rates are fetched.
            sXInvTypeID = ""
            If Inv.InvoiceType.ToString = "Item" Then
                sXInvTypeID = "I"
            End If
            If CommissionSource = "I" And sXInvTypeID = "I" Then
                Get_API_ItemRates(XSaleUID, XCreditNoteID, ItemTotal1, ItemTotal2, ItemComm)
            End If
            Okay = False
            ' An invoice with a salesperson UID is recorded after FindSPerson; one without a UID
            ' goes in only when IncludeNoSP is set, with SPSub at 0.
            If XSPersonUID <> "" Then
                FindSPerson(XSPersonUID)
                UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
            Else
                SPSub = 0
                If IncludeNoSP Then
                    UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
                End If
            End If
        Next

    End Sub

End Module
