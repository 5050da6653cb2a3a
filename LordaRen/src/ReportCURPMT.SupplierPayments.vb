' Reads supplier payments and Receive Money transactions from an AccountRight company file through
' the MYOB SDK, in pages of 100 within the report's date range, and keeps only those posted to the
' bank account in FundsAcCode. These routines read FundsAcCode but do not set it. Each routine
' first gathers every page into a Collection, then walks that collection behind a progress form,
' filling module-level parallel arrays from index 1 upward. Both set ExitOkay to False on entry
' and True only after a full pass. An error the user does not retry sets Okay to False and leaves
' early.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Module ReportCURPMT

    ''' <summary>
    ''' Parallel Receive Money arrays: one entry per transaction line, filled from index 1 up to
    ''' TotRMSub; index 0 is not used.
    ''' </summary>
    Dim RMDate() As String
    Dim RMRef() As String
    Dim RMMemo() As String
    Dim RMAmount() As Decimal
    Dim RMCurrencyCode() As String
    ''' <summary>
    ''' TotSupplPmtSub is both the count of kept payments and the last filled index. MaxSupplPmtSub
    ''' is the current upper bound of the SupplPmt arrays.
    ''' </summary>
    Dim TotSupplPmtSub As Short
    Dim MaxSupplPmtSub As Short
    Dim SupplPmtDate() As String
    Dim SupplPmtRef() As String
    ''' <summary>
    ''' Holds the index that BinarySearch returned into ArySupplUID, linking each payment to its
    ''' supplier.
    ''' </summary>
    Dim SupplPmtSupplSub() As Short
    Dim SupplPmtToInv() As String
    Dim SupplPmtAmount() As Decimal
    Dim SupplPmtCurrencyCode() As String

    Dim FundsAcCode As String


    ''' <summary>
    ''' Fills the SupplPmt arrays with each payment whose supplier UID is found in ArySupplUID and
    ''' whose paying account is FundsAcCode.
    ''' </summary>
    Private Sub ReadSupplierPayments()
        Dim Resultc As PagedCollection(Of Purchase.SupplierPayment)
        Dim mySvc As New Services.Purchase.SupplierPaymentService(APIConfig, Nothing, APITokens)
        Dim SuppPmts As New Collection
        Dim oneSupplPmt As New Purchase.SupplierPayment

        ExitOkay = False
        RecCount = 0
        TotSupplPmtSub = 0 : MaxSupplPmtSub = 0
        ReDim SupplPmtDate(MaxSupplPmtSub)
        ReDim SupplPmtRef(MaxSupplPmtSub)
        ReDim SupplPmtSupplSub(MaxSupplPmtSub)
        ReDim SupplPmtToInv(MaxSupplPmtSub)
        ReDim SupplPmtAmount(MaxSupplPmtSub)
        ReDim SupplPmtCurrencyCode(MaxSupplPmtSub)

        ReadingDBase.Msg.Text = "Requesting Supplier Payments ..."
        ReadingDBase.Show()
        ' The skip starts at -100 and is raised by 100 before each request, so the first request
        ' skips 0, the next skips 100, and so on until a page comes back empty.
        PageTopV = 100 : PageSkipV = -100 'Defines the page size (i.e. how many records to read in each pass)
        Do
            Try
                PageSkipV = PageSkipV + 100  ' 1 for first 100 records, 101 for second etc
                ' Both date bounds are strict comparisons, against the from-date-less-one and
                ' to-date-plus-one strings.
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV


                Resultc = mySvc.GetRange(APIDataFile, sX, APICredentials, Nothing)
                If Resultc.Items.Count = 0 Then Exit Do

                For Each oneSupplPmt In Resultc.Items
                    SuppPmts.Add(oneSupplPmt)
                Next


            Catch ex As Exception
                sX = "Error while reading Supplier Payments: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbCrLf
                ' When TimeOutError is set, the user may choose to retry; any other error ends the
                ' read.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = CShort(MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured"))
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed Then

                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' A retry restarts from the first page and discards the items already gathered, so
                ' no page is added twice.
                PageTopV = 100 : PageSkipV = -100  'Retry
                TimeOutError = False
                SuppPmts.Clear()
            End Try
        Loop

        For Each oneSupplPmt In SuppPmts
            ' RecCount counts only kept payments, so this setup repeats for each skipped payment
            ' until the first one passes the filters.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = SuppPmts.Count
                Progress.Text = "Reading Supplier Payments ..."
                Progress.Show()
                ProgressShowing = True
            End If

            With oneSupplPmt

                sCardUID = .Supplier.UID.ToString
                sXRef = .PaymentNumber
                sXDate = Left(.Date, 10)
                sCrtAcCode = .Account.DisplayID.ToString
                ' A payment from any other account is dropped before its currency or supplier is
                ' looked up.
                If sCrtAcCode <> FundsAcCode Then Continue For 'WE ARE ONLY INTERESTED WITH TRANSACTIONS AFFECTING CREDITORS USING THE SELECTED BANK CODE


                ' A payment with no foreign currency makes the property access fail; the empty
                ' code then falls back to the local currency for NZ or AU users.
                Try : sCrtCurrencyCode = .ForeignCurrency.Code
                Catch ex As Exception : sCrtCurrencyCode = ""
                End Try
                If sCrtCurrencyCode = "" Then If UserCountry = "NZ" Then sCrtCurrencyCode = "NZD"
                If sCrtCurrencyCode = "" Then If UserCountry = "AU" Then sCrtCurrencyCode = "AUD"

                XCardUID = .Supplier.UID.ToString
                SupplSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)

                ' A result below 1 is treated as a supplier that is not found, and the payment is
                ' not stored.
                If SupplSub < 1 Then Continue For
                XAmountPaid = .AmountPaid

                TotSupplPmtSub = TotSupplPmtSub + 1
                ' The arrays grow by 100 at a time. For example, the 101st kept payment makes Tot
                ' 101, which is greater than Max 100, so Max becomes 200.
                If TotSupplPmtSub > MaxSupplPmtSub Then
                    MaxSupplPmtSub = MaxSupplPmtSub + 100
                    ReDim Preserve SupplPmtDate(MaxSupplPmtSub)
                    ReDim Preserve SupplPmtRef(MaxSupplPmtSub)
                    ReDim Preserve SupplPmtSupplSub(MaxSupplPmtSub)
                    ReDim Preserve SupplPmtToInv(MaxSupplPmtSub)
                    ReDim Preserve SupplPmtAmount(MaxSupplPmtSub)
                    ReDim Preserve SupplPmtCurrencyCode(MaxSupplPmtSub)
                End If

                SupplPmtDate(TotSupplPmtSub) = sXDate
                SupplPmtRef(TotSupplPmtSub) = sXRef
                SupplPmtSupplSub(TotSupplPmtSub) = SupplSub
                SupplPmtToInv(TotSupplPmtSub) = sXSupplInv
                SupplPmtCurrencyCode(TotSupplPmtSub) = sCrtCurrencyCode
                SupplPmtAmount(TotSupplPmtSub) = XAmountPaid

                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
                ' Escape stops the scan. ExitOkay then stays False through the early exit below.
                If EscapeKeyPressed Then Exit For
            End With

        Next


        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub

        ExitOkay = True
    End Sub

    ''' <summary>
    ''' Fills the RM arrays with one entry per line of each Receive Money transaction posted to
    ''' FundsAcCode, converting foreign-currency amounts where needed.
    ''' </summary>
    Private Sub ReadReceiveMoney()
        Dim Resultc As PagedCollection(Of ReceiveMoneyTxn)
        Dim mySvc As New Services.Banking.ReceiveMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim RcdMonies As New Collection
        Dim OneRcdMoney As New ReceiveMoneyTxn

        TotRMSub = 0 : MaxRMSub = 0
        ReDim RMDate(MaxRMSub)
        ReDim RMRef(MaxSMSub)
        ReDim RMMemo(MaxSMSub)
        ReDim RMAmount(MaxRMSub)
        ReDim RMCurrencyCode(MaxRMSub)

        ExitOkay = False
        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Receive Money entries ..."
        ReadingDBase.Show()

        PageTopV = 100 : PageSkipV = -100 'Defines the page size (i.e. how many records to read in each pass)
        Do
            Try
                PageSkipV = PageSkipV + 100  ' 1 for first 100 records, 101 for second etc
                ' Unlike the supplier payment query, the lower bound here is inclusive (ge) and
                ' uses sODBCFromDate.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                Resultc = mySvc.GetRange(APIDataFile, sX, APICredentials, Nothing)
                If Resultc.Items.Count = 0 Then Exit Do

                For Each OneRcdMoney In Resultc.Items
                    RcdMonies.Add(OneRcdMoney)
                Next


            Catch ex As Exception
                sX = "Error while reading Receive Money: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = CShort(MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured"))
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed Then

                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                PageTopV = 100 : PageSkipV = -100  'Retry
                TimeOutError = False
                RcdMonies.Clear()
            End Try
        Loop


        For Each OneRcdMoney In RcdMonies
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = RcdMonies.Count
                Progress.Text = "Reading Money Received ..."
                Progress.Show()
                ProgressShowing = True
                ReadingDBase.Hide()
            End If

            With OneRcdMoney

                sXRef = .ReceiptNumber
                sXDate = Left(.Date, 10)
                sXMemo = .Memo
                ' A transaction with no readable account is skipped entirely.
                Try : sCrtAcCode = .Account.DisplayID.ToString
                Catch ex As Exception : Continue For
                End Try

                Try : sCrtCurrencyCode = .ForeignCurrency.Code
                Catch ex As Exception : sCrtCurrencyCode = ""
                End Try
                If sCrtCurrencyCode = "" Then If UserCountry = "NZ" Then sCrtCurrencyCode = "NZD"
                If sCrtCurrencyCode = "" Then If UserCountry = "AU" Then sCrtCurrencyCode = "AUD"
                ' The account is checked only after the currency is resolved, so sCrtCurrencyCode
                ' is already set for the kept transactions.
                If sCrtAcCode <> FundsAcCode Then Continue For 'WE ARE ONLY INTERESTED WITH TRANSACTIONS AFFECTING CREDITORS 

                For LineNbr = 0 To .Lines.Count - 1
                    ' If a line has no tax code, or the rate lookup fails, the line is treated as
                    ' tax-free with a rate of 0.
                    Try
                        sCrtTaxCode = .Lines(LineNbr).TaxCode.Code
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = "" : XTaxRate = 0
                    End Try
                    TrnTotal = .Lines(LineNbr).Amount
                    ' Converts between tax-inclusive and tax-exclusive amounts. For example, 115
                    ' inclusive at 15% gives 115 / 115 * 100 = 100 exclusive, and 100 exclusive
                    ' gives 100 * 115 / 100 = 115 inclusive.
                    If .IsTaxInclusive = True Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Call Roundup(TrnInclAmt, 2)
                    Call Roundup(TrnExclAmt, 2)

                    Try

                    Catch ex As Exception
                        TrnExclAmtForeign = 0
                    End Try

                    ForeignAmt = 0
                    ' Takes a foreign amount from the memo: the text after the first "$", minus
                    ' anything up to and including its first space, read by Val. For example, "$
                    ' 250.00 USD" gives 250, and "$250" gives 250 because it has no space.
                    N = InStr(sXMemo, "$")
                    If N > 0 Then
                        sX1 = Mid(sXMemo, N + 1)
                        K = InStr(sX1, " ")
                        If K = 0 Then sX2 = sX1 Else sX2 = Mid(sX1, K + 1)
                        ForeignAmt = Val(sX2)
                    End If
                    ' Any path that does not call GetCurrencyRate multiplies by this rate of 1.
                    XExchRate = 1 ' Default may be ignored


                    ' Currency codes are compared by their first two letters. For example, "NZD"
                    ' matches the UserCountry "NZ", so the line is treated as local.
                    If Left(sCrtCurrencyCode, 2) = UserCountry Then
                        '-----------Trnsaction in Local Currency
                        TrnExclAmtForeign = TrnInclAmt
                    Else
                        '------------------Transaction in Foreign Currency -------------------------------
                        If ForeignAmt > 0 Then
                            TrnExclAmt = ForeignAmt
                        Else
                            CurrencyToForeign = -1 : CurrencytoLocal = 0
                            sCrtForeignCode = sCrtCurrencyCode
                            ExchangeRateType = "Historical"

                            ' Day, month and year are taken from the transaction date itself.
                            sYY = .Date.Year
                            MM = .Date.Month
                            sMM = MM
                            DD = .Date.Day
                            sDD = DD
                            Call GetCurrencyRate(4)
                        End If

                        ' For example, a memo amount of 250 with the default rate of 1 stores 250.
                        ' A looked-up rate instead scales TrnExclAmt by whatever XExchRate holds
                        ' after GetCurrencyRate.
                        TrnExclAmtForeign = TrnExclAmt * XExchRate
                    End If
                    Call Roundup(TrnExclAmtForeign, 2)

                    TotRMSub = TotRMSub + 1
                    ' The arrays grow by 200 at a time. Every line of a transaction shares its
                    ' date, reference and memo.
                    If TotRMSub > MaxRMSub Then
                        MaxRMSub = MaxRMSub + 200
                        ReDim Preserve RMDate(MaxRMSub)
                        ReDim Preserve RMRef(MaxRMSub)
                        ReDim Preserve RMMemo(MaxRMSub)
                        ReDim Preserve RMAmount(MaxRMSub)
                        ReDim Preserve RMCurrencyCode(MaxRMSub)

                    End If
                    RMDate(TotRMSub) = sXDate : RMRef(TotRMSub) = sXRef : RMMemo(TotRMSub) = sXMemo
                    RMAmount(TotRMSub) = TrnExclAmtForeign : RMCurrencyCode(TotRMSub) = sCrtCurrencyCode
                Next
                ' RecCount and the progress bar count transactions, not lines, to match the bar's
                ' maximum of RcdMonies.Count.
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End With
        Next
        ReadingDBase.Hide()

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False

        End If
        ExitOkay = True

    End Sub

End Module
