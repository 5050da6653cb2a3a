Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2

Partial Module NewTableTrans

    ' Spend Money: each line is a debit to its account and the bank account is credited with the
    ' amount paid. Entries are read by date, or by UID when the caller supplies one in XSourceUID
    ' on a cash basis.
    Private Sub ReadSpendMoney()
        Dim Svc As New Services.Banking.SpendMoneyTxnService(APIConfig, Nothing, APITokens)
        NT_ReadBankEntries(Svc, "MS", "MS", False)
    End Sub

    ' Receive Money: each line is a credit to its account and the bank account is debited.
    Private Sub ReadReceiveMoney()
        Dim Svc As New Services.Banking.ReceiveMoneyTxnService(APIConfig, Nothing, APITokens)
        NT_ReadBankEntries(Svc, "MR", "MR", True)
    End Sub

    Private Sub NT_ReadBankEntries(ByVal Svc As Object, ByVal sSrce As String, ByVal sTypeID As String, ByVal IsReceipt As Boolean)
        Dim Entries As New Collection
        Dim TaxAmt() As Decimal
        Dim ByDate As Boolean = (CashBasis <> True Or XSourceUID = "")
        Try
            If ByDate Then
                sX = "?$filter=Date gt datetime'" + sAPIFromDateLessOne + "' and Date lt datetime'" + sAPIToDatePlusOne + "'"
            Else
                sX = "?$filter=UID eq guid'" + XSourceUID + "'"
            End If
            Dim Page = Svc.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each Entry In Page.Items
                    Entries.Add(Entry)
                Next
                If Page.NextPageLink Is Nothing Then Exit Do
                Page = Svc.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
            Loop
            Progress.Text = If(IsReceipt, "Reading Receive Money", "Reading Spend Money")
        Catch ex As Exception
            Okay = False
            Return
        End Try
        If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)

        For Each Entry In Entries
            sXSrce = sSrce : sXTypeID = sTypeID
            sXRef = If(IsReceipt, Entry.ReceiptNumber, Entry.PaymentNumber)
            sXDate = Left(Entry.Date, 10)
            sCashDate = sXDate : sXDatePaid = sXDate
            Try
                sCardUID = Entry.Contact.UID.ToString
            Catch ex As Exception
                sCardUID = ""
            End Try
            If ByDate Then XSourceUID = Entry.UID.ToString()
            sXDescr = Entry.Memo : sXMemo = Entry.Memo : sTrnMemo = Entry.Memo
            XTaxRMthd = If(IsReceipt, "S", "P")
            XExchRate = 1
            ReDim TaxAmt(TotLinkedTaxSub)
            ReDim TranTaxAmtForeign(TotLinkedTaxSub)
            If Entry.Lines Is Nothing Then Continue For
            For LineNbr = 0 To Entry.Lines.Count - 1
                NT_PostLine(Entry.Lines(LineNbr), LineNbr, Entry.IsTaxInclusive, IsReceipt, TaxAmt)
            Next LineNbr

            ' The bank account takes the whole amount, on the other side from the lines.
            sCrtAcUID = Entry.Account.UID.ToString
            sCrtAcCode = Entry.Account.DisplayID
            sCrtJobCode = "" : sCrtTaxCode = ""
            XTrnAmt = If(IsReceipt, Entry.AmountReceived, Entry.AmountPaid)
            XGSTAmt = 0
            sCrtLD = Left(sCrtAcCode, 1)
            If IsReceipt Then
                If InStr("2348", sCrtLD) > 0 Then sCreditDebit = "C" Else sCreditDebit = ""
            Else
                If InStr("1569", sCrtLD) > 0 Then sCreditDebit = "C" Else sCreditDebit = ""
            End If
            UpdateInvoiceLine()
            NT_PostTax(If(IsReceipt, "C", "P"), TaxAmt)
        Next Entry
    End Sub

    ' One line of a journal or bank entry: its account (a line without one is left out), job, tax
    ' code and amount, split into the tax-exclusive amount and GST, posted to the account and its GST
    ' added to the tax code's total in TaxAmt. A credit to an asset or expense account, or a debit
    ' to a liability, equity or income account, is negative.
    Private Sub NT_PostLine(ByVal Line As Object, ByVal LineNbr As Integer, ByVal IsTaxInclusive As Boolean, ByVal IsCredit As Boolean, ByRef TaxAmt() As Decimal)
        If Line.Amount = 0 Then Return
        Try
            sCrtAcUID = Line.Account.UID.ToString
            sCrtAcCode = Line.Account.DisplayID
        Catch ex As Exception
            Return
        End Try
        CheckGSTAccount()
        XLineID = LineNbr + 1
        Try
            sCrtJobCode = UCase(Line.Job.Number)
        Catch ex As Exception
            sCrtJobCode = ""
        End Try
        ReadLineTaxCode(Line)
        TrnTotal = Line.Amount
        SplitTrnTotal(IsTaxInclusive)
        XTrnAmt = TrnExclAmt
        XGSTAmt = TrnInclAmt - TrnExclAmt
        XGSTCopy = XGSTAmt
        sCrtLD = Left(sCrtAcCode, 1)
        If InStr(If(IsCredit, "1569", "2348"), sCrtLD) > 0 Then sCreditDebit = "C" Else sCreditDebit = ""
        UpdateInvoiceLine()
        For I = 1 To TotLinkedTaxSub
            If LinkedGSTCode(I) = sCrtTaxCode Then
                TaxAmt(I) = TaxAmt(I) + XGSTAmt
                LinkedGSTFound(I) = True
                Exit For
            End If
        Next I
    End Sub

    ' The entry's GST, by tax code, posted to the linked GST account ("C" collected, "P" paid).
    Private Sub NT_PostTax(ByVal sMethod As String, ByRef TaxAmt() As Decimal)
        Dim TaxFound As Boolean = False
        For LinkedTaxSub = 1 To TotLinkedTaxSub
            If TaxAmt(LinkedTaxSub) <> 0 Then TaxFound = True
        Next LinkedTaxSub
        sCreditDebit = ""
        If TaxFound Then API_PostGST_Account(sMethod, TaxAmt)
    End Sub

End Module
