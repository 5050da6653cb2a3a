Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts

Imports System.Windows.Forms
Imports Newtonsoft.Json

Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core


Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Extensions
Imports MYOB.AccountRight.SDK.Services.GeneralLedger


Partial Module ReportJBGT

    ''' <summary>
    ''' Adds one job's 12 monthly figures to row RptSub for the selected period, the year to date
    ''' and the full year. "B" goes to the budget arrays and anything else to the actual arrays. The
    ''' full-year total is added only for "B".
    ''' </summary>
    Private Sub JBGT_LoadJOBBGTgtFigs(ByRef sCrtAcCode As String, ByRef JobBgt() As Decimal, ByRef RptSub As Short, ByRef ShowSelectedYTD As Short,
                                     ByRef BAFlag As String)

        'This sub was added on 12/5/2019 to calc and store the sel period budget and the ytd budget.

        Dim CalcFromMth As String = ""
        Dim CalcToMth As String = ""

        ' These are YYYYMM strings compared as text. That only orders correctly while both sides
        ' are six digits.
        CalcFromMth = Left(sFromYMD, 6)
        CalcToMth = Left(sToYMD, 6)

        BgtPdV = 0 : BgtYtdV = 0 : TotBgtV = 0

        'load sel period bgt figs and if needed add to previous
        If Not ShowSelectedYTD Then
            For I = 1 To 12 Step 1
                MthOkay = False
                ' Without the YTD option, the period is the single month LstMthPd.
                If I = LstMthPd Then MthOkay = True
                If MthOkay Then
                    BgtPdV = BgtPdV + JobBgt(I)
                End If
            Next I
            If BAFlag = "B" Then
                RptBgtPd(RptSub) = RptBgtPd(RptSub) + BgtPdV
            Else
                RptActPd(RptSub) = RptActPd(RptSub) + BgtPdV
            End If
        Else
            sX1 = Left(sPeriodFromYMD, 6)

            MM = Val(Mid(sPeriodFromYMD, 5, 2))
            YY = Val(Left(sPeriodFromYMD, 4))
            ' Step back one month so the first pass of the loop lands on the period start. For
            ' example, 202401 becomes month 12 of 2023, and the first pass then gives 202401.
            MM = MM - 1
            If MM < 1 Then MM = 12 : YY = YY - 1

            For I = 1 To 12 Step 1

                MthOkay = False

                MM = MM + 1
                If MM = 13 Then
                    MM = 1
                    YY = YY + 1
                End If
                sX = MM
                ' Zero-pad the month so that, for example, 3 in 2024 gives 202403 and compares
                ' correctly against 202410.
                If Len(sX) = 1 Then sX = "0" & sX
                sX = YY & sX

                If sX >= sX1 And sX <= CalcToMth Then
                    MthOkay = True
                    ' JobBgt is indexed by calendar month, not by loop position.
                    BgtPdV = BgtPdV + JobBgt(MM)
                End If

            Next I

            If BAFlag = "B" Then
                RptBgtPd(RptSub) = RptBgtPd(RptSub) + BgtPdV
            Else
                RptActPd(RptSub) = RptActPd(RptSub) + BgtPdV
            End If
        End If

        'now load ytd figs..................
        MM = Val(Mid(sStartYMD, 5, 2))
        YY = Val(Left(sStartYMD, 4))
        MM = MM - 1
        If MM < 1 Then
            MM = 12 : YY = YY - 1
        End If

        For iMth = 1 To 12 Step 1

            MthOkay = False

            Dim CheckIfLastYtdMth As Boolean = False

            MM = MM + 1
            If MM = 13 Then
                MM = 1
                YY = YY + 1
            End If
            sX = MM
            If Len(sX) = 1 Then sX = "0" & sX
            sX = YY & sX

            If sX >= CalcFromMth And sX <= CalcToMth Then MthOkay = True

            ' Stock accounts are balances, not movements. Only the LstMthPd month may count toward
            ' the YTD figure.
            If UseStockAccounts Then
                'check if this is stock accounts then zero the opening stock. non-leave monthly blocks
                If sCrtAcCode = OpeningStockAc Then
                    ' This capture does not depend on MthOkay, so it runs even though the month is
                    ' excluded below.
                    If MM = FirstMonthForReporting Then
                        'set above column to pd value
                        JobBgtOpenStock(JobSub) = JobBgt(FirstMonthForReporting)
                    End If
                    'NB the order of the following 2 statements is important
                    If MM = LstMthPd Then
                        '...........N/A for stock acs this final line
                    Else
                        MthOkay = False
                    End If
                End If
                'check if this is stock accounts then zero the closing stock. non-leave monthly blocks
                If sCrtAcCode = ClosingStockAc Then
                    If MM = LstMthPd Then
                        '...........N/A for stock acs this final line
                    Else
                        MthOkay = False
                    End If
                End If
            End If

            If MthOkay = True Then BgtYtdV = BgtYtdV + JobBgt(MM)
        Next iMth

        'this user's figure needs to be divided by the number of ytd months in the pd
        If BAFlag = "B" Then
            RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + BgtYtdV
            If UserIsEvvovik And sCrtAcCode = "9-9940" Then
                ' Divides the row's accumulated YTD budget, not just this job's share, by
                ' NbrMthsYtd.
                RptBgtYtd(RptSub) = RptBgtYtd(RptSub) / NbrMthsYtd
            End If
        Else
            RptActYtd(RptSub) = RptActYtd(RptSub) + BgtYtdV
        End If
        'finished ytd figs

        'now load 12mths figs..................
        N = FirstMonthForReporting - 1
        ' N is the month before the first reporting month. For example, 7 gives 6 and 1 gives 12.
        ' For stock accounts the total takes only that month's value.
        If N < 1 Then N = 12
        For I = 1 To 12 Step 1
            If UseStockAccounts Then
                'check if this is stock accounts then zero the opening stock. non-leave monthly blocks except for last month otherwise this goes to 0.
                If sCrtAcCode = OpeningStockAc Or sCrtAcCode = ClosingStockAc Then
                    If I = N Then TotBgtV = JobBgt(I)
                Else
                    TotBgtV = TotBgtV + JobBgt(I)
                End If
            Else
                TotBgtV = TotBgtV + JobBgt(I)
            End If
        Next I
        If BAFlag = "B" Then
            RptBgtTot(RptSub) = RptBgtTot(RptSub) + TotBgtV
            If UserIsEvvovik And sCrtAcCode = "9-9940" Then
                RptBgtTot(RptSub) = RptBgtTot(RptSub) / 12
            End If
        End If
        ' FiguresFound is only ever set here, never cleared, and it reflects the full-year figure
        ' only.
        If TotBgtV <> 0 Then FiguresFound = True

    End Sub

    Private Sub AddNewCombinedJob(ByRef sCrtJobCode As String, ByRef sCrtJobName As String)

        TotJobSub = TotJobSub + 1
        ' Every job array shares the capacity MaxJobSub. A new per-job array must be grown here
        ' too, or indexing past the old size fails.
        If TotJobSub > MaxJobSub Then

            MaxJobSub = MaxJobSub + 100
            ReDim Preserve JobUID(MaxJobSub)
            ReDim Preserve JobParentUID(MaxJobSub)
            ReDim Preserve JobCode(MaxJobSub)
            ReDim Preserve JobName(MaxJobSub)
            ReDim Preserve JobDescr(MaxJobSub)
            ReDim Preserve JobHeader(MaxJobSub)
            ReDim Preserve JobLevel(MaxJobSub)
            ReDim Preserve JobStart(MaxJobSub)
            ReDim Preserve JobManager(MaxJobSub)
            ReDim Preserve JobOpBal(MaxJobSub)
            ReDim Preserve JobIsInactive(MaxJobSub)

            ReDim Preserve JobBgtOpenStock(MaxJobSub)
            ReDim Preserve JobGotFigures(MaxJobSub)
            ReDim Preserve JobOpeningStock(MaxJobSub)

            ReDim Preserve JobOneLineSub(MaxJobSub)

        End If

        ' The UID comes from the module-level sCrtJobUID, not a parameter. Fields not set here
        ' keep their default values.
        JobUID(TotJobSub) = sCrtJobUID
        JobParentUID(TotJobSub) = ""
        JobCode(TotJobSub) = sCrtJobCode
        JobName(TotJobSub) = sCrtJobName
        JobDescr(TotJobSub) = ""
        JobHeader(TotJobSub) = ""
        JobLevel(TotJobSub) = 0

    End Sub


    Private Sub JBGT_ReadInvAdjustments(ByRef TotAdjSub As Short, ByRef MaxAdjSub As Short, ByRef RptSub As Short)


    End Sub

End Module
