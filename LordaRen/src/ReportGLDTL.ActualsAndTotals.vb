' Reads MYOB AccountRight journal transactions for a date range, turns each non-zero line into a
' signed amount, and adds it to per-account prior-period and MYOB-year actuals; it also writes
' account total lines to an Excel worksheet. GLD_GetGLActualsFromMYOB pages through the API and
' then calls GLDUpdateActuals for each line. Both share module-level state such as sCrtAcCode,
' sCrtLD, DebitEntry and CreditEntry, so GLDUpdateActuals depends on the caller setting sCrtAcCode
' first. On the print side, PrintAccountTotals copies the running account figures into the Trn
' values that PrintTotalLine formats, then clears those accumulators for the next account.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportGLDTL

#Region "GLD"

    ''' <summary>
    ''' Fills AcActPrior and AcActMYOBYr by reading every transaction into memory first and then
    ''' posting each line; on a read failure it sets Okay to False and leaves both arrays untouched.
    ''' </summary>
    Public Sub GLD_GetGLActualsFromMYOB(ByRef AcCode() As String, ByRef AcActPrior() As Decimal,
                                        ByRef AcActMYOBYr() As Decimal, ByRef TotAcSub As Short, ByRef AcMax As Short,
                                        ByRef sODBCFromDate As Object, ByRef sODBCToDate As Object, ByRef sFromYMD As String,
                                        ByRef sToYMD As String, ByRef sStartYMD As String, ByRef sEndYMD As String,
                                        ByRef sStartMYOBYearYMD As String, ByRef sEndMYOBYearYMD As String,
                                        ByRef sDayBeforeFromYMD As String)

        Dim JournalTransactions As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction)
        Dim JournalTService As New MYOB.AccountRight.SDK.Services.GeneralLedger.JournalTransactionService(APIConfig, Nothing, APITokens)

        Dim AllRecords As New Collection
        Dim NowRecord As New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction

        Try
            ' The upper bound is the day after the to date with "lt", so transactions at any time
            ' on the to date are still included.
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            JournalTransactions = JournalTService.GetRange(APIDataFile, sX, APICredentials)

            For Each NowRecord In JournalTransactions.Items
                AllRecords.Add(NowRecord)
            Next
            ' The API returns results in pages; following NextPageLink until it is Nothing
            ' collects every page, not just the first.
            While JournalTransactions.NextPageLink IsNot Nothing
                JournalTransactions = JournalTService.GetRange(APIDataFile, JournalTransactions.NextPageLink.Query, APICredentials)

                For Each NowRecord In JournalTransactions.Items
                    AllRecords.Add(NowRecord)
                Next

            End While

        Catch ex As Exception
            GLD_ShowReadError("Journal Transactions", ex)
            Okay = False
            Return
        End Try

        iMth = 0
        RecCount = 0
        For Each NowRecord In AllRecords
            ' The progress form is set up on the first record only, so it never appears when there
            ' are no records.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllRecords.Count
                Progress.Text = "Reading transaction details ..."
                Progress.Show()
                ProgressShowing = True
            End If
            sX = NowRecord.DateOccurred
            ' Converts the date string to yyyymmdd so that plain string comparisons in
            ' GLDUpdateActuals order dates correctly; dd/mm/yyyy and mm/dd/yyyy both keep the year
            ' at position 7.
            If WinDateFormat = "DMY" Then
                sXThisDate = Mid(sX, 7, 4) + Mid(sX, 4, 2) + Left(sX, 2)
            Else
                sXThisDate = Mid(sX, 7, 4) + Mid(sX, 1, 2) + Mid(sX, 4, 2)
            End If

            For LineNbr = 0 To NowRecord.Lines.Count - 1
                ' Zero lines are skipped, and so is any line whose Account cannot be read, because
                ' the account code is needed to find the array slot.
                If NowRecord.Lines(LineNbr).Amount = 0 Then Continue For
                Try
                    sCrtAcCode = NowRecord.Lines(LineNbr).Account.DisplayID
                Catch exception As Exception
                    Continue For
                End Try
                sCrtLD = Left(sCrtAcCode, 1)
                XAmt = NowRecord.Lines(LineNbr).Amount

                IsCreditValue = False
                If NowRecord.Lines(LineNbr).IsCredit Then IsCreditValue = True
                ' For accounts starting 1, 5, 6 or 9, credits become negative; for 2, 3, 4 or 8,
                ' debits are negated here and negated again in GLDUpdateActuals. The net effect is
                ' that every account stores debits as positive and credits as negative, e.g. a
                ' debit of 50 to a "2" account adds +50.
                If IsCreditValue Then
                    CreditEntry = -1
                    DebitEntry = 0
                    If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                        XAmt = -Math.Abs(XAmt)
                    End If
                Else
                    DebitEntry = -1 : CreditEntry = 0
                    If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                        XAmt = -XAmt
                    End If
                End If


                GLDUpdateActuals(sXThisDate, XAmt, AcActPrior, AcActMYOBYr, sDayBeforeFromYMD, sStartMYOBYearYMD, sEndMYOBYearYMD)

            Next

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount

            ' Lets the progress bar repaint while a long list is processed.
            Application.DoEvents()

        Next

        If ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If

    End Sub

    ''' <summary>
    ''' BlankJob is set to -1 when the job code disagrees with the account description: blank for an
    ''' account not marked "NO JOB CODE" (case-insensitive), or filled in for one that is.
    ''' </summary>
    Private Sub GLD_CheckJobCode(ByRef XTrnJobUID As String, ByRef sCrtJobCode As String)
        BlankJob = 0
        N = InStr(UCase(AcDescr(AcSub)), "NO JOB CODE")
        If N = 0 Then
            If sCrtJobCode = "" Then BlankJob = -1
        Else
            If sCrtJobCode <> "" Then BlankJob = -1
        End If
    End Sub

    Private Sub GLDSupplierPayment(ByRef LastAcCode As String, ByRef XTrnAcCode As String, ByRef TrnSplit As Object, ByRef TrnInclAmt As Decimal, ByRef TrnTot As Decimal, ByRef TrnFC As Object, ByRef TrnAmt As Decimal)

        ' A change of account from the previous call marks the transaction as split; LastAcCode is
        ' updated at the end for the next call.
        If LastAcCode <> 0 And XTrnAcCode <> LastAcCode Then TrnSplit = -1
        ' On the linked payables deposits account, TrnFC is taken off the total, e.g. TrnTot 110
        ' with TrnFC 10 gives 100, which a credit entry then subtracts from TrnAmt.
        If XTrnAcCode = CompanyInfo.LinkedPayablesDepositsAcCode Then
            TrnInclAmt = TrnTot - TrnFC
        Else
            TrnInclAmt = TrnTot
        End If
        If DebitEntry Then
            TrnAmt = TrnAmt + TrnInclAmt
        Else
            TrnAmt = TrnAmt - TrnInclAmt
        End If
        GotTrn = -1
        LastAcCode = XTrnAcCode

    End Sub

    Private Sub GLDUpdateActuals(ByRef sXThisDate As String, ByRef XAmt As Decimal, ByRef AcActPrior() As Decimal, ByRef AcActMYOBYr() As Decimal, ByRef sDayBeforeFromYMD As String, ByRef sStartMYOBYearYMD As String, ByRef sEndMYOBYearYMD As String)

        PdOkay = 0 : YtdOkay = 0
        ' Both windows are checked on their own, so one line can be added to the prior-period and
        ' the MYOB-year arrays at once.
        If sXThisDate >= sStartYMD And sXThisDate <= sDayBeforeFromYMD Then PdOkay = -1

        If sXThisDate >= sStartMYOBYearYMD And sXThisDate <= sEndMYOBYearYMD Then YtdOkay = -1

        If (XAmt <> 0 And (PdOkay Or YtdOkay)) Then
            ' AcCode, TotAcSub, sCrtAcCode and sStartYMD here are the ones in module scope, not
            ' parameters; a result of 0 or less means the code was not found and the line is
            ' dropped.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 Then
                sCrtLD = Left(AcCode(AcSub), 1)
                If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                    XAmt = -XAmt
                End If
                If PdOkay Then AcActPrior(AcSub) = AcActPrior(AcSub) + XAmt
                If YtdOkay Then AcActMYOBYr(AcSub) = AcActMYOBYr(AcSub) + XAmt
            End If
        End If

    End Sub

#End Region

#Region "GLD print routines"

    ''' <summary>
    ''' The total line is printed only when debit, credit or total is non-zero; a balance alone does
    ''' not print one. Accounts starting 1, 5, 6 or 9 add their balance to the group balance, and
    ''' the others subtract it, with the budget balance running the opposite way.
    ''' </summary>
    Private Sub PrintAccountTotals()

        TrnDrv = AcDrAmt
        TrnCrv = AcCrAmt
        TrnGSTV = AcGSTAmt
        TrnTotV = AcTotAmt
        TrnBalV = AcBalAmt
        TrnBgtBalV = AcBgtBal


        If TrnDrv <> 0 Or TrnCrv <> 0 Or TrnTotV <> 0 Then
            PrintTotalLine()
            If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                GrBalAmt = GrBalAmt + AcBalAmt
                GrBgtBalV = GrBgtBalV - AcBgtBal
            Else
                GrBalAmt = GrBalAmt - AcBalAmt
                GrBgtBalV = GrBgtBalV + AcBgtBal
            End If
        End If

        ' Clearing these and AcNamePrinted gets the next account ready; NbrAcsPrinted counts the
        ' account even when no line was printed.
        AcDrAmt = 0
        AcCrAmt = 0
        AcGSTAmt = 0
        AcTotAmt = 0
        AcBalAmt = 0

        AcNamePrinted = 0
        NbrAcsPrinted = NbrAcsPrinted + 1

    End Sub

    ''' <summary>
    ''' Formats each figure through PrepareFigs with two decimals, then writes the row at XLRow and
    ''' moves down one row.
    ''' </summary>
    Private Sub PrintTotalLine()

        FmtStr = RTrim(TrnDrv)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnDrAmt = FmtStr

        FmtStr = RTrim(TrnCrv)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnCrAmt = FmtStr

        FmtStr = RTrim(TrnGSTV)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnGst = FmtStr

        FmtStr = RTrim(TrnTotV)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnTotAmt = FmtStr

        FmtStr = RTrim(TrnBalV)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnBalAmt = FmtStr

        FmtStr = RTrim(TrnBgtBalV)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnBgtBal = FmtStr

        ' Net activity follows the account's normal side: a "1" account with Dr 500 and Cr 200
        ' gives 300 Dr, while a "2" account with the same figures gives -300, labelled Dr.
        If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
            TotV = TrnCrv - TrnDrv
            If TotV > 0 Then sTxt = " Cr" Else sTxt = " Dr"
        Else
            TotV = TrnDrv - TrnCrv
            If TotV > 0 Then sTxt = " Dr" Else sTxt = " Cr"
        End If
        If TotV = 0 Then
            sTrnActivity = "$0.00"
            sTxt = ""
        Else
            FmtStr = TotV
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, Currsn, FmtBrktFound) : sTrnActivity = LTrim(FmtStr)
        End If

        DrawLine()

        If GLReportFormat = "P" Then
            XLWS.Cells.Item(XLRow, RefnCol).Value = "Net Activity"
            XLWS.Cells.Item(XLRow, MemoCol).Value = (sTrnActivity & sTxt)
        End If

        ' Grand-total styling applies only when sRptType is "GT", and sRptType is cleared at the
        ' end, so callers must set it again before each grand-total line.
        If sRptType = "GT" Then
            XLWS.Range(XLWS.Cells.Item(XLRow, AmtDrCol), XLWS.Cells.Item(XLRow, sLastCol)).NumberFormat = "$##,###,###.00"
        End If

        XLWS.Cells.Item(XLRow, AmtDrCol).Value = sTrnDrAmt
        XLWS.Cells.Item(XLRow, AmtCrCol).Value = sTrnCrAmt
        If RptNo = "GLDTL" Then XLWS.Cells.Item(XLRow, BalanceCol).Value = sTrnBalAmt

        If GLReportFormat = "P" Then
        Else
            ' Outside format "P", the budget balance takes priority; GST is written only for
            ' format "G" when the user's country is not the USA.
            If ShowBgtCol Then
                XLWS.Cells.Item(XLRow, BudgetCol).Value = sTrnBgtBal
            Else
                If GLReportFormat = "G" And UserCountry <> "USA" Then XLWS.Cells.Item(XLRow, GSTAmtCol).Value = sTrnGst
            End If
        End If

        If sRptType = "GT" Then
            If GLReportFormat = "P" Then
                XLWS.Range(XLWS.Cells.Item(XLRow, AmtDrCol), XLWS.Cells.Item(XLRow, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                XLWS.Range(XLWS.Cells.Item(XLRow, AmtDrCol), XLWS.Cells.Item(XLRow, sLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            Else
                XLWS.Range(XLWS.Cells.Item(XLRow, TotAmtCol), XLWS.Cells.Item(XLRow, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                XLWS.Range(XLWS.Cells.Item(XLRow, TotAmtCol), XLWS.Cells.Item(XLRow, sLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If
        End If

        XLRow = XLRow + 1
        ' TotLines goes up by two for the single worksheet row.
        TotLines = TotLines + 2
        sRptType = ""

    End Sub

#End Region

End Module
