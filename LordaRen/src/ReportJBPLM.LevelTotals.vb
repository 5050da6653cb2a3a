' Writes one level-subtotal row of a profit-and-loss report to the Excel sheet XLWS at XLRow, then
' clears the totals it has just printed. For the monthly reports (JBPLM, CTPLM), it sums twelve
' month buckets into a total, prints only months flagged as having a balance, and can add a
' last-year figure in the total iteration. For the summary reports (JBPLS, CTPLS), it formats the
' period, year-to-date and last-year level totals, with optional percent-of-job-sales columns.
' Every figure passes through PrepareFigs, and all state lives in module-level arrays indexed by
' CrtLevel.
Imports System.Data.SqlClient

Partial Module ReportJBPLM

    ''' <summary>
    ''' Job sales totals indexed by CrtJobSub; they are the denominators for the summary percent
    ''' columns.
    ''' </summary>
    Private JobPeriodSalesPLS() As Decimal
    Private JobYtdSalesPLS() As Decimal
    Private JobLastYearSalesPLS() As Decimal
    ''' <summary>
    ''' Indexed by month 1 to 12; a nonzero entry means that month is printed.
    ''' </summary>
    Private ValidMth() As Short
    Private LevelTotalPd() As Decimal
    Private LevelTotalYtd() As Decimal
    Private LevelTotalLastYr() As Decimal
    ''' <summary>
    ''' Indexed by (level, month); months 1 to 12 hold the buckets, and index 13 receives their sum
    ''' when a level is printed.
    ''' </summary>
    Private PLMLevelTotal(,) As Decimal
    Private PLMLevelLastYear() As Decimal
    ''' <summary>
    ''' When True, column position iNbr is used directly as the month index, with no wrap from
    ''' FstMthPd.
    ''' </summary>
    Private ColumnsWeekly As Boolean

    'Next 4 used only if CrtJob Filter
    Private CrtJobSub As Int32
    ''' <summary>
    ''' Must be at least 1 for the monthly total column to print.
    ''' </summary>
    Private NbrValidMths As Short
    Private OkayToPrint As Short
    Private Pcnt As Double
    Private sActPd As String
    Private sActYtd As String
    Private sActLastYear As String
    Private sDiff As String
    Private sMthPC As String, sYtdPC As String
    ''' <summary>
    ''' Maps column position 1 to 12 to the sheet column that receives that month's figure.
    ''' </summary>
    Private ValueCol() As String

    Private Sub PrintLevelTotals()

        ' Monthly and summary report codes take different line-drawing and printing paths.
        If RptNo = "JBPLM"  Or RptNo = "CTPLM" Then
            DrawExcelLinePLM()
        Else
            DrawExcelLinePLS()
        End If

        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            ' Month order begins at FstMthPd and wraps past 12. For example, FstMthPd = 7 gives
            ' months 7 to 12 in positions 1 to 6, then 1 to 6 in positions 7 to 12.
            MthNbr = FstMthPd - 1 'start printing with the next month
            TotV = 0
            For iNbr = 1 To 12
                TotV += PLMLevelTotal(CrtLevel, iNbr)
            Next iNbr
            ' The sum is rounded before it is stored as the total, so the total column shows whole
            ' units when cents are excluded.
            If Not IncludeCents Then Roundup(TotV, 0)
            PLMLevelTotal(CrtLevel, 13) = TotV
            For iNbr = 1 To 13
                OkayToPrint = 0
                If iNbr < 13 Then
                    If ColumnsWeekly Then
                        MthNbr = iNbr
                    Else
                        MthNbr += 1
                        If MthNbr = 13 Then MthNbr = 1
                    End If
                    ' OkayToPrint is a Short, so True is stored as -1 and any nonzero value passes
                    ' the later test.
                    If ValidMth(MthNbr) Then OkayToPrint = True  'Test if this Job Month has a balance
                Else
                    ' When no month is valid, MthNbr keeps the last month reached, and the
                    ' last-year step below reads that month.
                    If NbrValidMths >= 1 Then
                        OkayToPrint = True 'Always print the Total Col if We Fall Through to here
                        MthNbr = 13
                    End If
                End If

                If OkayToPrint Then
                    ' Rounding happens on the stored bucket just before it is formatted for the
                    ' cell.
                    If Not IncludeCents Then Roundup(PLMLevelTotal(CrtLevel, MthNbr), 0)

                    FmtStr = Str(PLMLevelTotal(CrtLevel, MthNbr))
                    If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False
                    If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    ' Month figures go to their mapped column, while the total goes to TotalCol.
                    If iNbr < 13 Then
                        XLWS.Cells.Item(XLRow, ValueCol(iNbr)).Value = FmtStr
                    Else
                        XLWS.Cells.Item(XLRow, TotalCol).Value = FmtStr
                    End If

                End If
                '_____________________________________ The Last Year Col ________________________________
                TotV = PLMLevelTotal(CrtLevel, MthNbr)
                ' Last year is handled once, in the total iteration, and only when the report
                ' prints a single last-year column.
                If iNbr = 13 And PrintOneLastYear Then
                    FmtStr = PLMLevelLastYear(CrtLevel)
                    If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False
                    If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sLastYear = FmtStr
                    ' For types 4, 8, P, gross profit and Operating Profit the difference is
                    ' current minus last year; for other types it is last year minus current. For
                    ' example, 1200 current against 1000 last year gives 200 in the first group
                    ' and -200 otherwise.
                    If sLastAcType = "4" Or sLastAcType = "8" Or PrintingGP Or sCrtAcName = "Operating Profit" Or sLastAcType = "P" Then
                        If PrintingGP Or sCrtAcName = "Operating Profit" Or sLastAcType = "P" Then
                            FmtStr = Str(TotV - PLMLevelLastYear(CrtLevel))
                        Else
                            FmtStr = Str(TotV - PLMLevelLastYear(CrtLevel))
                        End If
                    Else
                        FmtStr = Str(PLMLevelLastYear(CrtLevel) - TotV)
                    End If
                    If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False
                    If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sDiff = FmtStr
                    XLWS.Cells.Item(XLRow, LastYearCol).Value = sLastYear
                End If
            Next iNbr

            ' After printing, levels 1 to 4 and all 13 month slots are cleared, not just CrtLevel,
            ' so the arrays must allow those indexes.
            For I = 1 To 4
                For MthNbr = 1 To 13
                    PLMLevelTotal(I, MthNbr) = 0
                Next MthNbr
                PLMLevelLastYear(I) = 0
            Next I
        End If
        '_______________________________________PLMsum_____________________________________________________

        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            ' The Decimal total is converted implicitly to a string before PrepareFigs reformats
            ' it.
            FmtStr = LevelTotalPd(CrtLevel)
            If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False
            If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sActPd = FmtStr
            ' A zero total becomes a blank cell when SpacesforZeroValues is set.
            If LevelTotalPd(CrtLevel) = 0 And SpacesforZeroValues Then sActPd = ""
            If PrintYTD Then
                FmtStr = LevelTotalYtd(CrtLevel)
                If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False
                If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sActYtd = FmtStr
                If LevelTotalYtd(CrtLevel) = 0 And SpacesforZeroValues Then sActYtd = ""
            End If
            If PrintPLSLastYear Then
                FmtStr = LevelTotalLastYr(CrtLevel)
                If sLastAcType = "P" Then FmtDlsn = True Else FmtDlsn = False 'Only Profit SBs have decimals so you can easily tell it SB
                If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sActLastYear = FmtStr
                If LevelTotalLastYr(CrtLevel) = 0 And SpacesforZeroValues Then sActLastYear = ""
            End If
            '__________________________________Percent Cols_______________________________________
            If IncludePercentCols Then
                TotV = JobPeriodSalesPLS(CrtJobSub)
                ' Both the level total and the job sales must be nonzero, which avoids division by
                ' zero. For example, 2500 against sales of 10000 gives 25.
                If LevelTotalPd(CrtLevel) <> 0 And TotV <> 0 Then
                    Pcnt = (LevelTotalPd(CrtLevel) / TotV) * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    ' The percent string is padded with six leading spaces before it is written to
                    ' the cell.
                    sMthPC = Space(6) & FmtStr
                Else
                    sMthPC = ""
                End If

                TotV = JobYtdSalesPLS(CrtJobSub)
                If LevelTotalYtd(CrtLevel) <> 0 And TotV <> 0 Then
                    Pcnt = (LevelTotalYtd(CrtLevel) / TotV) * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    sYtdPC = Space(6) & FmtStr
                Else
                    sYtdPC = ""
                End If

                TotV = JobLastYearSalesPLS(CrtJobSub)
                If LevelTotalLastYr(CrtLevel) <> 0 And TotV <> 0 Then
                    Pcnt = (LevelTotalLastYr(CrtLevel) / TotV) * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    sLastYearPC = Space(6) & FmtStr
                Else
                    sLastYearPC = ""
                End If
            End If
            If IncludeCents Then
                ' The format applies to this one cell: negatives are shown in parentheses, and
                ' cents appear only when IncludeCents is set.
                XLWS.Range(XLWS.Cells.Item(XLRow, ActPdCol), XLWS.Cells.Item(XLRow, ActPdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
            Else
                XLWS.Range(XLWS.Cells.Item(XLRow, ActPdCol), XLWS.Cells.Item(XLRow, ActPdCol)).NumberFormat = "$#,##0;($#,##0);$0"
            End If
            XLWS.Cells.Item(XLRow, ActPdCol).Value = sActPd
            If IncludePercentCols Then
                ' The percent format is applied to the whole column on every call.
                XLWS.Columns(ActPdPcntCol & ":" & ActPdPcntCol).NumberFormat = "##0%;(##0%);0%"
                XLWS.Cells.Item(XLRow, ActPdPcntCol).Value = sMthPC
            End If
            If PrintYTD Then
                If IncludeCents Then
                    XLWS.Range(XLWS.Cells.Item(XLRow, ActYtdCol), XLWS.Cells.Item(XLRow, ActYtdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                Else
                    XLWS.Range(XLWS.Cells.Item(XLRow, ActYtdCol), XLWS.Cells.Item(XLRow, ActYtdCol)).NumberFormat = "$#,##0;($#,##0);$0"
                End If
                XLWS.Cells.Item(XLRow, ActYtdCol).Value = sActYtd
                If IncludePercentCols Then
                    XLWS.Columns(ActYtdPcntCol & ":" & ActYtdPcntCol).NumberFormat = "##0%;(##0%);0%"
                    XLWS.Cells.Item(XLRow, ActYtdPcntCol).Value = sYtdPC
                End If
            End If
            If PrintPLSLastYear Then
                If IncludeCents Then
                    XLWS.Range(XLWS.Cells.Item(XLRow, ActYtdCol), XLWS.Cells.Item(XLRow, ActYtdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                Else
                    XLWS.Range(XLWS.Cells.Item(XLRow, ActYtdCol), XLWS.Cells.Item(XLRow, ActYtdCol)).NumberFormat = "$#,##0;($#,##0);$0"
                End If
                XLWS.Cells.Item(XLRow, ActYtdCol).Value = sActLastYear
                If IncludePercentCols Then
                    XLWS.Columns(ActYtdPcntCol & ":" & ActYtdPcntCol).NumberFormat = "##0%;(##0%);0%"
                    XLWS.Cells.Item(XLRow, ActYtdPcntCol).Value = sLastYearPC
                End If
            End If

            '______________________end of plssums______________________________________
            For I = (CrtAcLevel - 1) To 1 Step -1
                LevelTotalPd(I) = 0
                LevelTotalYtd(I) = 0
                LevelTotalLastYr(I) = 0
            Next I
        End If
        ' The row and line counters advance on both report paths, including when no branch printed
        ' anything.
        XLRow += 1 'Line Feed Year
        TotLines += 1
    End Sub

End Module
