' Formats one total line of the monthly sales report and writes it to an Excel worksheet.
' PrepareAndPrintTotals reads the twelve monthly accumulators ColTotValue and ColTotUnits and
' builds per-month strings plus totals, averages, an active-month count, available stock, cover
' and order figures. Each figure goes through PrepareFigs and is then taken from FmtStr. Label,
' shading and blank-row choices depend on RptNo, SortOption and the exclude and printing flags.
' Cells are written at XLRow, with units on XLRow+1 when both kinds print; XLRow then advances and
' sTotalText, sTotalType and sTotalFlag are cleared, so callers must set them before every call.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Services.Exception
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK
Imports Newtonsoft.Json

Partial Module ReportCSDMN

    ''' <summary>
    ''' When SpacesforZeroValues is set, every zero figure becomes an empty string instead of a
    ''' formatted number, so the sheet shows blanks rather than zeros.
    ''' </summary>
    Private Sub PrepareAndPrintTotals()
        FmtLen = 0
        TotUnitsV = 0
        TotValueV = 0
        ActiveMonths = 0
        ' iMth starts one below the start month because the loop increments before use; for month
        ' digits 07 it runs 7..12 then 1..6, and for 01 it becomes 12 and wraps to 1 on the first
        ' pass.
        iMth = Val(Mid(sFromYMD, 5, 2)) - 1
        If iMth = 0 Then iMth = 12
        ' XMth is the output column slot 1..12, so ColumnValue and ColumnUnits always start at the
        ' report's first month whatever its calendar month.
        XMth = 1
        Do
            iMth = iMth + 1
            If iMth = 13 Then iMth = 1
            If ValueOnly Or PrintBoth Then
                If (ColTotValue(iMth) <> 0) Or Not SpacesforZeroValues Then
                    FmtStr = ColTotValue(iMth)
                    FmtDecimals = -1
                    ' Value figures pass FmtDlsn -1 and width NbrWdth, while unit figures below
                    ' pass 0 and width 6, so the two kinds are formatted differently.
                    FmtLen = NbrWdth : FmtDlsn = -1 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                Else
                    FmtStr = ""
                End If
                ColumnValue(XMth) = FmtStr
            End If
            If UnitsOnly Or PrintBoth Then
                If (ColTotUnits(iMth) <> 0) Or Not SpacesforZeroValues Then
                    FmtStr = ColTotUnits(iMth)
                    FmtDecimals = -1
                    FmtLen = 6 : FmtDlsn = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                Else
                    FmtStr = ""
                End If
                ColumnUnits(XMth) = FmtStr
            End If
            TotUnitsV = TotUnitsV + ColTotUnits(iMth)
            TotValueV = TotValueV + ColTotValue(iMth)
            ' A month counts as active only if a nonzero figure exists in a kind actually being
            ' printed, so units-only reports ignore months that have value alone.
            If ((UnitsOnly Or PrintBoth) And (ColTotUnits(iMth) <> 0)) Or ((ValueOnly Or PrintBoth) And (ColTotValue(iMth) <> 0)) Then ActiveMonths += 1
            XMth += 1
        Loop Until XMth > 12
        ' For summarised group totals the per-line count is replaced by the MonthActive flags,
        ' counting each flagged month once.
        If sTotalFlag = "GRP" And SummariseGroups Then
            ActiveMonths = 0
            For I = 1 To 12
                If MonthActive(I) Then ActiveMonths += 1
            Next I
        End If
        FmtStr = ActiveMonths
        FmtDecimals = -1 : FmtLen = 0
        If (ActiveMonths <> 0) Or Not SpacesforZeroValues Then FmtDlsn = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound) Else FmtStr = ""
        sCrtActive = FmtStr
        FmtStr = TotValueV
        FmtDecimals = -1 : FmtLen = 0
        If (TotValueV <> 0) Or Not SpacesforZeroValues Then FmtDlsn = -1 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound) Else FmtStr = ""
        sCrtTotalValue = FmtStr
        ' Average is the total over NbrMthsYtd, guarded against a zero divisor; 1200 over 12
        ' months gives 100.
        If TotValueV <> 0 And NbrMthsYtd > 0 Then TotV = TotValueV / NbrMthsYtd Else TotV = 0
        FmtStr = Str(TotV)
        FmtDecimals = -1 : FmtLen = 0 : FmtDlsn = -1 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtAverageValue = FmtStr
        If TotV = 0 And SpacesforZeroValues Then sCrtAverageValue = ""
        FmtStr = TotUnitsV
        FmtDecimals = -1 : FmtLen = 0
        If (TotUnitsV <> 0) Or Not SpacesforZeroValues Then FmtDlsn = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound) Else FmtStr = ""
        sCrtTotalUnits = FmtStr
        If TotUnitsV <> 0 And NbrMthsYtd > 0 Then TotV = TotUnitsV / NbrMthsYtd Else TotV = 0
        FmtStr = Str(TotV)
        FmtDecimals = -1 : FmtLen = 0 : FmtDlsn = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtAverageUnits = FmtStr
        If TotV = 0 And SpacesforZeroValues Then sCrtAverageUnits = ""
        ' Average per sale is only built for CSDMI value output with customers excluded, dividing
        ' the item's total by its sale count; 500 over 4 sales gives 125.
        If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then
            ItemTotV = ItemTotTotal(LastItemSub) : NbrSales = ItemTotSaleNbr(LastItemSub)
            If ItemTotV <> 0 And NbrSales > 0 Then TotV = ItemTotV / NbrSales Else TotV = 0
            FmtStr = Str(TotV)
            FmtDecimals = -1 : FmtLen = 0 : FmtDlsn = -1 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtSaleAverage = FmtStr
            If TotV = 0 And SpacesforZeroValues Then sCrtSaleAverage = ""
        End If
        ' Group totals under sort option 6 take stock on hand from GroupSOH; every other case uses
        ' the last item's available figure.
        If SortOption = 6 And sTotalFlag = "GRP" Then
            TotAvailableV = GroupSOH
        Else
            TotAvailableV = AryItemAvailable(LastSub)
        End If
        FmtStr = Str(TotAvailableV)
        FmtDecimals = -1 : FmtLen = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtAvailable = FmtStr
        If TotAvailableV = 0 And SpacesforZeroValues Then sCrtAvailable = ""
        ' Cover is available stock divided by average monthly units; 30 available against 120
        ' units over 12 months gives 30 / 10 = 3, then goes to Roundup.
        If TotAvailableV <> 0 And TotUnitsV <> 0 Then TotV = TotAvailableV / (TotUnitsV / NbrMthsYtd) : Roundup(TotV, 0) Else TotV = 0
        FmtStr = Str(TotV)
        ' Cover is the only figure here formatted with FmtDecimals 1 rather than -1.
        FmtDecimals = 1 : FmtLen = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtCover = FmtStr
        If TotV = 0 And SpacesforZeroValues Then sCrtCover = ""
        FmtStr = ItemTotalOrderUnits
        FmtDecimals = -1 : FmtLen = 0 : FmtDlsn = 0 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtTotalOrderUnits = FmtStr
        If ItemTotalOrderUnits = 0 And SpacesforZeroValues Then sCrtTotalOrderUnits = ""
        FmtStr = ItemTotalOrderValue
        FmtDecimals = -1 : FmtLen = 0 : FmtDlsn = -1 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtTotalOrderValue = FmtStr
        If ItemTotalOrderValue = 0 And SpacesforZeroValues Then sCrtTotalOrderValue = ""
        If NeedUnderLine Then DrawExcelLine()
        ' For customer, category or item totals, the SortOption branches decide whether column A
        ' gets the "Totals" label (Okay), no text at all (PrintNoText) or an indent of 3.
        If PrintingCustTotals Or PrintingCatgyTotals Or PrintingItemTotals Then
            Okay = True
            If ExcludeCustomers = 0 And ExcludeItems = 0 Then Okay = True
            If SortOption = 1 Then
                If ExcludeItems Then Okay = False
                If PrintingCustTotals Then PrintNoText = -1 : Okay = False
            End If
            If SortOption = 2 Then
                If ExcludeItems Then
                    If PrintingCustTotals Then PrintNoText = -1
                    Okay = False
                Else
                    If PrintingCustTotals Or PrintingCatgyTotals Then PrintNoText = -1 : Okay = False
                End If
            End If
            If SortOption = 3 Then
                If PrintingCatgyTotals Then InDent = 3 : Okay = False
                If ExcludeItems Then PrintNoText = -1 : Okay = False
            End If
            If SortOption = 4 Then
                PrintNoText = -1 : Okay = False
                If PrintingItemTotals Then PrintNoText = -1 : Okay = False
            End If
            If SortOption = 5 Then
                If PrintingCatgyTotals Then InDent = 3 : Okay = False
                If PrintingItemTotals Then PrintNoText = -1 : Okay = False
            End If
            If SortOption = 6 Then
                If PrintingCatgyTotals Then InDent = 3 : Okay = False
                If ExcludeCustomers Then PrintNoText = -1 : Okay = False
                If PrintingItemTotals Then PrintNoText = -1 : Okay = False
            End If
            ' PrintTotalText forces the label below even when sTotalFlag is neither GT nor GRP.
            If Okay Then sTotalText = "Totals" : PrintTotalText = -1 : InDent = 3
        End If
        If RptNo = "CSDMC" Then
            If PrintNoText = 0 Then XLWS.Cells(XLRow, "A").Value = Space(InDent) & sTotalText
            XLCol = 1
        End If
        If RptNo = "CSDMI" Then
            ' The leading apostrophe makes Excel keep the item code as text; item lines show code
            ' and name, while grand, group or forced totals show the indented label.
            If PrintNoText = 0 Then If ((sTotalFlag = "GT") Or (sTotalFlag = "GRP")) Or PrintTotalText Then XLWS.Cells(XLRow, "A").Value = Space(InDent) & sTotalText Else XLWS.Cells(XLRow, "A").Value = "'" & sLastItemCode : XLWS.Cells(XLRow, "B").Value = sLastItemName
            If SummariseGroups Then XLCol = 2 Else XLCol = 2
        End If
        If RptNo = "SSPMTH" Then
            If PrintNoText = 0 Then XLWS.Cells(XLRow, "A").Value = Space(InDent) & sTotalText
            XLCol = 1
        End If
        ' Both flags are cleared here so a suppression or forced label affects only this one line.
        PrintTotalText = 0 : PrintNoText = 0

        N = 0
        ' With both kinds printed, detail rows alternate medium and light grey by toggling
        ' UseMediumGrey; Accum lines shade only their own row because they have no units row.
        If DetailReport Then
            If PrintBoth Then
                If UseMediumGrey Then
                    XLWS.Range(XLWS.Cells(XLRow, StartCol + 1), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBMG1, RGBMG2, RGBMG3)
                    If Left(sTotalText, 5) <> "Accum" Then XLWS.Range(XLWS.Cells(XLRow + 1, StartCol + 1), XLWS.Cells(XLRow + 1, sRightCol)).Interior.Color = RGB(RGBMG1, RGBMG2, RGBMG3)
                    UseMediumGrey = 0
                Else
                    XLWS.Range(XLWS.Cells(XLRow, StartCol + 1), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBLG1, RGBLG2, RGBLG3)
                    If Left(sTotalText, 5) <> "Accum" Then XLWS.Range(XLWS.Cells(XLRow + 1, StartCol + 1), XLWS.Cells(XLRow + 1, sRightCol)).Interior.Color = RGB(RGBLG1, RGBLG2, RGBLG3)
                    UseMediumGrey = -1
                End If
            End If
            StartCol = XLCol
            If ValueOnly Or PrintBoth Then
                StartRow = XLRow
                ' XLCol advances once per month even though cells are addressed through MthCol,
                ' leaving XLCol at StartCol+12 when PrintToFile is set; the summary columns below
                ' are placed relative to it.
                For I = 1 To 12
                    If PrintToFile Then
                        XLCol += 1
                        XLWS.Cells(XLRow, MthCol(I)).Value = ColumnValue(I)
                    End If
                Next I
                ' Accum and Month lines have no second units row, so units are written only for
                ' other total types.
                If PrintBoth And (Left(sTotalText, 5) <> "Accum") And (Left(sTotalText, 5) <> "Month") Then
                    XLCol = StartCol
                    For I = 1 To 12
                        If PrintToFile Then
                            XLCol += 1
                            XLWS.Cells(XLRow + 1, MthCol(I)).Value = ColumnUnits(I)
                        End If
                    Next I
                End If

            End If
            If UnitsOnly Then
                XLCol = StartCol
                For I = 1 To 12
                    If PrintToFile Then
                        XLCol += 1
                        XLWS.Cells(XLRow, MthCol(I)).Value = ColumnUnits(I)
                    End If
                Next I
            End If
        End If
        ' A blank row follows most totals, but accumulated totals and the listed report/sort
        ' combinations suppress it so consecutive totals stay together.
        NeedBlank = 0
        If Not SummariseGroups Or PrintingCustTotals Or PrintingItemTotals Then NeedBlank = -1
        If PrintingAccumTotals Then NeedBlank = 0
        If RptNo = "CSDMC" Or RptNo = "SSPMTH" And PrintingSalespersonTotals = 0 Then
            If SortOption = 1 And ExcludeItems Then NeedBlank = 0
            If SortOption = 2 And PrintingCatgyTotals Then NeedBlank = 0
            If SortOption = 3 And ExcludeItems And PrintingCustTotals Then NeedBlank = 0
        End If
        If RptNo = "CSDMI" Then
            If SortOption = 4 And ExcludeCustomers Then NeedBlank = 0
            If SortOption = 5 And PrintingCatgyTotals Then NeedBlank = 0
            If SortOption = 6 And ExcludeCustomers And PrintingItemTotals Then NeedBlank = 0
        End If
        ' Accum lines stop after the monthly columns; the active count, totals, averages and later
        ' columns are written only for other lines.
        If Left(sTotalText, 5) <> "Accum" Then
            If SummaryReport Then
                XLCol += 1
                ' The grand total line leaves the active-months column empty.
                If sTotalFlag <> "GT" Then XLWS.Cells(XLRow, XLCol).Value = sCrtActive
            End If

            If ValueOnly Or PrintBoth Then
                XLWS.Cells(XLRow, TotalCol).Value = sCrtTotalValue
                ' Average sits two columns past XLCol, so any change to how XLCol advances shifts
                ' it.
                XLWS.Cells(XLRow, XLCol + 2).Value = sCrtAverageValue
                If PrintBoth Then
                    If Left(sTotalText, 7) <> "Monthly" Then
                        XLWS.Cells(XLRow + 1, TotalCol).Value = sCrtTotalUnits
                        XLWS.Cells(XLRow + 1, XLCol + 2).Value = sCrtAverageUnits
                    End If
                End If
            End If

            If UnitsOnly Then
                XLWS.Cells(XLRow, TotalCol).Value = sCrtTotalUnits
                XLWS.Cells(XLRow, XLCol + 2).Value = sCrtAverageUnits
            End If
            ' The sale average is written before XLCol moves on, so available and cover land one
            ' column further right when it is present.
            If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers And sTotalFlag <> "GT" Then ' print sale average in last column
                XLWS.Cells(XLRow, SaleAvCol).Value = sCrtSaleAverage
                XLCol += 1
            End If

            ' Print available and cover
            If RptNo = "CSDMI" And (UnitsOnly Or PrintBoth) And (sTotalText <> "Monthly Totals") Then
                ' print next two columns, available, cover
                N = 0
                ' With both kinds printed, available and cover go on the units row, since they are
                ' unit-based figures.
                If PrintBoth Then N = 1
                XLWS.Cells(XLRow + N, XLCol + 3).Value = sCrtAvailable
                XLWS.Cells(XLRow + N, XLCol + 4).Value = sCrtCover
            End If

            If RptNo = "CSDMI" And IncludeSaleOrders Then        ' Print the Order Total;
                If ValueOnly Or PrintBoth Then
                    XLWS.Cells(XLRow, OrderCol).Value = sCrtTotalOrderValue
                    ' On an item line whose TotalSalesV is zero, the order cell is filled with the
                    ' RGBC colour.
                    If sTotalFlag = "ITEM" And TotalSalesV = 0 Then XLWS.Range(XLWS.Cells(XLRow, OrderCol), XLWS.Cells(XLRow, OrderCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                End If
                ' The colon runs the colour test only when PrintBoth is true, because single-line
                ' If applies to every statement after Then.
                If PrintBoth Then XLWS.Cells(XLRow + 1, OrderCol).Value = sCrtTotalOrderUnits : If sTotalFlag = "ITEM" And TotalSalesV = 0 Then XLWS.Range(XLWS.Cells(XLRow + 1, OrderCol), XLWS.Cells(XLRow + 1, OrderCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                If UnitsOnly Then XLWS.Cells(XLRow, OrderCol).Value = sCrtTotalOrderUnits : If sTotalFlag = "ITEM" And TotalSalesV = 0 Then XLWS.Range(XLWS.Cells(XLRow, OrderCol), XLWS.Cells(XLRow, OrderCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If

        End If

        XLRow += 1
        ' Month lines never get the trailing blank row; other lines get it only when NeedBlank
        ' survived the checks above.
        If Left(sTotalText, 5) <> "Month" Then If NeedBlank Then XLRow += 1 : NeedBlank = 0
        sTotalText = ""
        sTotalType = ""
        sTotalFlag = ""
        ' SomethingPrinted records that at least one line has been written.
        SomethingPrinted = -1

    End Sub


End Module
