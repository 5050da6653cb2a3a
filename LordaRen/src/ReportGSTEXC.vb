' Builds a GST exceptions report in an Excel worksheet by comparing the GST recorded on each
' transaction with a default worked out from its account's tax rate. GSTEXCReportModule gathers
' dates, options and accounts through dialogs, loads transactions with ReadAPITableTrans, and
' works out default GST and account totals. It then builds and sorts keys, one per account (FS) or
' one per transaction (GL), with QSort. Walking the sorted keys, it writes rows and calls the
' private print routines at each change of report type, leading digit or (GL) account. Those
' routines take no parameters: they read totals, markers and the shared indexes AcSub, ArySub,
' sCrtLD and XLRow set by the driver.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportGSTEXC
    ''' <summary>
    ''' Per-account selection flags indexed like AcCode (1..TotAcSub), tested before an account's
    ''' rows or totals are used; this module only sizes it with ReDim, so any nonzero entries are
    ''' set from outside the module.
    ''' </summary>
    Public AryAccountCodeSelected() As Short
    ''' <summary>
    ''' Per-account marker set to "Control" for bank-class accounts, the linked receivables,
    ''' payables, current and retained earnings accounts and, in ALL mode, any account matching a
    ''' linked GST account; in GL output such an account shows "N-T" as its actual GST code.
    ''' </summary>
    Dim AcFlag() As String
    ''' <summary>
    ''' Per-transaction default GST, stored as a positive amount; it stays zero for transactions
    ''' whose account tax code has no positive rate.
    ''' </summary>
    Dim AryGSTDefault() As Decimal
    ''' <summary>
    ''' Per-transaction marker set True (-1 in a Short) for each transaction that survives the
    ''' exceptions test in the first pass.
    ''' </summary>
    Dim AryIncluded() As Short
    ''' <summary>
    ''' Per-account totals from the first pass: net amount, default GST and actual GST; the
    ''' default-minus-actual variance is only filled in when the FS rows are written.
    ''' </summary>
    Dim TMAcAmount() As Decimal
    Dim TMAcDefGST() As Decimal
    Dim TMAcActGST() As Decimal
    Dim TMAcVarGST() As Decimal
    ''' <summary>
    ''' Indexes of the accounts matching the linked receivables and payables codes; they are not
    ''' reset between runs, so they keep their earlier value if no account matches.
    ''' </summary>
    Dim GSTCollectedAcSub As Short
    Dim GSTPaidAcSub As Short
    ''' <summary>
    ''' Per-transaction working copies of actual and default GST, made positive before being added
    ''' to the collected or paid totals; ActualGST keeps the sign as recorded.
    ''' </summary>
    Dim ActGSTAmt As Decimal
    Dim DefGSTAmt As Decimal
    Dim NetAmtV As Decimal
    Dim ActualGST As Decimal
    ''' <summary>
    ''' "PL" or "BS", taken from the first character of the current sort key; DoNewPage picks its
    ''' heading text from it.
    ''' </summary>
    Dim RptType As String

    ''' <summary>
    ''' Actual GST code written to the GL row, replaced by "N-T" for control accounts.
    ''' </summary>
    Dim sActGSTCode As String

    ''' <summary>
    ''' Report type of the previous printed row; a change triggers the closing totals of the earlier
    ''' type, and grand-total labels use it to choose between net profit and net assets.
    ''' </summary>
    Dim sLastRptType As String

    ''' <summary>
    ''' Values handed to the print routines, which read these fields instead of taking parameters;
    ''' the caller loads them from the account, section or grand totals just before each call.
    ''' </summary>
    Dim AcAmt As Decimal
    Dim AcDefAmt As Decimal
    Dim AcActAmt As Decimal
    Dim AcVarAmt As Decimal
    Dim AcDebitAmt As Decimal
    Dim AcCreditAmt As Decimal
    Dim AcNetAmt As Decimal

    ''' <summary>
    ''' Totals for the current leading-digit section; each section print routine writes them and
    ''' then zeroes them.
    ''' </summary>
    Dim TotSecAmt As Decimal
    Dim TotSecDefAmt As Decimal
    Dim TotSecActAmt As Decimal
    Dim TotSecVarAmt As Decimal
    Dim TotSecDebitAmt As Decimal
    Dim TotSecCreditAmt As Decimal
    Dim TotSecNetAmt As Decimal

    ''' <summary>
    ''' GL totals for the account currently open, written and zeroed by PrintAccountGLTotals.
    ''' </summary>
    Dim TotAcAmt As Decimal
    Dim TotAcDefAmt As Decimal
    Dim TotAcActAmt As Decimal
    Dim TotAcVarAmt As Decimal
    Dim TotAcDebitAmt As Decimal
    Dim TotAcCreditAmt As Decimal
    Dim TotAcNetAmt As Decimal

    ''' <summary>
    ''' Grand profit and loss totals: leading digits 4 and 8 add, other codes above "3" subtract, so
    ''' income 1,000 on a 4- account and expenses 400 on a 6- account give 600; zeroed after each GR
    ''' total is printed.
    ''' </summary>
    Dim GrTotPLAmt As Decimal
    Dim GrTotPLDefAmt As Decimal
    Dim GrTotPLActAmt As Decimal
    Dim GrTotPLVarAmt As Decimal
    Dim GrTotPLDebitAmt As Decimal
    Dim GrTotPLCreditAmt As Decimal
    Dim GrTotPLNetAmt As Decimal

    ''' <summary>
    ''' Running totals for accounts whose code starts with "1", built row by row alongside the other
    ''' totals.
    ''' </summary>
    Dim GrAssetAmt As Decimal
    Dim GrAssetDefAmt As Decimal
    Dim GrAssetActAmt As Decimal
    Dim GrAssetVarAmt As Decimal
    Dim GrAssetDefGST As Decimal
    Dim GrAssetActGST As Decimal
    Dim GrAssetVarGST As Decimal
    Dim GrAssetDebitAmt As Decimal
    Dim GrAssetCreditAmt As Decimal
    Dim GrAssetNetAmt As Decimal

    ''' <summary>
    ''' Running totals for accounts whose code starts with "2", built the same way as the asset
    ''' totals.
    ''' </summary>
    Dim GrLiabAmt As Decimal
    Dim GrLiabDefAmt As Decimal
    Dim GrLiabActAmt As Decimal
    Dim GrLiabVarAmt As Decimal
    Dim GrLiabDefGST As Decimal
    Dim GrLiabActGST As Decimal
    Dim GrLiabVarGST As Decimal
    Dim GrLiabDebitAmt As Decimal
    Dim GrLiabCreditAmt As Decimal
    Dim GrLiabNetAmt As Decimal

    ''' <summary>
    ''' Default GST split by the transaction's tax reporting method: "S" rows add to collected and
    ''' "P" rows add to paid, always as positive amounts.
    ''' </summary>
    Dim GSTDefaultCollectedV As Decimal
    Dim GSTDefaultPaidV As Decimal

    ''' <summary>
    ''' Worksheet column letters, assigned once per run from ReportFormat before any row is written.
    ''' </summary>
    Dim AcNbrCol As String
    Dim AcNameCol As String
    Dim DefaultGSTV As Decimal
    Dim DefAmtCol As String
    Dim ActAmtCol As String
    Dim VarAmtCol As String
    Dim NetCol As String
    Dim DefCodeCol As String
    Dim ActCodeCol As String

    ''' <summary>
    ''' Actual GST collected and paid for the reconciliation block: in ONLY mode these are summed
    ''' from the recorded GST of exception rows, and in ALL mode they are rebuilt from postings to
    ''' the linked GST accounts.
    ''' </summary>
    Dim GSTActualCollectedV As Decimal = 0
    Dim GSTActualPaidV As Decimal = 0

    ''' <summary>
    ''' Most early exits call MainWrapup first; the exits on EscapeKeyPressed and on a cancelled
    ''' output file name return without it.
    ''' </summary>
    Public Sub GSTEXCReportModule(ByRef RptNo As String)

        ' ReDim without Preserve empties the shared transaction arrays and leaves one slot each,
        ' so nothing from an earlier report carries into this run.
        MaxArySub = 0
        ReDim AryAcSub(MaxArySub)
        ReDim AryAcSrcID(MaxArySub)
        ReDim AryRef(MaxArySub)
        ReDim ArySrc(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryInvAmt(MaxArySub)

        ReDim AryAmtAlloc(MaxArySub)
        ReDim AryGSTAmt(MaxArySub)
        ReDim AryGSTCode(MaxArySub)
        ReDim AryIsCredit(MaxArySub)
        ReDim AryAmtPaid(MaxArySub)
        ReDim AryDatePaid(MaxArySub)
        ReDim AryPrePeriod(MaxArySub)
        ReDim AryMemo(MaxArySub)
        ReDim AryLineMemo(MaxArySub)
        ReDim AryCatgyUID(MaxArySub)
        ReDim AryCatgyCode(MaxArySub)
        ReDim AryJobUID(MaxArySub)
        ReDim AryJobCode(MaxArySub)
        ReDim AryTaxCode(MaxArySub)
        ReDim AryTaxReportingMthd(MaxArySub)
        ReDim AryGJSignChanged(MaxArySub)
        ReDim AryForeignCode(MaxArySub)

        ' -1 is True in VB, so the first DoNewPage call writes a heading; the totals and markers
        ' below are module fields that persist between runs, which is why they are cleared here.
        NeedHdg = -1
        TotSecAmt = 0
        TotSecDefAmt = 0
        TotSecActAmt = 0
        TotSecVarAmt = 0
        TotAcAmt = 0
        TotAcDefAmt = 0
        TotAcActAmt = 0
        TotAcVarAmt = 0
        TotAcDebitAmt = 0
        TotAcCreditAmt = 0
        TotAcNetAmt = 0
        GrTotPLAmt = 0
        GrTotPLDefAmt = 0
        GrTotPLActAmt = 0
        GrTotPLVarAmt = 0
        GrTotPLDebitAmt = 0
        GrTotPLCreditAmt = 0
        GrTotPLNetAmt = 0
        GrAssetDebitAmt = 0
        GrAssetCreditAmt = 0
        GrAssetNetAmt = 0
        GrLiabDebitAmt = 0
        GrLiabCreditAmt = 0
        GrLiabNetAmt = 0

        GSTActualCollectedV = 0
        GSTActualPaidV = 0
        GSTDefaultCollectedV = 0
        GSTDefaultPaidV = 0

        sLastLD = ""
        sLastAcCode = ""
        sLastRptType = ""

        ' Clears the found flag for each linked tax index 1..TotLinkedTaxSub.
        For I = 1 To TotLinkedTaxSub
            LinkedGSTFound(I) = 0
        Next I

        ' DatefromKeys decides which date dialog is shown. Either way a cancel (ExitOkay False)
        ' ends the report, and the chosen dates and financial-year bounds are copied out before
        ' the form is disposed.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        If EscapeKeyPressed Then Exit Sub

        ' Converts the chosen dates into the ODBC and YMD forms held in shared variables for the
        ' transaction read.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        sFirstDigit = "1"
        sLastDigit = ""

        ' Accounts are read once and kept; AcCode, AcName and the other account arrays are indexed
        ' 1..TotAcSub, while the per-account totals below are sized from MaxAcSub.
        If Not AccountsLoadedByID Then
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then Exit Sub
        End If

        ' ReDim zeroes the per-account totals and flags for this run.
        ReDim TMAcAmount(MaxAcSub)
        ReDim TMAcDefGST(MaxAcSub)
        ReDim TMAcActGST(MaxAcSub)
        ReDim TMAcVarGST(MaxAcSub)
        ReDim AcFlag(MaxAcSub)


        ' After this dialog the code branches on ReportFormat ("FS"/"GL"), ReportAccounts
        ' ("BS"/"PL"/"BOTH") and ReportExceptions ("ONLY"/"ALL").
        FilterGSTEXC.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        ReportFormat = ReportFormat
        ReportAccounts = ReportAccounts
        ReportExceptions = ReportExceptions

        ReDim AryAccountCodeSelected(TotAcSub)

        ReDim TickBoxUID(TotAcSub)

        ' Tells the shared tick-box form which selection array this list belongs to.
        FilterTickBoxes.CurrentArray = "GSTEXC"

        FilterTickBoxes.Text = "Account Selection"

        sX = "Select your Accounts"

        FilterTickBoxes.LblHeading.Text = sX

        FilterTickBoxes.LstGroup.Items.Clear()
        ' Lists the accounts allowed by ReportAccounts. The first character of the code is
        ' compared as text, so "BS" keeps codes starting 1–3 and "PL" keeps codes from 4 up. Each
        ' item carries the account index as its value.
        For AcSub = 1 To TotAcSub
            Okay = True
            If ReportAccounts = "BS" And Left$(AcCode(AcSub), 1) > "3" Then Okay = False
            If ReportAccounts = "PL" And Left$(AcCode(AcSub), 1) < "4" Then Okay = False
            If Okay Then FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem((AcCode(AcSub) & "  " & AcName(AcSub)), AcSub))
        Next AcSub

        ' Every listed account starts ticked.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next I

        ' Load is called directly, with Showing set, before the modal ShowDialog.
        FilterTickBoxes.TotTBSub = TotAcSub
        FilterTickBoxes.CanPreSelect = 0
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        ' Read options fixed for this report before ReadAPITableTrans loads the transactions and
        ' sets TotArySub.
        GetActualsforLastYear = 0
        IncludeJournals = True
        sArrayType = "T" : CashBasis = 0

        ReadAPITableTrans(TotArySub)

        If EscapeKeyPressed Then Exit Sub

        ' With no transactions, the user is told and the report stops.
        If TotArySub = 0 Then
            sTxt = "No entries found for the Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ReDim AryGSTDefault(TotArySub)

        ' Marks control accounts and records the receivables and payables indexes; an AcClassType
        ' of "Bank" also counts as control.
        For AcSub = 1 To TotAcSub
            If AcClassType(AcSub) = "Bank" Then AcFlag(AcSub) = "Control"
            If AcCode(AcSub) = CompanyInfo.LinkedReceivablesAcCode Then
                AcFlag(AcSub) = "Control"
                GSTCollectedAcSub = AcSub
            End If
            If AcCode(AcSub) = CompanyInfo.LinkedPayablesAcCode Then
                AcFlag(AcSub) = "Control"
                GSTPaidAcSub = AcSub
            End If
            If AcCode(AcSub) = CompanyInfo.LinkedCurrentEarningsAcCode Then AcFlag(AcSub) = "Control"
            If AcCode(AcSub) = CompanyInfo.LinkedRetainedEarningsAcCode Then AcFlag(AcSub) = "Control"
        Next AcSub


        ReDim AryIncluded(TotArySub)

        GSTActualCollectedV = 0
        GSTActualPaidV = 0

        Dim Included As Boolean

        ' First pass over every transaction: work out the default GST, apply the exceptions
        ' filter, and build the per-account totals and the default collected and paid totals.
        For ArySub = 1 To TotArySub

            AcSub = AryAcSub(ArySub)
            sCrtAcCode = AcCode(AcSub)
            sCrtLD = Left$(AcCode(AcSub), 1)
            sX = ArySrc(ArySub)
            If Not AryAccountCodeSelected(AcSub) Then Okay = False

            If ReportAccounts = "BS" And Left$(sCrtAcCode, 1) > "3" Then Okay = False
            If ReportAccounts = "PL" And Left$(sCrtAcCode, 1) < "4" Then Okay = False

            Included = False

            XGSTAmt = 0
            ActualGST = AryGSTAmt(ArySub)

            ' The default uses the account's tax code, not the transaction's own code; GetTaxRate
            ' returns the rate in XTaxRate.
            sCrtTaxCode = AcGSTCode(AcSub)

            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)

            ' Example: amount 100 at rate 15 gives 15.00. If the recorded GST is -15.01, the
            ' magnitudes differ by -0.01, so -15.01 is adopted and both values are stored as
            ' 15.01, and the row is not an exception. Only an exact one-cent gap is absorbed this
            ' way. With no positive rate nothing here runs, so the default stays zero and the
            ' recorded GST keeps its sign.
            If XTaxRate > 0 Then
                XGSTAmt = AryInvAmt(ArySub) * (XTaxRate / 100)
                Roundup(XGSTAmt, 2)
                TotV1 = Math.Abs(XGSTAmt)
                TotV2 = Math.Abs(AryGSTAmt(ArySub))
                TotV = TotV1 - TotV2
                If TotV = 0.01 Or TotV = -0.01 Then XGSTAmt = AryGSTAmt(ArySub)
                AryGSTDefault(ArySub) = Math.Abs(XGSTAmt)
                AryGSTAmt(ArySub) = Math.Abs(AryGSTAmt(ArySub))
            End If

            ' In ONLY mode a transaction whose default equals its recorded GST adds to nothing
            ' below, not even to its account's amount total.
            If ReportExceptions = "ONLY" And AryGSTDefault(ArySub) = AryGSTAmt(ArySub) Then
                Continue For
            End If

            AmtV = AryInvAmt(ArySub)

            ActGSTAmt = AryGSTAmt(ArySub)

            DefGSTAmt = AryGSTDefault(ArySub)

            ' Account totals take the signed transaction amount.
            TMAcAmount(AcSub) += AmtV
            TMAcDefGST(AcSub) += DefGSTAmt
            TMAcActGST(AcSub) += ActGSTAmt
            TMAcVarGST(AcSub) += 0

            If ActGSTAmt < 0 Then ActGSTAmt = 0 - ActGSTAmt
            If DefGSTAmt < 0 Then DefGSTAmt = 0 - DefGSTAmt

            ' Method "S" counts toward collected and "P" toward paid; any other method counts
            ' toward neither. In ONLY mode the actual figures use ActualGST, the recorded GST with
            ' its original sign.
            If AryTaxReportingMthd(ArySub) = "S" Then
                GSTDefaultCollectedV += DefGSTAmt
                If ReportExceptions = "ONLY" Then GSTActualCollectedV += ActualGST
            End If
            If AryTaxReportingMthd(ArySub) = "P" Then
                GSTDefaultPaidV += DefGSTAmt
                If ReportExceptions = "ONLY" Then GSTActualPaidV += ActualGST
            End If

            AryIncluded(ArySub) = True

        Next ArySub

        ' In ALL mode every transaction is checked here, whatever the account selection. A posting
        ' to a linked collected account adds its amount and one to a linked paid account subtracts
        ' it, with entries whose AryGSTCheque is "Y" skipped. Exit For stops at the first counted
        ' match so a posting is counted once. The account is flagged Control even when the posting
        ' is skipped.
        If ReportExceptions = "ALL" Then

            GSTActualCollectedV = 0
            GSTActualPaidV = 0

            For ArySub = 1 To TotArySub

                AcSub = AryAcSub(ArySub)

                For I = 1 To TotLinkedTaxSub

                    If AryInvAmt(ArySub) <> 0 Then
                        sX = AryRef(ArySub)

                        If AcCode(AcSub) = LinkedGSTCollectedAcCode(I) Then
                            AcFlag(AcSub) = "Control"
                            If AryGSTCheque(ArySub) <> "Y" Then
                                GSTActualCollectedV += AryInvAmt(ArySub)
                                Exit For
                            End If
                        End If
                        If AcCode(AcSub) = LinkedGSTPaidAcCode(I) Then
                            AcFlag(AcSub) = "Control"
                            If AryGSTCheque(ArySub) <> "Y" Then
                                GSTActualPaidV += 0 - AryInvAmt(ArySub)
                                Exit For
                            End If
                        End If
                    End If

                Next I

            Next ArySub

        End If

        SortSub = 0

        ' FS key, 13 characters: position 1 is "1" for P&L codes (first character above "3") and
        ' "2" otherwise, 2–7 hold the account code and 8–13 the account index. Mid$ assignment
        ' overwrites only as many characters as it is given, so index 42 leaves "42" followed by
        ' spaces, which Val reads back as 42.
        If ReportFormat = "FS" Then

            ReDim SortArray(TotAcSub)

            SortLen = 13

            For AcSub = 1 To TotAcSub

                sCrtAcCode = AcCode(AcSub)
                sCrtLD = Left$(AcCode(AcSub), 1)


                sXSub = AcSub

                ' An account is dropped when it is unselected, outside ReportAccounts, has a zero
                ' amount total or, in ONLY mode, has equal default and actual GST totals.
                Okay = True

                If Not AryAccountCodeSelected(AcSub) Then Okay = False

                If ReportAccounts = "BS" And Left$(sCrtAcCode, 1) > "3" Then Okay = False
                If ReportAccounts = "PL" And Left$(sCrtAcCode, 1) < "4" Then Okay = False

                If TMAcAmount(AcSub) = 0 Then Okay = False

                If Okay And ReportExceptions = "ONLY" Then
                    If TMAcDefGST(AcSub) = TMAcActGST(AcSub) Then Okay = False
                End If

                If Okay Then

                    If sCrtLD > "3" Then sX = "1"
                    If sCrtLD < "4" Then sX = "2"

                    SortSub += 1

                    SortArray(SortSub) = Space(SortLen)
                    Mid$(SortArray(SortSub), 1, 1) = sX
                    Mid$(SortArray(SortSub), 2, 6) = sCrtAcCode
                    Mid$(SortArray(SortSub), 8, 6) = sXSub

                End If

            Next AcSub

            TotSortSub = SortSub

        End If

        ' GL key, 19 characters: the type digit, the account code, the date after FlipDateNZ at
        ' 8–13 and the transaction index at 14–19, so entries group by type, then account, then
        ' date. Unlike FS, zero-amount transactions are kept.
        If ReportFormat = "GL" Then

            ReDim SortArray(TotArySub)

            SortLen = 19

            For ArySub = 1 To TotArySub

                AcSub = AryAcSub(ArySub)

                sCrtAcCode = AcCode(AcSub)
                sCrtLD = Left$(AcCode(AcSub), 1)
                sXDate = AryDate(ArySub)
                FlipDateNZ(sXDate)
                sXSub = ArySub

                Okay = True
                If Not AryAccountCodeSelected(AcSub) Then Okay = False
                If ReportAccounts = "BS" And Left$(sCrtAcCode, 1) > "3" Then Okay = False
                If ReportAccounts = "PL" And Left$(sCrtAcCode, 1) < "4" Then Okay = False
                If Okay And ReportExceptions = "ONLY" Then
                    If AryGSTDefault(ArySub) = AryGSTAmt(ArySub) Then Okay = False
                End If
                If Okay Then

                    If sCrtLD > "3" Then sX = "1"
                    If sCrtLD < "4" Then sX = "2"

                    SortSub += 1

                    SortArray(SortSub) = Space(SortLen)
                    Mid$(SortArray(SortSub), 1, 1) = sX
                    Mid$(SortArray(SortSub), 2, 6) = sCrtAcCode
                    Mid$(SortArray(SortSub), 8, 6) = sXDate
                    Mid$(SortArray(SortSub), 14, 6) = sXSub

                End If

            Next ArySub

            TotSortSub = SortSub

        End If

        ' QSort orders keys 1..TotSortSub by sSortOrder; the output loops rely on keys with equal
        ' type and account prefixes ending up next to each other.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Column letters are handed out left to right from this string. FS gives A–F: number,
        ' name, amount, default, actual and variance. GL keeps account number and name in A and B
        ' but also starts Ref at A, so Ref through Variance take A–L, and account heading rows
        ' share columns A and B with transaction rows.
        sX = "ABCDEFGHIJKLMNOP"

        NextCol = 1

        If ReportFormat = "FS" Then

            AcNbrCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            AcNameCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            AmountCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            DefAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            ActAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            VarAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1

        End If

        If ReportFormat = "GL" Then

            AcNbrCol = "A"
            AcNameCol = "B"

            RefCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            SrcCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            DateCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            MemoCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            DebitCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            CreditCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            NetCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            DefCodeCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            ActCodeCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            DefAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            ActAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1
            VarAmtCol = sX.Substring(NextCol - 1, 1) : NextCol += 1

        End If

        ' For file output the user picks the output name; a cancel ends the report. FS opens the
        ' workbook with "P" and GL with "L", and writing starts at row 1.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            TabComma = ""
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False : PrintToFile = True
                ExcelFile = True
            Else
                Exit Sub
            End If
            If ReportFormat = "FS" Then
                sX = "P"
            Else
                sX = "L"
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = True : ShowPrtDialog = 0
        End If

        ' FS output, one row per sorted account. On a change of report type, the previous section
        ' total is written and then the grand P&L total (sTotalType "GR"). sLastLD is then
        ' cleared, so the section-change test below writes a heading without repeating that
        ' section total.
        If ReportFormat = "FS" Then

            For SortSub = 1 To TotSortSub

                sX = Left$(SortArray(SortSub), 1)
                If sX = "1" Then RptType = "PL"
                If sX = "2" Then RptType = "BS"

                If RptType <> sLastRptType Then

                    If sLastRptType <> "" Then

                        AcAmt = TotSecAmt
                        AcDefAmt = TotSecDefAmt
                        AcActAmt = TotSecActAmt
                        AcVarAmt = TotSecVarAmt

                        PrintSectionFSTotals()


                        AcAmt = GrTotPLAmt
                        AcDefAmt = GrTotPLDefAmt
                        AcActAmt = GrTotPLActAmt
                        AcVarAmt = GrTotPLVarAmt
                        sTotalType = "GR"
                        PrintSectionFSTotals()
                        NoCompanyHeading = True
                        sLastLD = ""
                    End If
                    ' Each new report type restarts page numbering and requires a fresh heading.
                    PageNbr = 0
                    NeedHdg = True
                End If

                ' The first key always forces DoNewPage.
                If SortSub = 1 Then NewPage = True
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If PrtCancelled Then Exit For

                ' The last six characters of the 13-character key hold the account index.
                AcSub = Val(Right$(SortArray(SortSub), 6))

                sCrtLD = Left$(AcCode(AcSub), 1)

                ' A new leading digit closes the previous section's totals before writing the new
                ' heading.
                If sCrtLD <> sLastLD Then
                    If sLastLD <> "" Then
                        AcAmt = TotSecAmt
                        AcDefAmt = TotSecDefAmt
                        AcActAmt = TotSecActAmt
                        AcVarAmt = TotSecVarAmt
                        PrintSectionFSTotals()
                    End If
                    PrintSectionHeading()
                    sLastLD = sCrtLD
                End If

                ' Variance is default minus actual, stored back so the section and grand totals
                ' below pick it up.
                TMAcVarGST(AcSub) = TMAcDefGST(AcSub) - TMAcActGST(AcSub)
                XLWS.Cells(XLRow, AcNbrCol).Value = "'" & AcCode(AcSub)
                XLWS.Cells(XLRow, AcNameCol).Value = AcName(AcSub)
                XLWS.Cells(XLRow, AmountCol).Value = TMAcAmount(AcSub)
                XLWS.Cells(XLRow, DefAmtCol).Value = TMAcDefGST(AcSub)
                XLWS.Cells(XLRow, ActAmtCol).Value = TMAcActGST(AcSub)
                XLWS.Cells(XLRow, VarAmtCol).Value = TMAcVarGST(AcSub)
                XLRow += 1

                TotSecAmt += TMAcAmount(AcSub)
                TotSecDefAmt += TMAcDefGST(AcSub)
                TotSecActAmt += TMAcActGST(AcSub)
                TotSecVarAmt += TMAcVarGST(AcSub)


                ' Only codes starting above "3" feed the P&L grand total; 4 and 8 add, and 5, 6,
                ' 7, 9 and other leading characters above "3" subtract.
                If sCrtLD > "3" Then
                    If sCrtLD = "4" Or sCrtLD = "8" Then
                        GrTotPLAmt += TMAcAmount(AcSub)
                        GrTotPLDefAmt += TMAcDefGST(AcSub)
                        GrTotPLActAmt += TMAcActGST(AcSub)
                        GrTotPLVarAmt += TMAcVarGST(AcSub)
                    Else
                        GrTotPLAmt -= TMAcAmount(AcSub)
                        GrTotPLDefAmt -= TMAcDefGST(AcSub)
                        GrTotPLActAmt -= TMAcActGST(AcSub)
                        GrTotPLVarAmt -= TMAcVarGST(AcSub)
                    End If

                End If


                If sCrtLD = "1" Then
                    GrAssetAmt += TMAcAmount(AcSub)
                    GrAssetDefAmt += TMAcDefGST(AcSub)
                    GrAssetActAmt += TMAcActGST(AcSub)
                    GrAssetVarAmt += TMAcVarGST(AcSub)
                    GrAssetDefGST += TMAcDefGST(AcSub)
                    GrAssetActGST += TMAcActGST(AcSub)
                    GrAssetVarGST += TMAcVarGST(AcSub)
                End If

                If sCrtLD = "2" Then
                    GrLiabAmt += TMAcAmount(AcSub)
                    GrLiabDefAmt += TMAcDefGST(AcSub)
                    GrLiabActAmt += TMAcActGST(AcSub)
                    GrLiabVarAmt += TMAcVarGST(AcSub)
                    GrLiabDefGST += TMAcDefGST(AcSub)
                    GrLiabActGST += TMAcActGST(AcSub)
                    GrLiabVarGST += TMAcVarGST(AcSub)
                End If

                SomethingPrinted = True

                ' Set after the row, so the next key is compared against this one.
                sLastRptType = RptType

            Next SortSub

        End If

        ' GL output, one row per sorted transaction, with three levels of totals: account,
        ' leading-digit section and report type. PrintAccountGLTotals clears sLastAcCode, so each
        ' later sLastAcCode <> "" test skips a second total for the same account.
        If ReportFormat = "GL" Then

            For SortSub = 1 To TotSortSub

                sX = Left$(SortArray(SortSub), 1)
                If sX = "1" Then RptType = "PL"
                If sX = "2" Then RptType = "BS"

                If RptType <> sLastRptType Then

                    If sLastRptType <> "" Then
                        If sLastAcCode <> "" Then
                            AcDebitAmt = TotAcDebitAmt
                            AcCreditAmt = TotAcCreditAmt
                            AcNetAmt = TotAcNetAmt
                            AcDefAmt = TotAcDefAmt
                            AcActAmt = TotAcActAmt
                            AcVarAmt = TotAcVarAmt
                            PrintAccountGLTotals()
                        End If

                        AcAmt = TotSecAmt
                        AcDebitAmt = TotSecDebitAmt
                        AcCreditAmt = TotSecCreditAmt
                        AcNetAmt = TotSecNetAmt
                        AcDefAmt = TotSecDefAmt
                        AcActAmt = TotSecActAmt
                        AcVarAmt = TotSecVarAmt
                        PrintSectionGLTotals()

                        AcAmt = GrTotPLAmt
                        AcDebitAmt = GrTotPLDebitAmt
                        AcCreditAmt = GrTotPLCreditAmt
                        AcNetAmt = GrTotPLNetAmt
                        AcDefAmt = GrTotPLDefAmt
                        AcActAmt = GrTotPLActAmt
                        AcVarAmt = GrTotPLVarAmt
                        sTotalType = "GR"
                        PrintSectionGLTotals()
                        NoCompanyHeading = True
                        sLastLD = ""
                    End If
                    PageNbr = 0
                    NeedHdg = True
                End If

                If SortSub = 1 Then NewPage = True
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If PrtCancelled Then Exit For

                ' The last six characters of the 19-character key hold the transaction index.
                ArySub = Val(Right$(SortArray(SortSub), 6))

                AcSub = AryAcSub(ArySub)

                sCrtAcCode = AcCode(AcSub)
                sCrtLD = Left$(AcCode(AcSub), 1)
                sCrtGSTCode = AcGSTCode(AcSub)
                sActGSTCode = AryGSTCode(ArySub)
                ' Control accounts show "N-T" in the actual code column, while the default column
                ' still shows the account's own tax code.
                If AcFlag(AcSub) = "Control" Then sActGSTCode = "N-T"

                ' A section change closes the open account and section. PrintSectionHeading then
                ' also clears sLastAcCode, so the account test below always writes a fresh account
                ' heading.
                If sCrtLD <> sLastLD Then
                    If sLastAcCode <> "" Then
                        AcDebitAmt = TotAcDebitAmt
                        AcCreditAmt = TotAcCreditAmt
                        AcNetAmt = TotAcNetAmt
                        AcDefAmt = TotAcDefAmt
                        AcActAmt = TotAcActAmt
                        AcVarAmt = TotAcVarAmt
                        PrintAccountGLTotals()
                    End If

                    If sLastLD <> "" Then
                        AcDebitAmt = TotSecDebitAmt
                        AcCreditAmt = TotSecCreditAmt
                        AcNetAmt = TotSecNetAmt
                        AcDefAmt = TotSecDefAmt
                        AcActAmt = TotSecActAmt
                        AcVarAmt = TotSecVarAmt
                        PrintSectionGLTotals()
                    End If
                    PrintSectionHeading()
                End If

                If sCrtAcCode <> sLastAcCode Then
                    If sLastAcCode <> "" Then
                        AcDebitAmt = TotAcDebitAmt
                        AcCreditAmt = TotAcCreditAmt
                        AcNetAmt = TotAcNetAmt
                        AcDefAmt = TotAcDefAmt
                        AcActAmt = TotAcActAmt
                        AcVarAmt = TotAcVarAmt
                        PrintAccountGLTotals()
                    End If
                    PrintAccountHeading()
                End If

                ' SetValues works on this ArySub and sCrtLD and may negate AryInvAmt in place, so
                ' the Net column and every total below see the adjusted sign. Each transaction
                ' appears once in the sort, so it is adjusted once.
                SetValues()


                XLWS.Cells(XLRow, RefCol).Value = "'" & AryRef(ArySub)
                XLWS.Cells(XLRow, SrcCol).Value = ArySrc(ArySub)
                XLWS.Cells(XLRow, DateCol).Value = "'" & AryDate(ArySub)
                XLWS.Cells(XLRow, MemoCol).Value = AryMemo(ArySub)
                XLWS.Cells(XLRow, DebitCol).Value = CStr(DebitV)
                XLWS.Cells(XLRow, CreditCol).Value = CStr(CreditV)
                XLWS.Cells(XLRow, NetCol).Value = AryInvAmt(ArySub)
                XLWS.Cells(XLRow, DefCodeCol).Value = sCrtGSTCode
                XLWS.Cells(XLRow, ActCodeCol).Value = sActGSTCode
                XLWS.Cells(XLRow, DefAmtCol).Value = AryGSTDefault(ArySub)
                XLWS.Cells(XLRow, ActAmtCol).Value = AryGSTAmt(ArySub)
                ' The variance written is default minus actual; for non-GJ rows both values were
                ' made positive by SetValues.
                XLWS.Cells(XLRow, VarAmtCol).Value = AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                XLRow += 1

                TotAcDebitAmt += DebitV
                TotAcCreditAmt += CreditV
                TotAcNetAmt += AryInvAmt(ArySub)

                TotAcDefAmt += AryGSTDefault(ArySub)
                TotAcActAmt += AryGSTAmt(ArySub)
                TotAcVarAmt = TotAcVarAmt + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)

                TotSecDebitAmt += DebitV
                TotSecCreditAmt += CreditV
                TotSecNetAmt += AryInvAmt(ArySub)

                TotSecDefAmt += AryGSTDefault(ArySub)
                TotSecActAmt += AryGSTAmt(ArySub)
                TotSecVarAmt = TotSecVarAmt + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)

                ' In the P&L grand totals, debits and credits always add, while net and GST follow
                ' the sign rule: digits 4 and 8 add and other codes above "3" subtract, with the
                ' variance reversed to match.
                If sCrtLD > "3" Then
                    If sCrtLD = "4" Or sCrtLD = "8" Then
                        GrTotPLDebitAmt += DebitV
                        GrTotPLCreditAmt += CreditV
                        GrTotPLNetAmt += AryInvAmt(ArySub)

                        GrTotPLDefAmt += AryGSTDefault(ArySub)
                        GrTotPLActAmt += AryGSTAmt(ArySub)
                        GrTotPLVarAmt = GrTotPLVarAmt + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                    Else
                        GrTotPLDebitAmt += DebitV
                        GrTotPLCreditAmt += CreditV
                        GrTotPLNetAmt -= AryInvAmt(ArySub)

                        GrTotPLDefAmt -= AryGSTDefault(ArySub)
                        GrTotPLActAmt -= AryGSTAmt(ArySub)
                        GrTotPLVarAmt = GrTotPLVarAmt - AryGSTDefault(ArySub) + AryGSTAmt(ArySub)
                    End If
                End If


                If sCrtLD = "1" Then
                    GrAssetDebitAmt += DebitV
                    GrAssetCreditAmt += CreditV
                    GrAssetNetAmt += AryInvAmt(ArySub)

                    GrAssetDefAmt += AryGSTDefault(ArySub)
                    GrAssetActAmt += AryGSTAmt(ArySub)
                    GrAssetVarAmt = GrAssetVarAmt + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                    GrAssetDefGST += AryGSTDefault(ArySub)
                    GrAssetActGST += AryGSTAmt(ArySub)
                    GrAssetVarGST = GrAssetVarGST + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                End If

                If sCrtLD = "2" Then
                    GrLiabDebitAmt += DebitV
                    GrLiabCreditAmt += CreditV
                    GrLiabNetAmt += AryInvAmt(ArySub)

                    GrLiabDefAmt += AryGSTDefault(ArySub)
                    GrLiabActAmt += AryGSTAmt(ArySub)
                    GrLiabVarAmt = GrLiabVarAmt + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                    GrLiabDefGST += AryGSTDefault(ArySub)
                    GrLiabActGST += AryGSTAmt(ArySub)
                    GrLiabVarGST = GrLiabVarGST + AryGSTDefault(ArySub) - AryGSTAmt(ArySub)
                End If

                SomethingPrinted = True


                ' Markers for the row just written, read by the next row's change tests and by
                ' PrintAccountGLTotals for its label.
                sLastLD = sCrtLD
                sLastAcCode = sCrtAcCode
                sLastAcName = AcName(AcSub)

                sLastRptType = RptType

            Next SortSub

        End If

        ' Closing totals after the last row, written only if at least one section was started.
        If sLastLD <> "" Then

            If ReportFormat = "FS" Then

                AcAmt = TotSecAmt
                AcDefAmt = TotSecDefAmt
                AcActAmt = TotSecActAmt
                AcVarAmt = TotSecVarAmt

                PrintSectionFSTotals()

                ' FS closes with the grand P&L total unless the last type was BS.
                If RptType = "BS" Then
                Else

                    AcAmt = GrTotPLAmt
                    AcDefAmt = GrTotPLDefAmt
                    AcActAmt = GrTotPLActAmt
                    AcVarAmt = GrTotPLVarAmt
                    sTotalType = "GR"
                    PrintSectionFSTotals()
                End If

            End If

            ' GL closes the last account and section, then adds the grand P&L total only when the
            ' last type was PL.
            If ReportFormat = "GL" Then

                AcDebitAmt = TotAcDebitAmt
                AcCreditAmt = TotAcCreditAmt
                AcNetAmt = TotAcNetAmt
                AcDefAmt = TotAcDefAmt
                AcActAmt = TotAcActAmt
                AcVarAmt = TotAcVarAmt
                PrintAccountGLTotals()

                AcDebitAmt = TotSecDebitAmt
                AcCreditAmt = TotSecCreditAmt
                AcNetAmt = TotSecNetAmt
                AcDefAmt = TotSecDefAmt
                AcActAmt = TotSecActAmt
                AcVarAmt = TotSecVarAmt
                PrintSectionGLTotals()

                If RptType = "PL" Then

                    AcAmt = GrTotPLAmt
                    AcDebitAmt = GrTotPLDebitAmt
                    AcCreditAmt = GrTotPLCreditAmt
                    AcNetAmt = GrTotPLNetAmt
                    AcDefAmt = GrTotPLDefAmt
                    AcActAmt = GrTotPLActAmt
                    AcVarAmt = GrTotPLVarAmt
                    sTotalType = "GR"
                    PrintSectionGLTotals()
                End If

                If RptType = "BS" Then
                End If

            End If

            ' The reconciliation block is written only when both balance sheet and P&L accounts
            ' were requested. Its values are written as text, and the actual paid figure is made
            ' positive first.
            If ReportAccounts = "BOTH" Then

                XLWS.Cells(XLRow, AcNameCol).Value = "GST Reconciliation (Invoice Basis) "
                XLRow += 1

                XLWS.Cells(XLRow, AcNameCol).Value = "GST Collected "
                XLWS.Cells(XLRow, DefAmtCol).Value = CStr(GSTDefaultCollectedV)
                XLWS.Cells(XLRow, ActAmtCol).Value = CStr(GSTActualCollectedV)
                XLWS.Cells(XLRow, VarAmtCol).Value = CStr(GSTDefaultCollectedV - GSTActualCollectedV)
                XLRow += 1

                XLWS.Cells(XLRow, AcNameCol).Value = "GST Paid "
                XLWS.Cells(XLRow, DefAmtCol).Value = CStr(GSTDefaultPaidV)
                If GSTActualPaidV < 0 Then GSTActualPaidV = 0 - GSTActualPaidV
                XLWS.Cells(XLRow, ActAmtCol).Value = CStr(GSTActualPaidV)
                XLWS.Cells(XLRow, VarAmtCol).Value = CStr(GSTDefaultPaidV - GSTActualPaidV)
                XLWS.Range(XLWS.Cells(XLRow, DefAmtCol), XLWS.Cells(XLRow, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                XLRow += 1

                ' Example: actual collected 148 and paid 95 give 53, so the label reads "Net GST
                ' Payable"; default collected 150 and paid 90 give 60; the variance cell shows 7.
                ' All three net cells are magnitudes, so the direction shows only in the label,
                ' which comes from the actual figures. Equal actuals give no label word.
                TotV = GSTActualCollectedV - GSTActualPaidV
                sX = ""
                If TotV > 0 Then sX = "Payable"
                If TotV < 0 Then sX = "Refund"
                XLWS.Cells(XLRow, AcNameCol).Value = "Net GST " & sX
                TotV1 = GSTDefaultCollectedV - GSTDefaultPaidV
                If TotV1 < 0 Then TotV1 = 0 - TotV1
                XLWS.Cells(XLRow, DefAmtCol).Value = "$" & TotV1
                TotV2 = GSTActualCollectedV - GSTActualPaidV
                If TotV2 < 0 Then TotV2 = 0 - TotV2
                XLWS.Cells(XLRow, ActAmtCol).Value = "$" & TotV2
                TotV = TotV1 - TotV2
                If TotV < 0 Then TotV = 0 - TotV
                XLWS.Cells(XLRow, VarAmtCol).Value = "$" & TotV
                XLWS.Range(XLWS.Cells(XLRow, DefAmtCol), XLWS.Cells(XLRow, VarAmtCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                XLWS.Range(XLWS.Cells(XLRow, DefAmtCol), XLWS.Cells(XLRow, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                XLRow += 1
                If False And ReportFormat = "GL" Then
                End If
                XLRow += 2
            End If

        End If


        MainWrapup()

    End Sub

    ''' <summary>
    ''' Splits the current transaction (ArySub, with sCrtLD its account's leading digit) into DebitV
    ''' and CreditV. Codes starting 2, 3, 4 or 8 are treated as credit-side and all others as
    ''' debit-side.
    ''' </summary>
    Private Sub SetValues()

        ' General journal rows follow AryIsCredit rather than the sign. A credit on a credit-side
        ' account keeps the amount as the credit. On a debit-side account the credit is the
        ' negated amount and the stored amount is negated too, so 50 becomes CreditV -50 and
        ' AryInvAmt -50. A non-credit row on a credit-side account gives a DebitV of the negated
        ' amount.
        If ArySrc(ArySub) = "GJ" Then
            If AryIsCredit(ArySub) = "Y" Then
                If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                    CreditV = AryInvAmt(ArySub)
                    DebitV = 0
                Else
                    CreditV = 0 - AryInvAmt(ArySub)
                    DebitV = 0
                    AryInvAmt(ArySub) = 0 - AryInvAmt(ArySub)
                End If
            Else
                If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                    DebitV = 0 - AryInvAmt(ArySub)
                    CreditV = 0
                    AryInvAmt(ArySub) = AryInvAmt(ArySub)
                Else
                    DebitV = AryInvAmt(ArySub)
                    CreditV = 0
                End If
            End If
            If AryTaxReportingMthd(ArySub) = "S" Then
                If AryIsCredit(ArySub) <> "Y" Then
                End If
            End If
            If AryTaxReportingMthd(ArySub) = "P" Then
                If AryIsCredit(ArySub) = "Y" Then
                End If
            End If
        End If

        ' For other sources, "CR" and "SJS" amounts are negated first. A positive amount is then a
        ' credit on credit-side accounts and a debit elsewhere; a non-positive amount goes to the
        ' opposite side, made positive. Example: a "CR" amount of 200 on a 4- account becomes -200
        ' and yields DebitV 200.
        If ArySrc(ArySub) <> "GJ" Then

            If ArySrc(ArySub) = "CR" Then AryInvAmt(ArySub) = 0 - AryInvAmt(ArySub)
            If ArySrc(ArySub) = "SJS" Then AryInvAmt(ArySub) = 0 - AryInvAmt(ArySub)

            If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                If AryInvAmt(ArySub) > 0 Then
                    CreditV = AryInvAmt(ArySub)
                    DebitV = 0
                Else
                    DebitV = 0 - AryInvAmt(ArySub)
                    CreditV = 0
                End If
            Else
                If AryInvAmt(ArySub) > 0 Then
                    DebitV = AryInvAmt(ArySub)
                    CreditV = 0
                Else
                    DebitV = 0
                    CreditV = 0 - AryInvAmt(ArySub)
                End If
            End If

            ' GST values are made positive here only for non-GJ rows; GJ rows keep the values the
            ' first pass stored.
            If AryGSTAmt(ArySub) < 0 Then AryGSTAmt(ArySub) = 0 - AryGSTAmt(ArySub)
            If AryGSTDefault(ArySub) < 0 Then AryGSTDefault(ArySub) = 0 - AryGSTDefault(ArySub)

        End If

    End Sub

    ''' <summary>
    ''' Writes the account number and name from the shared AcSub on their own row; the leading
    ''' apostrophe makes Excel keep the code as text.
    ''' </summary>
    Private Sub PrintAccountHeading()

        XLWS.Cells(XLRow, AcNbrCol).Value = "'" & AcCode(AcSub)
        XLWS.Cells(XLRow, AcNameCol).Value = AcName(AcSub)
        XLRow += 1

    End Sub

    ''' <summary>
    ''' Closes one GL account. It underlines Debit through Variance on the row above, writes "Total"
    ''' with sLastAcName (the name from the last row written) and leaves a blank row. It then zeroes
    ''' the account totals and clears sLastAcCode to mark that no account is open.
    ''' </summary>
    Private Sub PrintAccountGLTotals()

        XLWS.Range(XLWS.Cells(XLRow - 1, DebitCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        XLWS.Cells(XLRow, MemoCol).Value = "Total " & sLastAcName
        XLWS.Cells(XLRow, DebitCol).Value = AcDebitAmt
        XLWS.Cells(XLRow, CreditCol).Value = AcCreditAmt
        XLWS.Cells(XLRow, NetCol).Value = AcNetAmt
        XLWS.Cells(XLRow, DefAmtCol).Value = AcDefAmt
        XLWS.Cells(XLRow, ActAmtCol).Value = AcActAmt
        XLWS.Cells(XLRow, VarAmtCol).Value = AcVarAmt
        XLRow += 2

        TotAcDebitAmt = 0
        TotAcCreditAmt = 0
        TotAcNetAmt = 0
        TotAcDefAmt = 0
        TotAcActAmt = 0
        TotAcVarAmt = 0

        sLastAcCode = ""

    End Sub

    ''' <summary>
    ''' Writes a fixed heading for the section of sCrtLD. A leading digit of 7, or any other value,
    ''' gets no text but still takes a row. Clearing sLastAcCode forces the next GL row to open a
    ''' new account heading.
    ''' </summary>
    Private Sub PrintSectionHeading()

        If sCrtLD = "1" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'1-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Assets"

        End If

        If sCrtLD = "2" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'2-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Liabilities"

        End If

        If sCrtLD = "3" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'3-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Equity"


        End If
        If sCrtLD = "4" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'4-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Income"

        End If

        If sCrtLD = "5" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'5-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Cost of Sales"

        End If

        If sCrtLD = "6" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'6-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Expenses"

        End If


        If sCrtLD = "8" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'8-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Other Income"

        End If

        If sCrtLD = "9" Then

            XLWS.Cells(XLRow, AcNbrCol).Value = "'9-0000"
            XLWS.Cells(XLRow, AcNameCol).Value = "Other Expenses"

        End If

        XLRow += 1

        sLastAcCode = ""

    End Sub

    ''' <summary>
    ''' Writes an FS section or grand total, labelled by sLastLD or, when sTotalType is "GR", by a
    ''' net label chosen from ReportAccounts and, for BOTH, from sLastRptType. It shades from column
    ''' B and double-underlines grand totals except in BOTH. It then zeroes the section totals, and
    ''' for GR the P&amp;L totals too. sTotalType is cleared at the end, so callers must set "GR"
    ''' again before each grand total.
    ''' </summary>
    Private Sub PrintSectionFSTotals()

        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, VarAmtCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

        If sLastLD = "1" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Assets"

        If sLastLD = "2" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Liabilities"

        If sLastLD = "3" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Equity"

        If sLastLD = "4" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Income"

        If sLastLD = "5" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Cost of Sales"

        If sLastLD = "6" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Expenses"

        If sLastLD = "8" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Other Income"

        If sLastLD = "9" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Other Expenses"

        If sTotalType = "GR" Then

            If ReportAccounts = "BS" Then
                XLWS.Cells(XLRow, AcNameCol).Value = "Net Assets"
            End If
            If ReportAccounts = "PL" Then
                XLWS.Cells(XLRow, AcNameCol).Value = "Net Profit / Loss"
            End If
            If ReportAccounts = "BOTH" Then
                If sLastRptType = "PL" Then
                    XLWS.Cells(XLRow, AcNameCol).Value = "Net Profit / Loss"
                End If
                If sLastRptType = "BS" Then
                    XLWS.Cells(XLRow, AcNameCol).Value = "Net Assets"
                End If
            End If

        End If

        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, VarAmtCol)).NumberFormat = "$##,###,##0.00"
        XLWS.Cells(XLRow, AmountCol).Value = AcAmt
        XLWS.Cells(XLRow, DefAmtCol).Value = AcDefAmt
        XLWS.Cells(XLRow, ActAmtCol).Value = AcActAmt
        XLWS.Cells(XLRow, VarAmtCol).Value = AcVarAmt

        If sTotalType = "GR" And ReportAccounts <> "BOTH" Then XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble

        XLRow += 2

        TotSecAmt = 0
        TotSecDefAmt = 0
        TotSecActAmt = 0
        TotSecVarAmt = 0

        If sTotalType = "GR" Then
            GrTotPLAmt = 0
            GrTotPLDefAmt = 0
            GrTotPLActAmt = 0
            GrTotPLVarAmt = 0
            GrTotPLDebitAmt = 0
            GrTotPLCreditAmt = 0
            GrTotPLNetAmt = 0
        End If
        sTotalType = ""

    End Sub

    ''' <summary>
    ''' GL counterpart of the FS section total, over the Debit–Variance columns; here every GR total
    ''' gets a double underline, BOTH included.
    ''' </summary>
    Private Sub PrintSectionGLTotals()

        XLWS.Range(XLWS.Cells(XLRow - 1, DebitCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, VarAmtCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)


        If sLastLD = "1" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Assets"

        If sLastLD = "2" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Liabilities"

        If sLastLD = "3" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Equity"

        If sLastLD = "4" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Income"

        If sLastLD = "5" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Cost of Sales"

        If sLastLD = "6" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Expenses"

        If sLastLD = "8" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Other Income"

        If sLastLD = "9" Then XLWS.Cells(XLRow, AcNameCol).Value = "Total Other Expenses"

        If sTotalType = "GR" Then

            If ReportAccounts = "PL" Then
                XLWS.Cells(XLRow, AcNameCol).Value = "Net Profit / Loss"
            End If
            If ReportAccounts = "BS" Then
                XLWS.Cells(XLRow, AcNameCol).Value = "Net Assets"
            End If
            If ReportAccounts = "BOTH" Then
                If sLastRptType = "PL" Then
                    XLWS.Cells(XLRow, AcNameCol).Value = "Net Profit / Loss"
                End If
                If sLastRptType = "BS" Then
                    XLWS.Cells(XLRow, AcNameCol).Value = "Net Assets"
                End If
            End If

        End If

        XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, VarAmtCol)).NumberFormat = "$##,###,##0.00"
        XLWS.Cells(XLRow, DebitCol).Value = AcDebitAmt
        XLWS.Cells(XLRow, CreditCol).Value = AcCreditAmt
        XLWS.Cells(XLRow, NetCol).Value = AcNetAmt
        XLWS.Cells(XLRow, DefAmtCol).Value = AcDefAmt
        XLWS.Cells(XLRow, ActAmtCol).Value = AcActAmt
        XLWS.Cells(XLRow, VarAmtCol).Value = AcVarAmt

        If sTotalType = "GR" Then XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble

        XLRow += 2


        TotSecDebitAmt = 0
        TotSecCreditAmt = 0
        TotSecNetAmt = 0

        TotSecDefAmt = 0
        TotSecActAmt = 0
        TotSecVarAmt = 0

        If sTotalType = "GR" Then
            GrTotPLAmt = 0
            GrTotPLDefAmt = 0
            GrTotPLActAmt = 0
            GrTotPLVarAmt = 0
            GrTotPLDebitAmt = 0
            GrTotPLCreditAmt = 0
            GrTotPLNetAmt = 0
        End If
        sTotalType = ""

    End Sub


    ''' <summary>
    ''' Starts a page or the first heading. The heading text comes from RptType; FS merges B–E and
    ''' anchors page breaks in G, while GL merges C–F and anchors in I. Once something has printed,
    ''' it returns at once unless NeedHdg is set, and adds a page break only when NewPageFlag is
    ''' set. Before anything prints, it only sets the page to one page wide. PrtCancelled is checked
    ''' after ReportHeading.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        If RptType = "BS" Then HdgText = "GST Exceptions - Balance Sheet Movements"
        If RptType = "PL" Then HdgText = "GST Exceptions - Profit & Loss Statement"
        If ReportFormat = "FS" Then
            MergeCols = "BE"
            sX = "G"
        End If
        If ReportFormat = "GL" Then
            MergeCols = "CF"
            sX = "I"
        End If
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = False
                Exit Sub
            End If
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, sX))
                XLWS.PageSetup.Zoom = False
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        ' For file output it sets column widths and writes title rows: an "Associated GST" caption
        ' merged over Default–Variance (and in GL a "GST Rate" caption over the two code columns),
        ' then bold right-aligned titles, a two-decimal format on the amount columns, an underline
        ' and one spare row before data. These rows use the column letters, so the driver must
        ' assign them before the first DoNewPage.
        If PrintToFile Then
            If ReportFormat = "FS" Then
                XLWS.Columns(AcNbrCol & ":" & AcNbrCol).ColumnWidth = 12
                XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 25
                XLWS.Columns(AmountCol & ":" & VarAmtCol).ColumnWidth = 12
                If ReportFormat = "FS" Then
                    MergeCols = DefAmtCol & VarAmtCol
                    MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                    XLWS.Range(XLWS.Cells(XLRow, DefAmtCol), XLWS.Cells(XLRow, DefAmtCol)).Font.Bold = True
                    XLWS.Cells(XLRow, DefAmtCol).Value = "Associated GST"
                    XLRow += 1
                End If
                XLWS.Range(XLWS.Cells(XLRow, AcNbrCol), XLWS.Cells(XLRow, VarAmtCol)).Font.Bold = True
                XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, VarAmtCol)).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, AcNbrCol).Value = "Account No"
                XLWS.Cells(XLRow, AcNameCol).Value = "Account Name"
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                XLWS.Cells(XLRow, DefAmtCol).Value = "Default"
                XLWS.Cells(XLRow, ActAmtCol).Value = "Actual"
                XLWS.Cells(XLRow, VarAmtCol).Value = "Variance"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow, AcNbrCol), XLWS.Cells(XLRow, VarAmtCol)).Font.Bold = False
                XLWS.Columns(AmountCol & ":" & VarAmtCol).NumberFormat = "##,0.00"
                XLWS.Range(XLWS.Cells(XLRow - 1, AcNbrCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                XLRow += 1
            End If
            If ReportFormat = "GL" Then
                XLWS.Columns(AcNbrCol & ":" & AcNbrCol).ColumnWidth = 12
                XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 25
                XLWS.Columns(RefCol & ":" & VarAmtCol).ColumnWidth = 12
                XLWS.Columns(DefCodeCol & ":" & ActCodeCol).ColumnWidth = 7
                XLWS.Columns(DefAmtCol & ":" & VarAmtCol).ColumnWidth = 9
                MergeCols = DefCodeCol & ActCodeCol
                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                XLWS.Range(XLWS.Cells(XLRow, DefCodeCol), XLWS.Cells(XLRow, DefCodeCol)).Font.Bold = True
                XLWS.Cells(XLRow, DefCodeCol).Value = "GST Rate"
                XLWS.Range(XLWS.Cells(XLRow, DefCodeCol), XLWS.Cells(XLRow, ActCodeCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                MergeCols = DefAmtCol & VarAmtCol
                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                XLWS.Range(XLWS.Cells(XLRow, DefAmtCol), XLWS.Cells(XLRow, DefAmtCol)).Font.Bold = True
                XLWS.Cells(XLRow, DefAmtCol).Value = "Associated GST"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow - 1, DefAmtCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, AcNbrCol), XLWS.Cells(XLRow, VarAmtCol)).Font.Bold = True
                XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, VarAmtCol)).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, RefCol).Value = "ID No"
                XLWS.Cells(XLRow, SrcCol).Value = "Src"
                XLWS.Cells(XLRow, DateCol).Value = "Date"
                XLWS.Cells(XLRow, MemoCol).Value = "Memo"
                XLWS.Cells(XLRow, DebitCol).Value = "Debit"
                XLWS.Cells(XLRow, CreditCol).Value = "Credit"
                XLWS.Cells(XLRow, NetCol).Value = "Net Activity"
                XLWS.Cells(XLRow, DefCodeCol).Value = "Default"
                XLWS.Cells(XLRow, ActCodeCol).Value = "Actual"
                XLWS.Cells(XLRow, DefAmtCol).Value = "Default"
                XLWS.Cells(XLRow, ActAmtCol).Value = "Actual"
                XLWS.Cells(XLRow, VarAmtCol).Value = "Variance"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow, AcNbrCol), XLWS.Cells(XLRow, VarAmtCol)).Font.Bold = False
                XLWS.Columns(DebitCol & ":" & VarAmtCol).NumberFormat = "##,0.00"
                XLWS.Range(XLWS.Cells(XLRow - 1, AcNbrCol), XLWS.Cells(XLRow - 1, VarAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, VarAmtCol)).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If
        End If
    End Sub

End Module
