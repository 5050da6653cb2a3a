' Builds the figures and total lines of the job budget report from module-level arrays shared with
' the rest of ReportJBGT. JBGT_GetJobBudgets pages through job budgets from the AccountRight API.
' It adds each nonzero account budget for a recognised job and account into the Rpt* arrays as
' period, year-to-date and full-year amounts, plus twelve monthly values. NewTotalLine turns the
' group code in sLastLD into a subtotal slot, loads and formats that slot, builds the net slot 6
' from slots 1 to 5, and prints the line. PrintMonitorAccounts prints each monitored account as
' percentages against slot 1.
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Math

Partial Module ReportJBGT

    ''' <summary>
    ''' TotalLine is not cleared here, so if sLastLD matches no code, the value already in TotalLine
    ''' decides what follows.
    ''' </summary>
    Private Sub NewTotalLine()
        sCrtAcCode = ""
        Try
            ' Codes 4, 5, 6, 8 and 9 map to slots 1 to 5, codes 1, 2 and 3 to slots 11 to 13, and
            ' S to slot 6. Slot 6 takes its heading without the "Total " prefix and also sets
            ' HeadingType to 1.
            If sLastLD = "4" Then sCrtAcName = "Total " & Heading(1) : TotalLine = 1
            If sLastLD = "5" Then sCrtAcName = "Total " & Heading(2) : TotalLine = 2
            If sLastLD = "6" Then sCrtAcName = "Total " & Heading(3) : TotalLine = 3
            If sLastLD = "8" Then sCrtAcName = "Total " & Heading(4) : TotalLine = 4
            If sLastLD = "9" Then sCrtAcName = "Total " & Heading(5) : TotalLine = 5
            If sLastLD = "S" Then sCrtAcName = Heading(6) : TotalLine = 6 : HeadingType = 1
            If sLastLD = "1" Then sCrtAcName = "Total " & Heading(11) : TotalLine = 11
            If sLastLD = "2" Then sCrtAcName = "Total " & Heading(12) : TotalLine = 12
            If sLastLD = "3" Then sCrtAcName = "Total " & Heading(13) : TotalLine = 13
        Catch ex As Exception
        End Try
        If TotalLine <> 0 Then
            ' The line starts marked as having no figures and is printed only if a figure test
            ' below or IncludeNoActivityAcs clears the flag.
            NoFigs = -1
            If TotalLine >= 1 And TotalLine <= 13 And TotalLine <> 6 Then
                NSub = TotalLine
                LoadSubTotals(NSub)
                FormatTotals()
            End If
            If TotalLine = 6 Then
                ' Slot 6 is slot 1 minus slots 2 and 3, plus slot 4, minus slot 5. For example
                ' 100, 40, 10, 5 and 20 give 35, and each difference column is then actual minus
                ' budget.
                JobActPd(6) = JobActPd(1) - JobActPd(2) - JobActPd(3) + JobActPd(4) - JobActPd(5)
                JobBgtPd(6) = JobBgtPd(1) - JobBgtPd(2) - JobBgtPd(3) + JobBgtPd(4) - JobBgtPd(5)
                JobDiffPd(6) = JobActPd(6) - JobBgtPd(6)
                JobActYtd(6) = JobActYtd(1) - JobActYtd(2) - JobActYtd(3) + JobActYtd(4) - JobActYtd(5)
                JobBgtYtd(6) = JobBgtYtd(1) - JobBgtYtd(2) - JobBgtYtd(3) + JobBgtYtd(4) - JobBgtYtd(5)
                JobDiffYtd(6) = JobActYtd(6) - JobBgtYtd(6)
                JobTotBgt(6) = JobTotBgt(1) - JobTotBgt(2) - JobTotBgt(3) + JobTotBgt(4) - JobTotBgt(5)
                ' Only the last-year columns of the enabled option are derived, and the YTD/annual
                ' option wins when both flags are set.
                If IncludeLastYTDANN <> 0 Then
                    JobLyYtd(6) = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3) + JobLyYtd(4) - JobLyYtd(5)
                    JobLyAnn(6) = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3) + JobLyAnn(4) - JobLyAnn(5)
                ElseIf IncludeLastMTHYTD <> 0 Then
                    JobLyPd(6) = JobLyPd(1) - JobLyPd(2) - JobLyPd(3) + JobLyPd(4) - JobLyPd(5)
                    JobLyYtd(6) = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3) + JobLyYtd(4) - JobLyYtd(5)
                    JobLyAnn(6) = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3) + JobLyAnn(4) - JobLyAnn(5)
                End If
                NSub = 6
                LoadSubTotals(NSub)
                FormatTotals()
                ' Each slot 1 and slot 6 pair goes to CalculatePercents together with the sPc*
                ' text variables. Last-year pairs are refreshed only when their option is on.
                ActPdV1 = JobActPd(1) : ActPdV6 = JobActPd(6)
                BgtPdV1 = JobBgtPd(1) : BgtPdV6 = JobBgtPd(6)
                ActYtdV1 = JobActYtd(1) : ActYtdV6 = JobActYtd(6)
                BgtYtdV1 = JobBgtYtd(1) : BgtYtdV6 = JobBgtYtd(6)
                TotBgtV1 = JobTotBgt(1) : TotBgtV6 = JobTotBgt(6)
                If IncludeLastYTDANN <> 0 Then
                    LyYtdV1 = JobLyYtd(1) : LyYtdV6 = JobLyYtd(6)
                    LyAnnV1 = JobLyAnn(1) : LyAnnV6 = JobLyAnn(6)
                ElseIf IncludeLastMTHYTD <> 0 Then
                    LyPdV1 = JobLyPd(1) : LyPdV6 = JobLyPd(6)
                    LyYtdV1 = JobLyYtd(1) : LyYtdV6 = JobLyYtd(6)
                    LyAnnV1 = JobLyAnn(1) : LyAnnV6 = JobLyAnn(6)
                End If
                CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd, ActYtdV6, ActYtdV1, sPcActYtd, BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt, LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1, sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn, IncludeLastYTDANN, IncludeLastMTHYTD)
            End If
            ' Only slots 1 to 5 go into the grand totals, and not while a GP, NP or summary line
            ' is being printed.
            If TotalLine < 6 And Not PrintingGP And Not PrintingNP And Not PrintingSummary Then AddToGrandTots(TotalLine)
            If (JobActYtd(NSub) <> 0 Or JobBgtYtd(NSub) <> 0 Or JobTotBgt(NSub) <> 0) Or (IncludeLastYTDANN And JobLyAnn(NSub) <> 0) Then NoFigs = 0
            If IncludeNoActivityAcs Then NoFigs = 0
        End If
        UseExcelColour = True
        If Not NoFigs Then PrintReport()
    End Sub

    ''' <summary>
    ''' Sets BudgetsFound to -1 once any budget is stored. If a page request fails, it shows a
    ''' message, sets Okay to False and leaves, keeping whatever earlier pages already added.
    ''' </summary>
    Public Sub JBGT_GetJobBudgets()
        Dim APIBudgets As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of JobBudget)

        Dim RangeServerJB As JobBudgetService
        RangeServerJB = New JobBudgetService(APIConfig, Nothing, APITokens)
        BudgetsFound = 0
        Dim sPageQuery As String = ""

        ' The first request uses an empty query. Each later one uses the previous page's
        ' NextPageLink query until no next link remains.
        Do
        Try
            APIBudgets = RangeServerJB.GetRange(APIDataFile, sPageQuery, APICredentials, Nothing)
        Catch ex As Exception
            sX = "No Job Budgets found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each oJB As JobBudget In APIBudgets.Items
            sCrtJobUID = oJB.Job.UID.ToString
            sCrtJobCode = UCase(oJB.Job.Number)
            For AcNbr = 0 To oJB.Budgets.Count - 1
                sCrtAcCode = oJB.Budgets.Item(AcNbr).Account.DisplayID
                XAmount = oJB.Budgets.Item(AcNbr).Amount
                If XAmount <> 0 Then
                    ' ValidJob, and then AcSub, are read after these lookups, so the budget is
                    ' kept only when both the job and the account resolve.
                    JBGT_GetJobSub_FromID("Code", sCrtJobUID, sCrtJobCode)
                    If ValidJob Then
                        FindAccountFromCode(sCrtAcCode, sXAcName)
                        If AcSub > 0 Then
                            sConsFlag = ""
                            JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                            ' The annual amount is prorated by months. An amount of 1200 with
                            ' NbrMthsPd 1 and NbrMthsYtd 3 adds 100 to the period, 300 to
                            ' year-to-date and 1200 to the total.
                            RptBgtPd(RptSub) = RptBgtPd(RptSub) + XAmount * (NbrMthsPd / 12)
                            RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + XAmount * (NbrMthsYtd / 12)
                            RptBgtTot(RptSub) = RptBgtTot(RptSub) + XAmount
                            ' A twelfth of the amount, passed through Roundup to 2 places, is
                            ' stored in every month slot of this row.
                            MthAmt = XAmount / 12 : Roundup(MthAmt, 2)
                            For I = 1 To 12
                                RptBgt12Mths(I, RptSub) = MthAmt
                            Next
                            BudgetsFound = -1
                        End If
                    End If
                End If

            Next AcNbr

        Next oJB
        If APIBudgets.NextPageLink Is Nothing Then Exit Do
        sPageQuery = APIBudgets.NextPageLink.Query
        Loop

    End Sub


    Private Sub PrintMonitorAccounts()
        ' Runs only when monitored accounts exist and PrintLevel is above 1. Each monitored
        ' account is compared with the slot 1 job totals.
        If TotMonitorSub > 0 And PrintLevel > 1 Then
            For MonSub = 1 To TotMonitorSub
                ActPdV1 = JobActPd(1) : ActPdV6 = MonitorActPd(MonSub)
                BgtPdV1 = JobBgtPd(1) : BgtPdV6 = MonitorBgtPd(MonSub)
                ActYtdV1 = JobActYtd(1) : ActYtdV6 = MonitorActYtd(MonSub)
                BgtYtdV1 = JobBgtYtd(1) : BgtYtdV6 = MonitorBgtYtd(MonSub)
                TotBgtV1 = JobTotBgt(1) : TotBgtV6 = MonitorBgtTot(MonSub)
                If IncludeLastYTDANN <> 0 Then
                    LyYtdV1 = JobLyYtd(1) : LyYtdV6 = MonitorLyYtd(MonSub)
                    LyAnnV1 = JobLyAnn(1) : LyAnnV6 = MonitorLyAnn(MonSub)
                ElseIf IncludeLastMTHYTD <> 0 Then
                    LyPdV1 = JobLyPd(1) : LyPdV6 = MonitorLyPd(MonSub)
                    LyYtdV1 = JobLyYtd(1) : LyYtdV6 = MonitorLyYtd(MonSub)
                    LyAnnV1 = JobLyAnn(1) : LyAnnV6 = MonitorLyAnn(MonSub)
                End If
                TempTot = ActPdV6 + BgtPdV6 + ActYtdV6 + BgtYtdV6 + TotBgtV6 + LyPdV6 + LyYtdV6 + LyAnnV6
                ' A monitored account whose figures sum to zero across all columns is skipped.
                If TempTot <> 0 Then
                    CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd, ActYtdV6, ActYtdV1, sPcActYtd, BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt, LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1, sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn, IncludeLastYTDANN, IncludeLastMTHYTD)
                    ' TotalLine is set to 8 before printing. The heading reads "% <monitored
                    ' account name> to <slot 1 heading>".
                    TotalLine = 8
                    sXHeading = "% " & MonitorAcName(MonSub) & " to " & Heading(1)
                    PrintPercentages(sXHeading)
                End If
            Next
        End If
    End Sub

End Module
