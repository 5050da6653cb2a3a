' Fetches MYOB AccountRight Spend Money transactions dated within the report range, one page at a
' time, and turns the lines of those paid from the funds account in the selected currency into
' rows of the parallel SM arrays. The module-level variables sODBCFromDate, sAPIToDatePlusOne,
' FundsAcCode, sSelectedCurrencyCode and UserCountry must be set before the call. Each kept line
' gets its amount adjusted for tax and, for foreign currency, converted by a memo amount or a
' historical rate. ExitOkay is True only when every fetched record has been processed.
Imports System.Runtime.InteropServices
Imports System.IO.File
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Banking
Imports Microsoft.Web.WebView2
Imports Newtonsoft.Json
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft.Json.Linq

Partial Module ReportCURPMT

    Private Sub ReadSpendMoney()

        ' Rows are written from index 1 upward because TotSMSub is incremented before each store,
        ' so index 0 stays unused and TotSMSub ends as the row count.
        TotSMSub = 0
        MaxSMSub = 0
        ReDim SMDate(MaxSMSub)
        ReDim SMRef(MaxSMSub)
        ReDim SMMemo(MaxSMSub)
        ReDim SMAmount(MaxSMSub)
        ReDim SMInwards(MaxSMSub)
        ReDim SMCurrencyCode(MaxSMSub)

        ExitOkay = False

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Spend Money entries ..."
        ReadingDBase.Show()

        Dim spendMoneyService As SpendMoneyTxnService = New SpendMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim AllSMRecs = New Collection
        Dim SpendMoneyPage As PagedCollection(Of SpendMoneyTxn)
        Dim sMoneyspent = New SpendMoneyTxn

        PageTopV = 100
        ' Starting at -100 means the first pass adds 100 and requests skip 0, then 100, 200 and so
        ' on.
        PageSkipV = -100
        Do While True
            Try
                PageSkipV = PageSkipV + 100
                ' Filters on Date greater than or equal to the from date and less than the day
                ' after the end date, so the whole last day is included.
                sX = "?$filter=Date ge datetime'" _
                & sODBCFromDate _
                & "' and Date lt datetime'" _
                & sAPIToDatePlusOne _
                & "'&$top=" _
                & PageTopV _
                & "&$skip=" _
                & PageSkipV
                SpendMoneyPage = spendMoneyService.GetRange(APIDataFile, sX, APICredentials, Nothing)

                ' An empty page means all records have been fetched, and only this ends the loop
                ' normally.
                If SpendMoneyPage.Items.Count = 0 Then
                    Exit Do
                End If

                For Each sMoneyspent In SpendMoneyPage.Items
                    AllSMRecs.Add(sMoneyspent)
                Next

            Catch ex As Exception
                ' On a timeout the user may choose to retry; any other error, or a No answer,
                ' closes the window, sets Okay to False and leaves with ExitOkay still False.
                sX = "Error while reading Spend Money: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                If TimeOutError <> 0 Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = CType(MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured"), Short)
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' A retry starts again from the first page and discards what was gathered, so
                    ' no record is added twice.
                    PageTopV = 100
                    PageSkipV = -100
                    TimeOutError = 0
                    AllSMRecs.Clear()
                End If
            End Try
        Loop

        For Each sMoneyspent In AllSMRecs

            ' do with a spent money record here ...

            If RecCount = 0 Then

                ' Set up on the first record only; the maximum counts every fetched transaction,
                ' including those skipped below.
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllSMRecs.Count
                Progress.Text = "Reading Money Spent ..."
                Progress.Show()
                ProgressShowing = True

                ReadingDBase.Hide()
            End If

            sXSrce = "MR"
            sXRef = sMoneyspent.PaymentNumber
            sXDate = Left(CType(sMoneyspent.Date, String), 10)
            sXMemo = sMoneyspent.Memo

            ' Only transactions paid from FundsAcCode are kept; sCrtAcCode is reused afterwards
            ' for each line's account.
            sCrtAcCode = sMoneyspent.Account.DisplayID

            If sCrtAcCode <> FundsAcCode Then Continue For

            ' A missing foreign currency throws here and leaves the code empty, which is then
            ' filled with the local currency for NZ or AU users only.
            Try
                sCrtCurrencyCode = sMoneyspent.ForeignCurrency.Code
            Catch ex As Exception
                sCrtCurrencyCode = ""
            End Try

            If sCrtCurrencyCode = "" Then
                If UserCountry = "NZ" Then sCrtCurrencyCode = "NZD"
                If UserCountry = "AU" Then sCrtCurrencyCode = "AUD"
            End If

            If sCrtCurrencyCode <> sSelectedCurrencyCode Then Continue For

            ' Each line becomes its own row, and lines whose account cannot be read are skipped.
            For LineNbr = 0 To sMoneyspent.Lines.Count - 1

                Try
                    sCrtAcCode = sMoneyspent.Lines(LineNbr).Account.DisplayID.ToString
                Catch ex As Exception
                    Continue For
                End Try

                ' If the tax code cannot be read, the rate is zero and both amounts equal the line
                ' amount.
                Try
                    sCrtTaxCode = sMoneyspent.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, xTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    xTaxRate = 0
                End Try

                TrnTotal = sMoneyspent.Lines(LineNbr).Amount

                ' At 15%, a tax-inclusive 115 gives exclusive 115/115*100 = 100, and an exclusive
                ' 100 gives inclusive 115.
                If sMoneyspent.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + xTaxRate)) * 100
                Else
                    TrnInclAmt = (TrnTotal * (100 + xTaxRate)) / 100
                    TrnExclAmt = TrnTotal
                End If

                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)


                Try

                Catch ex As Exception
                    TrnExclAmtForeign = 0
                End Try

                ForeignAmt = 0
                ' For single-line transactions only, the text after the first "$" up to the next
                ' space is read with Val; for example, "Paid $250.50 USD" gives 250.5.
                N = InStr(sXMemo, "$")
                If N > 0 And sMoneyspent.Lines.Count = 1 Then
                    sX1 = Mid(sXMemo, N + 1)
                    K = InStr(sX1, " ")
                    If K = 0 Then
                        sX2 = sX1
                    Else
                        sX2 = Left(sX1, K - 1)
                    End If
                    ForeignAmt = CDec(Val(sX2))
                End If

                XExchRate = 1


                ' A code whose first two letters match UserCountry, such as NZD for NZ, is local,
                ' and its tax-inclusive amount is stored.
                If Left(sCrtCurrencyCode, 2) = UserCountry Then
                    TrnExclAmtForeign = TrnInclAmt
                Else

                    ' A memo amount replaces the exclusive amount, and the rate stays 1; otherwise
                    ' the historical-rate settings and the transaction's date parts are put in
                    ' module variables before GetCurrencyRate(4) is called.
                    If ForeignAmt > 0 Then
                        TrnExclAmt = ForeignAmt
                    Else
                        CurrencyToForeign = -1
                        CurrencytoLocal = 0
                        sCrtForeignCode = sCrtCurrencyCode
                        ExchangeRateType = "Historical"
                        ' Day, month and year are taken from the transaction date itself.
                        sYY = CType(sMoneyspent.Date.Year, String)
                        MM = sMoneyspent.Date.Month
                        sMM = CType(MM, String)
                        DD = sMoneyspent.Date.Day
                        sDD = CType(DD, String)

                        GetCurrencyRate(4)

                    End If

                    TrnExclAmtForeign = TrnExclAmt * XExchRate
                End If

                Roundup(TrnExclAmtForeign, 2)

                TotSMSub = TotSMSub + 1
                ' The arrays grow in blocks of 200 so that ReDim Preserve runs rarely.
                If TotSMSub > MaxSMSub Then
                    MaxSMSub = MaxSMSub + 200
                    ReDim Preserve SMDate(MaxSMSub)
                    ReDim Preserve SMRef(MaxSMSub)
                    ReDim Preserve SMMemo(MaxSMSub)
                    ReDim Preserve SMAmount(MaxSMSub)
                    ReDim Preserve SMInwards(MaxSMSub)
                    ReDim Preserve SMCurrencyCode(MaxSMSub)
                End If
                SMDate(TotSMSub) = sXDate
                SMRef(TotSMSub) = sXRef
                SMMemo(TotSMSub) = sXMemo
                SMAmount(TotSMSub) = TrnExclAmtForeign
                ' A negative amount is flagged as inward money with -1.
                If TrnExclAmtForeign < 0 Then
                    SMInwards(TotSMSub) = -1
                Else
                    SMInwards(TotSMSub) = 0
                End If
                SMCurrencyCode(TotSMSub) = sCrtCurrencyCode

            Next LineNbr

            ' Counted once per transaction, kept or skipped, so the progress bar reaches its
            ' maximum.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()

        Next

        ReadingDBase.Hide()
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False

        ExitOkay = True
        Exit Sub

    End Sub

End Module
