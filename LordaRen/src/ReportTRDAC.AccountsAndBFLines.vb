' Builds a trading-account report in an Excel worksheet and loads the account list it rests on.
' ReadTRDAccountsByID pages through the AccountRight general-ledger accounts in DisplayID order.
' For each account at level above 0 whose first code character compares at or above "4", it sets
' the module's current-account variables and calls TRDAC_LoadAccounts to append them to parallel
' arrays, then places every loaded account with TRDAC_FindArrayPosition. The other routines share
' module state (XLWS, XLRow, MthCol and the formatting globals) to write brought-forward lines,
' percentages, header checks and ruled total rows.
Imports Excel = Microsoft.Office.Interop.Excel

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Helpers
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportTRDAC

    ''' <summary>
    ''' Written into column A by PrintHornbyBFLine, next to the indented account name in AcNameCol.
    ''' </summary>
    Dim Hnby_CrtAcName As String

    Private Sub PrintHornbyBFLine()

        XLWS.Cells(XLRow, AcNameCol).Value = Space(Gap) & sCrtAcName
        XLWS.Cells(XLRow, "A").Value = Hnby_CrtAcName
        ' MthNbr starts one month early and wraps from 13 to 1, so report column iNbr shows the
        ' matching calendar month; with FirstMonthForReporting 7, column 1 is month 7 and column 7
        ' is month 1.
        MthNbr = FirstMonthForReporting - 1
        iNbr = 1
        Do Until iNbr > 12
            If sColType = "A" Or sColType = "B" Then
                ' For actual or budget column types, output stops after NbrActuals columns unless
                ' Print12Cols is nonzero.
                If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
            End If
            MthNbr += 1
            If MthNbr = 13 Then MthNbr = 1
            ' GetColType decides per column whether it takes actual ("A") or budget ("B") figures;
            ' for any other result V keeps its previous value.
            GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)
            If sThisCol = "A" Then V = HnbyAct12Mths(HnbyGroup, MthNbr, HnbySub)
            If sThisCol = "B" Then V = HnbyBgt12Mths(HnbyGroup, MthNbr, HnbySub)
            FmtStr = Str$(V)

            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            ' Zero blanking is applied after formatting, so it replaces the formatted text.
            If V = 0 And SpacesforZeroValues Then FmtStr = ""
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr

            iNbr += 1
        Loop
        ' The total column 13 prints TotV as supplied, without summing the months here and without
        ' zero blanking.
        FmtStr = Str$(TotV)
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr

        XLRow += 1
        V = HnbyAct12Mths(1, 10, 3)
    End Sub

    Private Sub ReadTRDAccountsByID(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)

        TotAcSub = 0
        MaxAcSub = 0

        Dim ctx As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account)
        Dim svc As New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService(APIConfig, Nothing, APITokens)
        Dim AcctRecords As Collection = New Collection
        Dim acct As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account
        Dim item As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account
        Dim collectionOfItems As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account()
        Dim ItemCount As Integer

        Try
            ' Ordering by DisplayID makes the account arrays come out in account-code order.
            sX = "?$orderby=DisplayID"
            ctx = svc.GetRange(APIDataFile, sX, APICredentials)

            ' Iterate over the items in the first page
            collectionOfItems = ctx.Items()
            For ItemCount = 0 To collectionOfItems.Length - 1
                item = collectionOfItems(ItemCount)
                AcctRecords.Add(item)
            Next
            ' Loop until all pages iterated
            While ctx.NextPageLink IsNot Nothing
                ' Get the next page of items using the query from the next page link
                ctx = svc.GetRange(APIDataFile, ctx.NextPageLink.Query, APICredentials)

                ' Iterate over the items in this page
                collectionOfItems = ctx.Items()
                For ItemCount = 0 To collectionOfItems.Length - 1
                    item = collectionOfItems(ItemCount)
                    AcctRecords.Add(item)
                Next
            End While

        Catch ex As Exception
            ' A failure on any page abandons the read before anything is loaded, so TotAcSub
            ' returns 0 and Okay is False for the caller to check.
            sX = "No Accounts found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each acct In AcctRecords

            XAcLevel = acct.Level
            sCrtAcCode = acct.DisplayID
            sCrtAcUID = acct.UID.ToString
            sCrtLD = Left(sCrtAcCode, 1)
            ' This is a string comparison on the first character, so income, cost, expense and
            ' other-income and other-expense codes pass, and level-0 accounts are skipped.
            If sCrtLD >= "4" And XAcLevel > 0 Then
                sCrtAcName = acct.Name
                If acct.IsHeader Then sCrtAcType = "H" Else sCrtAcType = "D"
                CrtAcLevel = acct.Level
                Ac.ParentID = 0
                ' If reading the parent's DisplayID throws, for example when ParentAccount is
                ' Nothing, the parent code is stored as blank.
                Try
                    Ac.ParentCode = acct.ParentAccount.DisplayID
                Catch
                    Ac.ParentCode = ""
                End Try
                TRDAC_LoadAccounts(TotAcSub, MaxAcSub)
            End If
        Next

        ' Array positions are worked out only after every account is loaded, so each lookup sees
        ' the full list.
        For AcSub = 1 To TotAcSub
            TRDAC_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)
        Next

        BSAcsLoaded = False

    End Sub

    ''' <summary>
    ''' Takes the account to store from the module's current-account variables, which the caller
    ''' must set first.
    ''' </summary>
    Private Sub TRDAC_LoadAccounts(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)

        TotAcSub += 1
        ' Arrays grow in blocks of 100: the first call raises MaxAcSub from 0 to 100, and the
        ' 101st raises it to 200; the report arrays grow to the same size through
        ' IncreaseMainArrays.
        If TotAcSub > MaxAcSub Then
            MaxAcSub += 100
            ReDim Preserve AcUID(MaxAcSub)
            ReDim Preserve AcCode(MaxAcSub)
            ReDim Preserve AcName(MaxAcSub)
            ReDim Preserve AcType(MaxAcSub)
            ReDim Preserve AcLevel(MaxAcSub)
            ReDim Preserve AcClassType(MaxAcSub)
            ReDim Preserve AcParentCode(MaxAcSub)
            MaxRptSub = MaxAcSub
            Call IncreaseMainArrays(MaxRptSub)
        End If
        AcUID(TotAcSub) = sCrtAcUID
        AcCode(TotAcSub) = sCrtAcCode
        AcName(TotAcSub) = sCrtAcName
        AcType(TotAcSub) = sCrtAcType
        AcLevel(TotAcSub) = CrtAcLevel
        AcParentCode(TotAcSub) = Ac.ParentCode

        ' The five section headers fill fixed heading slots 1 to 5 with their names and section
        ' digits.
        If AcCode(TotAcSub) = "4-0000" Then
            sHeadingName(1) = AcName(TotAcSub)
            sHeadingType(1) = "4"
        End If
        If AcCode(TotAcSub) = "5-0000" Then
            sHeadingName(2) = AcName(TotAcSub)
            sHeadingType(2) = "5"
        End If
        If AcCode(TotAcSub) = "6-0000" Then
            sHeadingName(3) = AcName(TotAcSub)
            sHeadingType(3) = "6"
        End If
        If AcCode(TotAcSub) = "8-0000" Then
            sHeadingName(4) = AcName(TotAcSub)
            sHeadingType(4) = "8"
        End If
        If AcCode(TotAcSub) = "9-0000" Then
            sHeadingName(5) = AcName(TotAcSub)
            sHeadingType(5) = "9"
        End If

        ' When sExchAcCode holds a code, it is added to AryExchAcCode, which grows in blocks of
        ' 20.
        If sExchAcCode = "" Then Exit Sub

        TotExchSub += 1
        If TotExchSub > MaxExchSub Then
            MaxExchSub += 20
            ReDim Preserve AryExchAcCode(MaxExchSub)
        End If
        AryExchAcCode(TotExchSub) = sExchAcCode

    End Sub

    ''' <summary>
    ''' Records that a detail line was printed, so that totals are pending and the section types
    ''' seen are flagged.
    ''' </summary>
    Private Sub AddLines()

        SomethingPrinted = True

        TotLines = TotLines + 1
        TotalsWaiting = True
        sLastTypePrinted = sCrtAcLD

        ' A trading account ("1") means a trading-profit total has not yet been printed for these
        ' values.
        If sCrtTrdAc = "1" Then
            GotTradingValues = True
            TradingProfitPrinted = False
        End If
        If sCrtTrdAc = "9" And sCrtAcLD = "4" Then Got9Type4 = True
        If sCrtTrdAc = "9" And sCrtAcLD = "5" Then Got9Type5 = True
        If sCrtTrdAc = "9" And sCrtAcLD = "6" Then Got9Type6 = True
        If sCrtTrdAc = "9" And sCrtAcLD = "8" Then Got9Type8 = True
        If sCrtTrdAc = "9" And sCrtAcLD = "9" Then Got9Type9 = True

    End Sub

    Private Sub CalculatePercent(ByRef XOver, ByRef XUnder, ByRef XPC, ByRef NegativePC, ByRef XLen)

        ' Example: XOver 30 and XUnder 120 give 25; with NegativePC set it becomes -25.
        XPC = System.Math.Abs(XOver / XUnder * 100)
        If NegativePC Then
            XPC = 0 - XPC
        End If

        ' PercentAbove100 shows the distance from 100 instead: 150 becomes 50, and 25 becomes -75.
        If PercentAbove100 Then
            If XPC > 100 Then
                XPC = XPC - 100
            Else
                XPC = -(100 - XPC)
            End If
        End If

        ' A negative result makes the formatter show the figure in brackets.
        If XPC < 0 Then FmtBrktFound = True
        FmtStr = XPC
        PreparePercent(FmtStr)
        ' NegativePC is cleared so that the caller's sign flag applies to one call only.
        NegativePC = 0

    End Sub

    Private Sub CheckHeader(ByRef AcSub As Short, ByRef sCrtAcCode As String, ByRef AcCode() As String, ByRef TotAcSub As Short, ByRef GroupSub As Short, ByRef AbortFlag As Short)

        'looks for sCrtAcCode in AcCode table and sets AcSub array posn number
        'but if not found then AcSub is left at 0

        AcSub = 0
        AbortFlag = 0

        ' sX holds the section name only for the message; a code starting with any other digit
        ' leaves sX with its earlier value.
        If Left$(sCrtAcCode, 1) = "4" Then sX = "Income"
        If Left$(sCrtAcCode, 1) = "5" Then sX = "COS"
        If Left$(sCrtAcCode, 1) = "6" Then sX = "Expense"
        If Left$(sCrtAcCode, 1) = "8" Then sX = "Other Income"
        If Left$(sCrtAcCode, 1) = "9" Then sX = "Other Expense"

        ' Linear search; the first matching code wins, so a duplicate code later in the array is
        ' never found.
        For I = 1 To TotAcSub
            If AcCode(I) = sCrtAcCode Then
                AcSub = I
                Exit For
            End If
        Next I

        ' A missing account is reported and aborts only when TrdAcNoCheck is off; otherwise AcSub
        ' stays 0 with no abort.
        If AcSub = 0 Then
            If Preferences.TrdAcNoCheck = False Then
                iMsgR = MsgBox("Account " & sCrtAcCode & " in Group " & GroupSub & " does not exist")
                AbortFlag = -1
            End If
        Else
            ' A group's first account must be a header, so a found detail account aborts.
            If AcType(AcSub) <> "H" Then
                iMsgR = MsgBox("First " & sX & " account " & sCrtAcCode & " in Group " & GroupSub & " is not a Header")
                AbortFlag = -1
            End If
        End If

    End Sub

    Private Sub CheckUpperCase(ByRef sX As String, ByRef UpperCaseFlag As Short, ByRef sSumName As String)

        If sX <> "" Then
            ' A last character below "a" (capitals, digits, spaces) uppercases the whole name
            ' built so far and keeps UpperCaseFlag at -1 for later parts; "Gross" followed by
            ' "PROFIT" gives "GROSSPROFIT".
            If Asc(Right(sX, 1)) < Asc("a") Or UpperCaseFlag Then
                sSumName = UCase(sSumName)
                UpperCaseFlag = -1
            End If
        Else
            ' An empty part adds nothing, but an existing uppercase flag still applies.
            If UpperCaseFlag Then sSumName = UCase(sSumName)
        End If
        sSumName = sSumName & sX

    End Sub

    Private Sub DrawBFLine(ByRef SubTotLevel)

        Dim B1SS As Short
        Dim B2SS As Short
        Dim LineTh As Short
        Dim LineGap As Short

        If BodyFont = 8 Then
            B1SS = ColTab(1) * 82 - 400
            B2SS = (ColTab(13) * 82 - 100)
        ElseIf BodyFont = 9 Then
            B1SS = ColTab(1) * 82 - 150
            B2SS = (ColTab(13) * 82) + 1100
        ElseIf BodyFont = 10 Then
            B1SS = ColTab(1) * 82 + 200
            B2SS = (ColTab(13) * 82) + 2000
        ElseIf BodyFont = 11 Then
            B1SS = ColTab(1) * 82 + 400
            B2SS = (ColTab(13) * 82) + 2600
        End If

        ' A level-2 subtotal sets Underline 1 and records level 2; the next call at another level
        ' then uses the heavier thickness of 250 instead of 50.
        If SubTotLevel = 2 Then
            LineTh = 10
            LineGap = 180
            Underline = 1
            LastLevel = 2
        Else
            If LastLevel = 2 Then
                LineTh = 250
                LineGap = 100
            Else
                LineTh = 50
                LineGap = 100
            End If
            Underline = 2
            LastLevel = 1
        End If

        ' N becomes 2 for the underline of net, net-sales and grand totals.
        N = 1
        If sLineType = "Under" Then
            If sTotalType = "NP" Or sTotalType = "NS" Or sTotalType = "GT" Then
                N = 2
            End If
        End If

        ' Trading and gross-profit rows get a light grey fill, while the main total rows get the
        ' report colour and bold text from column A.
        If sLineType <> "Under" And (sTotalType = "TRD" Or sTotalType = "GP") Then
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, MthCol(13))).Interior.Color = RGB(RGBVLG1, RGBVLG1, RGBVLG1)
        End If
        If sLineType <> "Under" And (sTotalType = "TINC" Or sTotalType = "TCOS" Or sTotalType = "TEXP" Or sTotalType = "NP" Or sTotalType = "NS" Or sTotalType = "GT" Or sTotalType = "TGP" Or sTotalType = "TOINC" Or sTotalType = "TOEXP") Then
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, MthCol(13))).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MthCol(13))).Font.Bold = True
        End If
        ' The rule is drawn under the previous row, from column B through the total column; only
        ' the grand-total underline is double.
        XLWS.Range(XLWS.Cells(XLRow - 1, "B"), XLWS.Cells(XLRow - 1, MthCol(13))).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        If sLineType = "Under" And sTotalType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, "B"), XLWS.Cells(XLRow - 1, MthCol(13))).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, "B"), XLWS.Cells(XLRow - 1, MthCol(13))).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If

        ' Clearing sLineType means an "Under" setting applies to this one call only.
        sLineType = ""

    End Sub

End Module
