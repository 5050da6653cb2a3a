' Builds parts of a spreadsheet report through module-level state: a label for the percentage
' rows, four rows of monthly occupancy figures with a total column, and the loading of posted
' account amounts into monthly arrays. Each month row fills its columns in a wrap-around loop that
' starts at FirstMonthForReporting, using actual figures for months already reported and budget
' figures after that. LoadAcValues looks up the current account, records heading accounts, posts
' the amount into RptAct12Mths for BFTRD, then sets sXCode and calls CheckGroup, whose flags and
' range bounds it reads afterwards. XLRow is shared and advanced by each writer, so the order of
' calls decides the row layout.
Option Strict Off
Option Explicit On

Partial Module ReportTRDAC

    '/// Contains Trading Account Calculations
    '/// Contains REport BFTRD - Budget Summary by Faculty
	
    Private Sub PrintGPHeading()

        ' The type code is compared as text, so "7" > "6" picks Surplus over GP or NP, and
        ' GotOther forces Surplus whatever the type.
        If sLastTypePrinted = "5" Then
            sSumName = "GP"
        Else
            sSumName = "NP"
        End If

        If sLastTypePrinted > "6" Or GotOther Then
            sSumName = "Surplus"
        End If

        sSumName = sSumName + " Percentages"
        XLWS.Cells(XLRow, AcNameCol).Value = sSumName

    End Sub

	''' <summary>
	''' Writes four labelled rows (rooms available, rooms sold, average rate, occupancy) into month
	''' columns MthCol(1..12), with a row result in MthCol(13), then leaves a blank row and draws a
	''' line at SubTotLevel.
	''' </summary>
	Private Sub PrintBFStatistics(ByRef BgtFigsRequired As Short, ByRef BudgetAnnual As Short, ByRef SubTotLevel As Short, ByRef TotLines As Short)
		
		Dim TotRmsAvail, RmsSold, TotActRmsSold As Integer
		Dim TotActRev As Decimal
        Dim XAvRate As Decimal
        Dim TempSBN, TempRA As Decimal

        FmtStr = "Occupancy Details"
        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = FmtStr
        XLWS.Cells(XLRow + 1, "A").Font.Bold = False

        XLRow = XLRow + 1
        FmtStr = "Rooms Available"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        ' Starting one month early lets the increment at the top of the loop land on the first
        ' month; with FirstMonthForReporting = 7 the columns run 7..12 then 1..6.
        MthNbr = FirstMonthForReporting - 1
        iNbr = 1
        Do
            ' With Print12Cols = 0 only NbrActuals columns are written; otherwise all 12.
            If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
            MthNbr = MthNbr + 1
            If MthNbr = 13 Then MthNbr = 1
            TempV = OccupancyRmsAvail(MthNbr, OccupancySub) 'RmsAvail
            TotRmsAvail = TotRmsAvail + TempV
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
            iNbr = iNbr + 1
        Loop Until iNbr > 12
        'We now have the row total
        FmtStr = TotRmsAvail
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr

        XLRow = XLRow + 1
        FmtStr = "Rooms Sold"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        MthNbr = FirstMonthForReporting - 1
        iNbr = 1
        Do
            If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
            MthNbr = MthNbr + 1
            If MthNbr = 13 Then MthNbr = 1
            ' The first NbrMthsPd columns show actuals unless the column type is "B"; e.g.
            ' NbrMthsPd = 3 gives actuals in columns 1-3 and budget in 4-12.
            If iNbr <= NbrMthsPd And sColType <> "B" Then
                RmsSold = OccupancyActRmsSold(MthNbr, OccupancySub) 'RmsSold
            Else
                RmsSold = OccupancyBgtRmsSold(MthNbr, OccupancySub) 'RmsSold
            End If
            ' The total mixes actual and budget months exactly as they are displayed.
            TotActRmsSold = TotActRmsSold + RmsSold
            FmtStr = RmsSold
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
            iNbr = iNbr + 1
        Loop Until iNbr > 12
        'We now have the row total
        FmtStr = TotActRmsSold
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr

        XLRow = XLRow + 1

        'For each month, divide MthRev by RmsSold.  Accumulate TotRev and TotRmsSold with same figures
        FmtStr = "Av Daily Room Rate"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        MthNbr = FirstMonthForReporting - 1
        iNbr = 1
        Do
            If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
            MthNbr = MthNbr + 1
            If MthNbr = 13 Then MthNbr = 1
            FmtStr = ""

            ' Reset each month so a month with no rooms sold or no revenue leaves an empty cell
            ' instead of the previous rate.
            XAvRate = 0
            If iNbr <= NbrMthsPd And sColType <> "B" Then
                RmsSold = OccupancyActRmsSold(MthNbr, OccupancySub) 'RmsSold
                TempV = OccupancyActMth(MthNbr)
                ' Both must be non-zero to divide; revenue 12000 over 100 rooms sold gives 120.
                If RmsSold <> 0 And TempV <> 0 Then XAvRate = TempV / RmsSold
            Else
                RmsSold = OccupancyBgtRmsSold(MthNbr, OccupancySub) 'RmsSold
                TempV = OccupancyBgtMth(MthNbr)
                If RmsSold <> 0 And TempV <> 0 Then XAvRate = TempV / RmsSold
            End If
            ' Revenue is totalled even when no rooms were sold, so the total column is a weighted
            ' rate: 10000/100 and 6000/40 give monthly rates 100 and 150 but a total of 16000/140,
            ' about 114.29.
            TotActRev = TotActRev + TempV
            If XAvRate <> 0 Then
                FmtStr = XAvRate
                PrepareFigs(FmtStr, 0, 11, NbrWdth, -1, "", FmtBrktFound)
            End If
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
            iNbr = iNbr + 1
        Loop Until iNbr > 12

        'Divide TotRev by TotRmsSold to give average Room Rate
        If TotActRev <> 0 And TotActRmsSold <> 0 Then
            XAvRate = TotActRev / TotActRmsSold
            FmtStr = XAvRate
            PrepareFigs(FmtStr, 0, 11, NbrWdth, -1, "", FmtBrktFound)

            XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr
        End If

        XLRow = XLRow + 1
        FmtStr = "Occupancy %"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        MthNbr = FirstMonthForReporting - 1
        iNbr = 1
        Do
            If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
            MthNbr = MthNbr + 1
            If MthNbr = 13 Then MthNbr = 1
            FmtStr = ""
            ' Rooms available come from the same array in both branches; only rooms sold switches
            ' between actual and budget.
            If iNbr <= NbrMthsPd And sColType <> "B" Then
                TempSBN = OccupancyActRmsSold(MthNbr, OccupancySub)
                TempRA = OccupancyRmsAvail(MthNbr, OccupancySub)
            Else
                TempSBN = OccupancyBgtRmsSold(MthNbr, OccupancySub)
                TempRA = OccupancyRmsAvail(MthNbr, OccupancySub)
            End If
            ' CalculatePercent is only called when both figures are non-zero, and XLen is set to
            ' 10 before each call.
            If TempSBN <> 0 And TempRA <> 0 Then
                XLen = 10
                CalculatePercent(TempSBN, TempRA, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
            iNbr = iNbr + 1
        Loop Until iNbr > 12
        'Percentage of room utilisation target is pointless as won't get 100% of anywhere.  Target should be the
        'previous year's usage, as pointless saying that this year we'll do 30% better :)
        If TotRmsAvail <> 0 And TotActRmsSold <> 0 Then
            TempSBN = TotActRmsSold
            TempRA = TotRmsAvail
            If TempSBN <> 0 And TempRA <> 0 Then
                XLen = 10
                CalculatePercent(TempSBN, TempRA, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr
        End If
        ' Two steps leave a blank row before the line, and the final step moves past it.
        XLRow = XLRow + 1
        XLRow = XLRow + 1
        DrawBFLine(SubTotLevel)
        XLRow = XLRow + 1
	End Sub
	
    ''' <summary>
    ''' A negative XAmount is treated as a credit and a positive one as a debit; sXDate supplies the
    ''' month.
    ''' </summary>
    Private Sub LoadAcValues(ByRef sXDate As String, ByRef XAmount As Decimal)

        FindAccountFromCode(sCrtAcCode, sCrtAcName)

        ' Nothing is loaded unless AcSub is at least 1 after the lookup.
        If AcSub < 1 Then Exit Sub

        HeadingLine = 0
        ' Heading codes 4-0000, 5-0000, 6-0000, 8-0000 and 9-0000 map to type numbers 1 to 5, flag
        ' HeadingLine and store the account name under that number.
        If sCrtAcCode <> "" Then
            If sCrtAcCode = "4-0000" Then
                HeadingLine = -1
                AccountTypeNbr = 1
                sHeadingName(1) = sCrtAcName
            ElseIf sCrtAcCode = "5-0000" Then
                HeadingLine = -1
                AccountTypeNbr = 2
                sHeadingName(2) = sCrtAcName
            ElseIf sCrtAcCode = "6-0000" Then
                HeadingLine = -1
                AccountTypeNbr = 3
                sHeadingName(3) = sCrtAcName
            ElseIf sCrtAcCode = "8-0000" Then
                HeadingLine = -1
                AccountTypeNbr = 4
                sHeadingName(4) = sCrtAcName
            ElseIf sCrtAcCode = "9-0000" Then
                HeadingLine = -1
                AccountTypeNbr = 5
                sHeadingName(5) = sCrtAcName
            End If
        End If

        GetAccountType(sCrtAcCode, AccountTypeNbr)

        If AccountTypeNbr > 0 Then
            TRDAC_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)
            If AcSub > 0 Then
                'Changes to build up Inc/Exp category arrays...
                If RptNo = "BFTRD" Then 'get Act mths
                    ' Splits the amount into two non-negative parts, of which at most one is
                    ' non-zero.
                    If XAmount < 0 Then
                        CreditV = XAmount * -1
                        DebitV = 0
                    Else
                        DebitV = XAmount
                        CreditV = 0
                    End If
                    ' For day-month-year text the month sits in characters 4-5, otherwise in
                    ' characters 1-2.
                    If WinDateFormat = "DMY" Then
                        M = Val(Mid(sXDate, 4, 2))
                    Else
                        M = Val(Mid(sXDate, 1, 2))
                    End If
                    ' Types 1 and 4 add credits and subtract debits; types 2, 3 and 5 add debits
                    ' and subtract credits, so e.g. a type 2 debit of 500 adds 500 and a type 1
                    ' credit of -500 also adds 500.
                    If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) + CreditV
                    Else
                        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) - CreditV
                    End If
                    If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then
                        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) + DebitV
                    Else
                        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) - DebitV
                    End If
                End If

                ' CheckGroup reads sXCode and AcSub from module state and leaves sXTendedCode and
                ' the group flags for the test below.
                sXCode = sCrtAcCode
                CheckGroup()
                ' Clears the value CheckGroup just set, so only the branch below decides it.
                sLastAcCode = ""

                ' A leading "1" means the code fell inside a group; income, cost or expense groups
                ' then take the end of that group's range, while other income or other expense
                ' leave it empty.
                If Left(sXTendedCode, 1) = "1" Then 'I
                    If IncGroup Then sLastAcCode = sIncLast
                    If CosGroup Then sLastAcCode = sCosLast
                    If ExpGroup Then sLastAcCode = sExpLast
                Else
                    sLastAcCode = sCrtAcCode
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each AccountGroup entry holds up to five 13-character slots at positions 1, 15, 29, 43 and
    ''' 57, each with a first code in characters 1-6 and a last code in 8-13, plus a flag character
    ''' at 70. The slot's leading digit sets its category, and groups are scanned in order until one
    ''' range holds sXCode.
    ''' </summary>
    Private Sub CheckGroup()

        NotFound = 0
        Okay = True
        HighestInGroup = ""

        ' Bounds are cleared for each group, so only the current group's slots are tested, and
        ' after Exit For they remain for the caller.
        For GroupSub = 1 To TRDGroups
            sIncFirst = ""
            sIncLast = ""
            sCosFirst = ""
            sCosLast = ""
            sExpFirst = ""
            sExpLast = ""
            sOIncFirst = ""
            sOIncLast = ""
            sOExpFirst = ""
            sOExpLast = ""
            For N = 1 To 5
                If N = 1 Then sFirstLast = Mid(AccountGroup(GroupSub), 1, 13)
                If N = 2 Then sFirstLast = Mid(AccountGroup(GroupSub), 15, 13)
                If N = 3 Then sFirstLast = Mid(AccountGroup(GroupSub), 29, 13)
                If N = 4 Then sFirstLast = Mid(AccountGroup(GroupSub), 43, 13)
                If N = 5 Then sFirstLast = Mid(AccountGroup(GroupSub), 57, 13)
                If Left(sFirstLast, 1) = "4" Then
                    sIncFirst = Left(sFirstLast, 6)
                    sIncLast = Mid(sFirstLast, 8, 6)
                End If
                If Left(sFirstLast, 1) = "5" Then
                    sCosFirst = Left(sFirstLast, 6)
                    sCosLast = Mid(sFirstLast, 8, 6)
                End If
                If Left(sFirstLast, 1) = "6" Then
                    sExpFirst = Left(sFirstLast, 6)
                    sExpLast = Mid(sFirstLast, 8, 6)
                End If
                If Left(sFirstLast, 1) = "8" Then
                    sOIncFirst = Left(sFirstLast, 6)
                    sOIncLast = Mid(sFirstLast, 8, 6)
                End If
                If Left(sFirstLast, 1) = "9" Then
                    sOExpFirst = Left(sFirstLast, 6)
                    sOExpLast = Mid(sFirstLast, 8, 6)
                End If
            Next N

            IncGroup = 0
            CosGroup = 0
            ExpGroup = 0
            OIncGroup = 0
            OExpGroup = 0
            sTrdFlag = "1"
            sTrdX = " "

            ' Checked before the range tests: a code equal to the income start whose account type
            ' is "H" marks sTrdX and records the group number.
            If sXCode = sIncFirst And DataTransfer.AcType(AcSub) = "H" Then
                sTrdX = "X"
                CurrentGroupNbr = GroupSub
            End If

            sTxt = Mid(AccountGroup(GroupSub), 70, 1)
            ' Comparisons are on text, so "4-0100" lies between "4-0000" and "4-9999"; an empty
            ' slot never matches because no non-empty code is <= "".
            If sXCode >= sIncFirst And sXCode <= sIncLast Then
                IncGroup = -1
                Exit For
            End If
            If sXCode >= sCosFirst And sXCode <= sCosLast Then
                CosGroup = -1
                Exit For
            End If
            If sXCode >= sExpFirst And sXCode <= sExpLast Then
                ExpGroup = -1
                Exit For
            End If
            If sXCode >= sOIncFirst And sXCode <= sOIncLast Then
                OIncGroup = -1
                Exit For
            End If
            If sXCode >= sOExpFirst And sXCode <= sOExpLast Then
                OExpGroup = -1
                Exit For
            End If
        Next GroupSub

        ' With no match the flag becomes "9", the code stands as its own group and NotFound is
        ' set.
        If IncGroup = 0 And CosGroup = 0 And ExpGroup = 0 And OIncGroup = 0 And OExpGroup = 0 Then
            sTrdFlag = "9"
            sGroup = sXCode
            NotFound = -1
            HighestInGroup = ""
        ElseIf IncGroup = -1 Then
            sGroup = sIncFirst
        ElseIf CosGroup = -1 Then
            sGroup = sIncFirst
        ElseIf ExpGroup = -1 Then
            sGroup = sIncFirst
        ElseIf OIncGroup = -1 Then
            sGroup = sIncFirst
        ElseIf OExpGroup = -1 Then
            sGroup = sIncFirst
        End If

        ' The income heading code always gets flag "9", even inside a group.
        If sXCode = "4-0000" Then
            sTrdFlag = "9"
        End If

        ' E.g. flag "1", group "4-0000" and code "4-0100" give "14-00004-0100".
        sXTendedCode = sTrdFlag + sGroup + sXCode

        ' Takes the flag character of the matched group; codes with flag "9" keep HighestInGroup
        ' empty.
        If sTrdFlag = "1" Then HighestInGroup = sTxt

        ' When TradingAcsOnly is set, a code outside every group is rejected through Okay.
        If TradingAcsOnly And NotFound Then Okay = False
        sLastAcCode = sXCode
    End Sub

End Module
