' Prints subtotal and net income lines for a trading report in one of two layouts, chosen by
' RptNo: "PLTRD" with month, year-to-date and budget columns, or "BFTRD" with twelve monthly
' columns. PrintTotals works from LastHdgLevel down to level 2, loads the shared Sum* variables
' from that level's accumulators, and hands them to PrintPLSummary or PrintBFSummary along with
' sSumName, sX, TotalCol and SubTotLevel. At level 2 it also folds the figures into sales and
' trading group totals, keyed on the first digit of the last account code. PrintTotalNetIncome
' first prints any pending subtotals, then prints a grand total from the GrTot* values when
' Got9Type8 is set.
Option Strict Off
Option Explicit On


Partial Module ReportTRDAC
    
    ''' <summary>
    ''' Levels close from the innermost outward, so with LastHdgLevel 3 the level 3 total prints
    ''' before the level 2 total; level 1 is never totalled here.
    ''' </summary>
    Private Sub PrintTotals()
        'Print the totals that are called for.
        TotallingLevel = LastHdgLevel
        Do While TotallingLevel >= 2
            ' A total line prints only if this sum ends above zero, so actual 100 with budget -100
            ' gives TotV 0 and no line; for PLTRD only the year-to-date actual, year-to-date
            ' budget and total budget count toward it.
            TotV = 0

            'Totals for BF. Level 3 gets the same treatment as a normal total
            'but the level 3 total extends to the brought forward. Note that
            'a level 3 total cannot be waiting without a level 2 total being
            'waiting as well because the higher level total forces a low level
            'one.
            If TotallingLevel > 1 Then
                'Print the year to date figures for PL
                If RptNo = "PLTRD" Then
                    ' Level 2 reads the plain Tot* accumulators, while deeper levels read the
                    ' L23Tot* arrays indexed by level.
                    If TotallingLevel = 2 Then
                        SumMthLY = TotMthLY
                        SumYtdLY = TotYtdLY
                        SumMthAct = TotMthAct
                        SumMthBgt = TotMthBgt
                        SumYtdAct = TotYtdAct
                        TotV = TotV + SumYtdAct
                        SumYtdBgt = TotYtdBgt
                        TotV = TotV + SumYtdBgt
                        SumTotBgt = TotTotBgt
                        TotV = TotV + SumTotBgt
                    ElseIf TotallingLevel > 2 Then
                        SumMthLY = L23TotMthLY(TotallingLevel)
                        SumYtdLY = L23TotYtdLY(TotallingLevel)
                        SumMthAct = L23TotMthAct(TotallingLevel)
                        SumMthBgt = L23TotMthBgt(TotallingLevel)
                        SumYtdAct = L23TotYtdAct(TotallingLevel)
                        TotV = TotV + SumYtdAct
                        SumYtdBgt = L23TotYtdBgt(TotallingLevel)
                        TotV = TotV + SumYtdBgt
                        SumTotBgt = L23TotTotBgt(TotallingLevel)
                        TotV = TotV + SumTotBgt
                    End If
                End If

                'Monthly totals for BF.
                If RptNo = "BFTRD" Then
                    ' Each month adds both its actual and its budget to TotV.
                    For I = 1 To 12
                        If TotallingLevel = 2 Then
                            SumMonthAct(I) = TotMonthAct(I)
                            TotV = TotV + TotMonthAct(I)
                            SumMonthBgt(I) = TotMonthBgt(I)
                            TotV = TotV + TotMonthBgt(I)
                        ElseIf TotallingLevel = 3 Then
                            SumMonthAct(I) = L3TotMonthAct(I)
                            TotV = TotV + L3TotMonthAct(I)
                            SumMonthBgt(I) = L3TotMonthBgt(I)
                            TotV = TotV + L3TotMonthBgt(I)
                        End If
                    Next I
                End If

                If TotV > 0 Then
                    sSumName = ""
                    ' The label is "Total " plus the heading name saved for this level, so a
                    ' heading "Sales" gives "Total Sales".
                    sX = "Total " & sHeadingName(TotallingLevel)
                    sSumName = Left(sSumName, AcNameLen)
                    CheckUpperCase(sX, UpperCaseFlag, sSumName)
                    ' TotalCol and SubTotLevel tell the summary printers which column and level
                    ' the line belongs to.
                    TotalCol = AcNameCol
                    SubTotLevel = TotallingLevel
                    If RptNo = "BFTRD" Then PrintBFSummary()
                    If RptNo = "PLTRD" Then PrintPLSummary()
                End If

                ' Clearing the count and name lets the next heading at this level start fresh.
                HdgLineItems(TotallingLevel) = 0
                sHeadingName(TotallingLevel) = ""
                ' The first character of the last account code picks the group: 4 or 8 is sales
                ' (slot 1), 5 is slot 2 and 6 is slot 3 for PLTRD, while BFTRD puts every code not
                ' starting 4 or 8 into slot 2.
                sX = Left(sLastAcCode, 1)

                If TotallingLevel = 2 Then
                    If RptNo = "PLTRD" Then
                        If sX = "4" Or sX = "8" Then
                            ' The Sales* figures add up across every level 2 group whose code
                            ' starts 4 or 8, whereas the TrdAc slots below are replaced by the
                            ' latest group's figures.
                            SalesMthLY = SalesMthLY + TotMthLY
                            SalesYtdLY = SalesYtdLY + TotYtdLY
                            SalesMthAct = SalesMthAct + TotMthAct
                            SalesMthBgt = SalesMthBgt + TotMthBgt
                            SalesYtdAct = SalesYtdAct + TotYtdAct
                            SalesYtdBgt = SalesYtdBgt + TotYtdBgt
                            SalesTotBgt = SalesTotBgt + TotTotBgt
                            TrdAcMthLYTot(1) = TotMthLY 'Reset sales figures for 1st Level (LY)
                            TrdAcYtdLYTot(1) = TotYtdLY
                            TrdAcMthActTot(1) = TotMthAct 'Reset sales figures for 1st Level (Actual)
                            TrdAcMthBgtTot(1) = TotMthBgt
                            TrdAcYtdActTot(1) = TotYtdAct
                            TrdAcYtdBgtTot(1) = TotYtdBgt
                            TrdAcTotBgtTot(1) = TotTotBgt
                        ElseIf sX = "5" Then
                            TrdAcMthLYTot(2) = TotMthLY
                            TrdAcYtdLYTot(2) = TotYtdLY
                            TrdAcMthActTot(2) = TotMthAct
                            TrdAcMthBgtTot(2) = TotMthBgt
                            TrdAcYtdActTot(2) = TotYtdAct
                            TrdAcYtdBgtTot(2) = TotYtdBgt
                            TrdAcTotBgtTot(2) = TotTotBgt
                        ElseIf sX = "6" Then
                            TrdAcMthLYTot(3) = TotMthLY
                            TrdAcYtdLYTot(3) = TotYtdLY
                            TrdAcMthActTot(3) = TotMthAct
                            TrdAcMthBgtTot(3) = TotMthBgt
                            TrdAcYtdActTot(3) = TotYtdAct
                            TrdAcYtdBgtTot(3) = TotYtdBgt
                            TrdAcTotBgtTot(3) = TotTotBgt
                        End If
                    End If


                    If RptNo = "BFTRD" Then
                        For I = 1 To 12
                            If sX = "4" Or sX = "8" Then
                                SalesMonthAct(I) = SalesMonthAct(I) + TotMonthAct(I)
                                SalesMonthBgt(I) = SalesMonthBgt(I) + TotMonthBgt(I)
                                ' Unlike the PLTRD slots, these monthly group totals are added to,
                                ' not replaced.
                                TrdAcMonthTotalAct(1, I) = TrdAcMonthTotalAct(1, I) + TotMonthAct(I)
                                TrdAcMonthTotalBgt(1, I) = TrdAcMonthTotalBgt(1, I) + TotMonthBgt(I)
                            Else
                                TrdAcMonthTotalAct(2, I) = TrdAcMonthTotalAct(2, I) + TotMonthAct(I)
                                TrdAcMonthTotalBgt(2, I) = TrdAcMonthTotalBgt(2, I) + TotMonthBgt(I)
                            End If
                        Next I
                    End If
                End If

                ' Clearing this stops PrintTotalNetIncome from printing the same headings again.
                TotalsWaiting = 0
            End If
            TotallingLevel = TotallingLevel - 1
        Loop
    End Sub

    Private Sub PrintTotalNetIncome()
        ' Pending subtotals must print before the net income line so it comes last.
        If TotalsWaiting <> 0 Then PrintTotals() 'Check any outstanding headings.
        If Got9Type8 Then
            If RptNo = "PLTRD" Then
                SumMthLY = GrTotMthLY
                SumYtdLY = GrTotYtdLY
                SumMthAct = GrTotMthAct
                SumMthBgt = GrTotMthBgt
                SumYtdAct = GrTotYtdAct
                SumYtdBgt = GrTotYtdBgt
                SumTotBgt = GrTotTotBgt
            ElseIf RptNo = "BFTRD" Then
                For I = 1 To 12
                    SumMonthAct(I) = GrTotMonthAct(I)
                    SumMonthBgt(I) = GrTotMonthBgt(I)
                Next I
            End If
            sX = sLastTypePrinted '(Save for later reset)
            sSumName = "Total Net Income"
            sTotalType = "TNI"
            ' -1 is True in Visual Basic, so the net income line prints bold, and sTotalType "TNI"
            ' marks it for the summary printer.
            BoldRqd = -1
            If RptNo = "BFTRD" Then PrintBFSummary()
            If RptNo = "PLTRD" Then PrintPLSummary()
            TotalsWaiting = 0
            ' Setting this to -1 (True) records that the net income line has been printed.
            NetProfitPrinted = -1
        End If
    End Sub


End Module
