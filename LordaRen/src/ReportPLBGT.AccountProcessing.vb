' Builds the per-account figures for a profit-and-loss against budget report, with all state held
' in module-level fields. ProcessAccount tests whether an account has any non-zero figure in the
' columns shown, picks the values for the period and year-to-date columns, and adds them into the
' subtotals of each enclosing level. It then prints any headings still waiting and restores the
' current account fields. UpdateGLBudget files a dated budget amount into period, year-to-date and
' annual buckets, and uses PLBGT_FindArrayPosition to map an account index to a report slot,
' appending one on first use.
Partial Module ReportPLBGT

    Private Sub ProcessAccount()

        ' TempTot only decides whether the account is printed, so absolute values are summed; a
        ' +50 and a -50 would otherwise cancel to zero and hide the account.
        TempTot = 0
        If ShowLastYearMth <> 0 Then TempTot = TempTot + Math.Abs(RptLastMth(NextAc))
        TempTot = TempTot + Math.Abs(RptActPd(NextAc))
        TempTot = TempTot + Math.Abs(RptActYtd(NextAc))
        TempTot = TempTot + Math.Abs(RptBgtTot(NextAc))
        If ShowLastYearAsBGT <> 0 Then
            TempTot = TempTot + Math.Abs(RptLastMth(NextAc))
            TempTot = TempTot + Math.Abs(RptLastYtd(NextAc))
        End If
        If ShowVarLastYear Or ShowLastYearCol Then
            TempTot = TempTot + Math.Abs(RptDiffPd(NextAc))
            TempTot = TempTot + Math.Abs(RptDiffYtd(NextAc))
        End If
        If BudgetAnnual > 0 Then TempTot = TempTot + Math.Abs(RptBgtTot(NextAc))
        If ShowLastYearYTD Or ShowLastYearBoth Or (BudgetAnnual = 4) Then
            TempTot = TempTot + Math.Abs(RptLastYtd(NextAc))
            TempTot = TempTot + Math.Abs(RptLastAnn(NextAc))
        End If
        If TempTot <> 0 Then
            PrintAccount = -1
            ' Codes not listed here leave sAccountingType as it was set by the previous account.
            If sCrtLD = "1" Or sCrtLD = "3" Then sAccountingType = "I"
            If sCrtLD = "2" Then sAccountingType = "E"
            If sCrtLD = "4" Or sCrtLD = "8" Then sAccountingType = "I"
            If sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then sAccountingType = "E"

            LyMthV = RptLastMth(NextAc)
            ' When last year is shown as the budget, the budget period and year-to-date slots take
            ' last year's month and year-to-date figures.
            If ShowLastYearAsBGT <> 0 Then
                ActPdV = RptActPd(NextAc)
                BgtPdV = RptLastMth(NextAc)
                DiffPdV = RptDiffPd(NextAc)
            Else
                ActPdV = RptActPd(NextAc)
                BgtPdV = RptBgtPd(NextAc)
                DiffPdV = RptDiffPd(NextAc)
            End If
            If ShowLastYearAsBGT <> 0 Then
                ActYtdV = RptActYtd(NextAc)
                BgtYtdV = RptLastYtd(NextAc)
                DiffYtdV = RptDiffYtd(NextAc)
            Else
                ActYtdV = RptActYtd(NextAc)
                BgtYtdV = RptBgtYtd(NextAc)
                DiffYtdV = RptDiffYtd(NextAc)
            End If
            BgtTotV = RptBgtTot(NextAc)
            LyMthV = RptLastMth(NextAc)
            LyYtdV = RptLastYtd(NextAc)
            LyAnnV = RptLastAnn(NextAc)

            ' With a last-year column, the difference slots carry last year's figures instead of a
            ' variance.
            If ShowLastYearCol <> 0 Then
                DiffPdV = LyMthV
                DiffYtdV = LyYtdV
            End If

            ' Adds into every level above the account, e.g. an account at level 3 adds to levels 1
            ' and 2; a level-1 account adds to none.
            For N = 1 To CrtAcLevel - 1
                SubTotLyMth(N) = SubTotLyMth(N) + LyMthV
                SubTotActPd(N) = SubTotActPd(N) + ActPdV
                SubTotBgtPd(N) = SubTotBgtPd(N) + BgtPdV
                SubTotDiffPD(N) = SubTotDiffPD(N) + DiffPdV
                SubTotActYtd(N) = SubTotActYtd(N) + ActYtdV
                SubTotBgtYtd(N) = SubTotBgtYtd(N) + BgtYtdV
                SubTotDiffYtd(N) = SubTotDiffYtd(N) + DiffYtdV
                SubTotBgtAnn(N) = SubTotBgtAnn(N) + BgtTotV
                SubTotLyYtd(N) = SubTotLyYtd(N) + LyYtdV
                SubTotLyAnn(N) = SubTotLyAnn(N) + LyAnnV
                SubTotEntries(N) = SubTotEntries(N) + 1
            Next

            FormatFigures()

            For Level = CrtAcLevel - 1 To 1 Step -1
                HdgLineItems(Level) = HdgLineItems(Level) + 1
            Next

            ' Levels below the account are a new branch, so their line-item counts restart.
            For Level = CrtAcLevel + 1 To 3
                HdgLineItems(Level) = 0
            Next

            If CrtAcLevel > 1 Then
                ' VB evaluates the loop bound once, so setting CrtAcLevel to a heading's level
                ' inside the loop does not shorten it; waiting headings are printed from the top
                ' level down.
                For Level = 1 To CrtAcLevel - 1
                    If HdgWaiting(Level) Then
                        CrtAcLevel = Level
                        sCrtAcName = HdgName(Level)
                        sCrtAcType = "H"
                        If CrtAcLevel < PrintLevel Then PrintReport()
                        HdgWaiting(Level) = 0
                    End If
                Next
            End If

            ' The heading pass overwrote the current account fields, so they are reloaded from the
            ' chart arrays at AcSub.
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)
            If sCrtLD = "5" Then Found5 = -1

        End If

    End Sub

    Private Sub UpdateGLBudget(ByRef sCrtAcUID As String, ByRef XYear As Short, ByRef XPeriod As Short, ByRef XAmt As Decimal, ByRef RptAcSub() As Short, ByRef RptBgtPd() As Decimal, ByRef RptBgtYtd() As Decimal, ByRef RptBgtTot() As Decimal)

        ' Turns a financial period into a calendar month, e.g. first month 7 and period 8 give 14,
        ' which wraps to 2.
        XMth = FirstMonthForReporting + XPeriod - 1
        If XMth > 12 Then XMth = XMth - 12
        XYear = XYear
        sXMonth = XMth
        ' A two-digit month keeps the yyyymmdd string ordered correctly when compared as text.
        If Len(sXMonth) = 1 Then sXMonth = "0" & sXMonth
        sXThisDate = XYear & sXMonth & "01"

        PdOkay = 0
        YtdOkay = 0
        AnnOkay = 0

        ' Compares only the yyyymm part; the period is a range when a start period is given,
        ' otherwise just the end month.
        If sPeriodFromYMD <> "" Then
            If Left(sXThisDate, 6) >= Left(sPeriodFromYMD, 6) And Left(sXThisDate, 6) <= Left(sToYMD, 6) Then PdOkay = -1
        Else
            If Left(sXThisDate, 6) = Left(sToYMD, 6) Then PdOkay = -1
        End If

        If sXThisDate >= sXFromDate And sXThisDate <= sXToDate Then YtdOkay = -1
        ' For report numbers starting "GL", year-to-date also takes dates from the year start up
        ' to the from date.
        If Left(RptNo, 2) = "GL" Then
            If sXThisDate >= sStartYMD And sXThisDate < sXFromDate Then YtdOkay = -1
        End If
        If sXThisDate >= sStartYMD And sXThisDate <= sEndYMD Then AnnOkay = -1

        ' The flags hold -1 or 0, so Or works as a logical test; zero amounts and dates outside
        ' every range are ignored.
        If XAmt <> 0 And (PdOkay Or YtdOkay Or AnnOkay) Then
            AcSub = 0
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            ' An account not found in AcCode is skipped.
            If AcSub > 0 Then
                sCrtAcNbr = AcCode(AcSub)
                Call PLBGT_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)

                If PdOkay Then RptBgtPd(RptSub) = RptBgtPd(RptSub) + XAmt
                If YtdOkay Then RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + XAmt
                If AnnOkay Then
                    RptBgtTot(RptSub) = RptBgtTot(RptSub) + XAmt
                    ' RptBgt12Mths keeps the annual budget split by calendar month for the slot.
                    RptBgt12Mths(XMth, RptSub) = RptBgt12Mths(XMth, RptSub) + XAmt
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Linear search of RptAcSub for AcSub; on a miss, a new slot is appended at TotRptSub + 1 and
    ''' its index returned through RptSub.
    ''' </summary>
    Public Sub PLBGT_FindArrayPosition(ByRef AcSub As Short, ByRef RptAcSub() As Short, ByRef RptSub As Short, ByRef TotRptSub As Integer)

        RptSub = 0
        For I = 1 To TotRptSub
            ' An indexing error leaves RptSub at 0 for that entry, and the search goes on.
            Try
                If RptAcSub(I) = AcSub Then
                    RptSub = I
                    Exit For
                End If
            Catch ex As Exception
                RptSub = 0
            End Try
        Next

        If RptSub = 0 Then
            TotRptSub += 1
            If TotRptSub > MaxRptSub Then
                MaxRptSub += 200
                ReDim Preserve RptAcSub(MaxArySub)
                ReDim Preserve RptAcCode(MaxArySub)
            End If

            RptSub = TotRptSub
            ' An AcSub of 0 still takes a new slot but leaves it unfilled.
            If AcSub > 0 Then
                RptAcSub(RptSub) = AcSub
                RptAcCode(RptSub) = AcCode(AcSub)
            End If
        End If

    End Sub

    Private Sub CheckPageBreak()

        ' A new page is forced only when printing and something is already on the page, so no
        ' blank page is produced before the break account.
        If PageBreakFlag Then
            For I = 1 To PageBreakSub
                If sCrtAcNbr = PageBreakAccount(I) Then
                    If PrintToPrinter And SomethingPrinted Then
                        NewPage = -1
                        DoNewPage()
                    End If
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub ClearForward()

        ' Resets headings and subtotals from the current level through level 3, leaving the higher
        ' levels' totals intact.
        For Level = CrtAcLevel To 3
            HdgLineItems(Level) = 0
            SubTotLyMth(Level) = 0
            SubTotActPd(Level) = 0
            SubTotBgtPd(Level) = 0
            SubTotDiffPD(Level) = 0
            SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0
            SubTotDiffYtd(Level) = 0
            SubTotBgtAnn(Level) = 0
            SubTotLyYtd(Level) = 0
            SubTotLyAnn(Level) = 0
            SubTotEntries(Level) = 0
        Next

    End Sub

    Private Sub DrawSingleLine()

        ' A single rule goes through the Excel line routine.
        DrawExcelLine()

    End Sub

End Module
