' Produces a timesheet report in an Excel worksheet, from activity slips (RptNo "TBACT") or
' invoices ("TBINV"), either as a summary with date-period columns or as a detailed line listing.
' TBReportModule resets module-level arrays, counters and group keys, collects filters and dates
' through dialogs, and reads source rows into the Ary* (summary) or Dtl* (detail) arrays. Each row
' gets a fixed-width sort key that ends in its original index, and QSort orders the keys. The
' output loop uses that index to fetch the row, write group headings and lines, and call the
' subtotal routines when a grouping value changes.
Option Strict Off
Option Explicit On

Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json.Linq
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportTBTS

    ''' <summary>
    ''' RptNo is compared with the strings "TBACT" and "TBINV" through late binding, which Option
    ''' Strict Off allows. Any other value skips both filter dialogs and both data readers, so
    ''' nothing is loaded and the report stops at the empty-data check.
    ''' </summary>
    Public Sub TBReportModule(ByRef RptNo As Object)
        'Timesheet report

        MaxArySub = 0
        ' The summary arrays restart with one slot each. Hours, rate and billed figures are
        ' two-dimensional, with the first index as the period column (1 to 7 used) and the second
        ' as the row. The readers are left to grow them and to set TotArySub.
        TotArySub = 0
        ReDim AryCustName(MaxArySub)
        ReDim AryEmployee(MaxArySub)
        ReDim AryActivity(MaxArySub)
        ReDim AryJobCode(MaxArySub)
        ReDim AryHours(7, MaxArySub)
        ReDim AryRate(7, MaxArySub)
        ReDim AryBilledAmount(7, MaxArySub)
        ReDim AryBilledUnits(7, MaxArySub)
        MaxDtlSub = 0
        TotDtlSub = 0
        ReDim Dtl_CustName(MaxDtlSub)
        ReDim Dtl_Employee(MaxDtlSub)
        ReDim Dtl_Activity(MaxDtlSub)
        ReDim Dtl_JobCode(MaxDtlSub)
        ReDim Dtl_Date(MaxDtlSub)
        ReDim Dtl_Ref(MaxDtlSub)
        ReDim Dtl_Hours(MaxDtlSub)
        ReDim Dtl_Rate(MaxDtlSub)
        ReDim Dtl_BilledAmount(MaxDtlSub)
        ReDim Dtl_BilledUnits(MaxDtlSub)
        ' Group and grand total buckets hold up to 8 period columns. The summary loops index them
        ' by column number, and the heading code clears slots 1 to 8.
        ReDim TotHours(8)
        ReDim TotBilled(8)
        ReDim GrTotHours(8)
        ReDim GrTotBilled(8)
        ReDim ColumnCol(8)
        ' RptCol(column, 1) holds the first date and RptCol(column, 2) the last date of each
        ' summary period, both as yyyymmdd strings, for up to 7 columns.
        ReDim RptCol(7, 2)
        EndOfReport = 0
        MaxActivityLen = 30
        MaxEmployeeLen = 30
        ' Flags in this module use -1 for true and 0 for false. NeedHdg starts true so the first
        ' pass through the output loop calls DoNewPage before it writes any row.
        NeedHdg = -1
        NewPage = 0
        LongestActivity = 0
        LongestEmployee = 0
        NbrWdth = 10
        PageNbr = 0
        PrtCancelled = 0 'indicates if the report has been cancelled from the before print dialog
        ShowPrtDialog = -1
        SomethingPrinted = 0
        SortSub = 0
        TotLines = 0
        TotArySub = 0
        sLastCustName = ""
        sLastActivity = ""
        sLastEmployee = ""
        sLastJob = ""
        sLastFirstSetting = ""
        sLastSecondSetting = ""
        sLastThirdSetting = ""
        SecondHours = 0
        SecondAmount = 0
        SecondBilled = 0
        SecondRemaining = 0
        ThirdHours = 0
        ThirdAmount = 0
        ThirdBilled = 0
        ThirdRemaining = 0
        TotalHours = 0
        TotalAmount = 0
        TotalBilled = 0
        TotalRemaining = 0
        GrTotalHours = 0
        GrTotalAmount = 0
        GrTotalBilled = 0
        GrTotalRemaining = 0

        ' An unset body font falls back to 9 point, so one of the four line-count cases below
        ' always matches when PTLines is not given.
        If BodyFont = 0 Then BodyFont = 9 'default
        ' A positive PTLines overrides the font table with the user's portrait and landscape line
        ' counts. Otherwise the counts fall by 3 lines for each point of font size, so 10 point
        ' gives 63 portrait and 45 landscape lines.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If

        ' The filter dialog reports its outcome through the shared ExitOkay. A value of 0 means
        ' the user backed out, so the module-level state is released through MainWrapup before
        ' returning.
        If RptNo = "TBACT" Then
            FilterTBACT.ShowDialog()
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
        End If
        If RptNo = "TBINV" Then
            FilterTBINV.ShowDialog()
            If ExitOkay = 0 Then
                MainWrapup()
                Exit Sub
            End If
        End If

        DailyCols = 0
        WeeklyCols = 0
        MonthlyCols = 0
        If UseDaily Then DailyCols = -1
        If UseWeekly Then WeeklyCols = -1
        If UseMonthly Then MonthlyCols = -1 'set up flags for date options
        SortText = SortTBOption

        If SummaryReport Then
            If UseWeekly Or UseMonthly Then '--------user needs to supply from date missing to date in that source
                ' OnlyFromNeeded is raised only around this ShowDialog call and lowered straight
                ' after, so the flag does not carry over to other uses of DateRangeMth.
                DateRangeMth.OnlyFromNeeded = -1
                If UseWeekly Then DateRangeMth.Label2.Text = "Select the month you require"
                If UseMonthly Then DateRangeMth.Label2.Text = "Select the first month you require"
                DateRangeMth.ShowDialog()
                DateRangeMth.OnlyFromNeeded = 0
                If ExitOkay = 0 Then
                    MainWrapup()
                    Exit Sub
                End If
                UseOnlyFromDate = -1
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                ' Monthly summaries cover six months counted from the chosen from-date month. The
                ' day, month and year are parsed according to WinDateFormat, because DMY and MDY
                ' strings keep the day and the month in swapped positions.
                If UseMonthly Then
                    If WinDateFormat = "DMY" Then
                        sXDay = Left$(sTrnDate, 2)
                        sXMonth = Mid$(sTrnDate, 4, 2)
                        sXYear = Mid$(sTrnDate, 7)
                        If Len(sXYear) = 2 Then sXYear = "20" + sXYear 'handle 2 or 4 digit year
                        DDV = Val(Left$(sFromDate, 2))
                        MMV = Val(Mid$(sFromDate, 4, 2))
                        YYV = Val(Mid$(sFromDate, 7, 4))
                    Else
                        sXDay = Mid$(sTrnDate, 4, 2)
                        sXMonth = Mid$(sTrnDate, 1, 2)
                        sXYear = Mid$(sTrnDate, 7)
                        If Len(sXYear) = 2 Then sXYear = "20" + sXYear 'handle 2 or 4 digit year
                        DDV = Val(Mid$(sFromDate, 4, 2))
                        MMV = Val(Mid$(sFromDate, 1, 2))
                        YYV = Val(Mid$(sFromDate, 7, 4))
                    End If
                    ' Adding 5 to the month gives the sixth month inclusive. For example, a start
                    ' in November gives 11 + 5 = 16, which wraps to April of the following year,
                    ' and MthDays supplies that month's last day.
                    MMV = MMV + 6 - 1
                    If MMV > 12 Then YYV = YYV + 1 : MMV = MMV - 12
                    DDV = MthDays(MMV)
                    sToDate = DateSerial(YYV, MMV, DDV) '<<<<<<<<changed 7.11.10
                End If
            Else '-----------------otherwise if weekly or other columns user selects week ending or week starting
                DateRange.OnlyFromNeeded = -1
                DateRangeLabelText = "Enter the first day of the week you require"
                DateRange.ShowDialog()
                DateRange.OnlyFromNeeded = 0
                If ExitOkay = 0 Then
                    MainWrapup()
                    Exit Sub
                End If
                UseOnlyFromDate = -1
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
            End If

            ' The from-date is parsed again here because both the monthly and the week-start
            ' branches above can lead to the daily and weekly adjustments below.
            If WinDateFormat = "DMY" Then
                DDV = Val(Left$(sFromDate, 2))
                MMV = Val(Mid$(sFromDate, 4, 2))
                YYV = Val(Mid$(sFromDate, 7, 4))
            Else
                DDV = Val(Mid$(sFromDate, 4, 2))
                MMV = Val(Mid$(sFromDate, 1, 2))
                YYV = Val(Mid$(sFromDate, 7, 4))
            End If

            ' Daily columns span seven days. DateSerial absorbs day overflow, so a start on the
            ' 28th of a 30-day month ends on the 4th of the next month.
            If DailyCols Then sToDate = DateSerial(YYV, MMV, DDV + 6) ' display a weeks worth of figues for daily columns
            ' Weekly columns run to the last day of the from-date's month, with the day taken from
            ' MthDays for that month.
            If WeeklyCols Then
                DDV = MthDays(MMV)
                sToDate = DateSerial(YYV, MMV, DDV)
            End If
        End If

        If DetailReport Then
            ' When DatefromKeys is not set, the month-based range dialog supplies both dates.
            ' Otherwise the plain range dialog is used. Each dialog is disposed once its dates are
            ' copied out.
            If Not DatefromKeys Then 'user needs to supply from and to dates
                DateRangeMth.ShowDialog()
                If ExitOkay = 0 Then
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
                If ExitOkay = 0 Then
                    MainWrapup()
                    Exit Sub
                End If
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
                DateRange.Dispose()
            End If
        End If
        ' An escape press leaves straight away, without calling MainWrapup.
        If EscapeKeyPressed = -1 Then Exit Sub

        ' SetDatesForODBC derives the database date strings and the yyyymmdd forms, such as
        ' sFromYMD, that the column set-up below parses by position.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        'read sql
        If Not CustomersHaveBeenReadByID Then
            ' The customer read is repeated for as long as it reports a timeout. It ends early
            ' when the user escapes or cancels.
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = -1 Or ExitOkay = 0 Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If

        If Not MainJobsHaveBeenRead Then ReadMainJobs()
        If Not ActivitiesRead Then ReadActiviesByID()

        If SummaryReport Then

            If DailyCols Then
                'establish 7 days period columns once the daterange has been established
                NbrDays = 0
                ColNbr = 0
                ' The loop below adds one day before it stores each column, so the start is first
                ' moved back a day. For example, 20240301 becomes day 0, which steps back to the
                ' last day of February, and the first pass then rolls forward to 20240301.
                YYV = Val(Left$(sFromYMD, 4))
                MMV = Val(Mid$(sFromYMD, 5, 2))
                DDV = Val(Mid$(sFromYMD, 7, 2))
                DDV = DDV - 1
                If DDV = 0 Then
                    MMV = MMV - 1 'need to go back a month 
                    If MMV = 0 Then
                        YYV = YYV - 1
                        MMV = 12
                    End If
                    DDV = MthDays(MMV)
                End If
                For I = 1 To 7
                    NbrDays = NbrDays + 1
                    ColNbr = ColNbr + 1
                    ' The loop runs exactly seven times, so this guard never fires. Each column
                    ' holds a single day, so its first and last dates are equal.
                    If NbrDays > 7 Then Exit For 'just in case 
                    DDV = DDV + 1
                    If DDV > MthDays(MMV) Then
                        'need to roll month over
                        MMV = MMV + 1
                        If MMV = 13 Then 'need to roll year over
                            YYV = YYV + 1
                            MMV = 1
                        End If
                        DDV = 1
                    End If

                    sXYear = CStr(YYV)
                    sXMonth = CStr(MMV)
                    If Len(sXMonth) = 1 Then sXMonth = "0" + sXMonth
                    sXDay = CStr(DDV)
                    If Len(sXDay) = 1 Then sXDay = "0" + sXDay
                    sFstDate = sXYear + sXMonth + sXDay
                    sLstDate = sXYear + sXMonth + sXDay
                    RptCol(I, 1) = sFstDate
                    RptCol(I, 2) = sLstDate
                Next I
                ' Only seven day columns exist. A user range longer than that, such as 1 to 10
                ' March (10 days), shows a warning, and the report still covers the first seven
                ' days.
                NbrUserDays = DateDiff(DateInterval.Day, CDate(sFromDate), CDate(sToDate)) + 1
                If NbrUserDays > 7 Then
                    sX = "The report will continue for a maximum of seven days" + vbCr + vbCr
                    iMsgR = MsgBox(sX, vbOKOnly, "Time Period")
                End If
            End If

            If WeeklyCols Then
                ' The year and month come from sFromYMD. sFstDay starts as the from-date's day,
                ' and this value becomes the start of column 1 when the month does not begin on a
                ' Monday.
                YYV = Val(Left$(sFromYMD, 4))
                MMV = Val(Mid$(sFromYMD, 5, 2))
                DDV = Val(Mid$(sFromYMD, 7, 2))
                sXYear = CStr(YYV)
                sXMonth = CStr(MMV)
                If Len(sXMonth) = 1 Then sXMonth = "0" + sXMonth
                sFstDay = CStr(DDV)
                If Len(sFstDay) = 1 Then sFstDay = "0" + sFstDay

                ColNbr = 0
                DDV = 0
                ' Every day of the month is visited, and each Monday opens a new column. Days
                ' before the first Monday stay in column 1. If the 1st is a Wednesday, days 1 to 5
                ' form column 1, column 2 starts on the 6th, and each column's last date advances
                ' as later days are seen.
                For I = 1 To 31
                    DDV = DDV + 1
                    sXDay = CStr(DDV)
                    If Len(sXDay) = 1 Then sXDay = "0" + sXDay
                    ' A date string is built in the Windows order so that CDate parses it
                    ' correctly, and the day name is then tested by its first three letters.
                    If WinDateFormat = "DMY" Then sX = sXDay + "/" + sXMonth + "/" + sXYear Else sX = sXMonth + "/" + sXDay + "/" + sXYear
                    sDayOfWeek = WeekdayName(Weekday(CDate(sX)))
                    If Left$(sDayOfWeek, 3) = "Mon" Then
                        ColNbr = ColNbr + 1
                        sFstDay = CStr(DDV)
                        If Len(sFstDay) = 1 Then sFstDay = "0" + sFstDay
                    End If
                    If ColNbr = 0 Then ColNbr = 1
                    sFstDate = sXYear + sXMonth + sFstDay
                    sLstDay = CStr(DDV)
                    If Len(sLstDay) = 1 Then sLstDay = "0" + sLstDay
                    sLstDate = sXYear + sXMonth + sLstDay
                    RptCol(ColNbr, 1) = sFstDate
                    RptCol(ColNbr, 2) = sLstDate
                    ' Stopping at MthDays for the month ends the loop at the month's real last day
                    ' rather than at the 31st.
                    If DDV = MthDays(MMV) Then Exit For
                Next I
            End If

            If MonthlyCols Then
                'establish run of user determined months ready for column settings
                If NbrMthsYtd > 6 Then
                    sX = "The report will continue for a maximum of six months" + vbCr + vbCr
                    iMsgR = MsgBox(sX, vbOKOnly, "Time Period")
                    NbrMthsYtd = 6
                End If
                YYV = Val(Left$(sFromYMD, 4))
                MMV = Val(Mid$(sFromYMD, 5, 2))
                ' The month is stepped back one, wrapping January to December of the previous
                ' year, because the loop increments before it stores. The first column is
                ' therefore the from-date's own month.
                MMV = MMV - 1
                If MMV = 0 Then
                    YYV = YYV - 1 'need to go back a month 
                    MMV = 12
                End If
                For I = 1 To NbrMthsYtd
                    MMV = MMV + 1 'bump month by one to get back to first month
                    If MMV = 13 Then 'need to roll year over
                        YYV = YYV + 1
                        MMV = 1
                    End If
                    sXYear = CStr(YYV)
                    sXMonth = CStr(MMV)
                    If Len(sXMonth) = 1 Then sXMonth = "0" + sXMonth
                    sLstDay = CStr(MthDays(MMV))
                    ' Each month column runs from day 01 to the day given by MthDays. For example,
                    ' month 04 of 2024 gives 20240401 to 20240430.
                    sFstDate = sXYear + sXMonth + "01"
                    sLstDate = sXYear + sXMonth + sLstDay
                    RptCol(I, 1) = sFstDate
                    RptCol(I, 2) = sLstDate
                Next I
                ' The column count used later for monthly summaries is fixed at six here.
                ColNbr = 6
            End If
        End If

        ' The readers fill either the summary Ary* arrays with TotArySub or the detail Dtl* arrays
        ' with TotDtlSub, depending on the report mode.
        If RptNo = "TBACT" Then
            ReadTBActivitySlips()
            sX = TotalBilledFlag
        End If
        If RptNo = "TBINV" Then
            ReadTBInvoices()
        End If

        ' A report with no rows for its mode ends with a message and MainWrapup, before any sort
        ' or Excel work begins.
        If SummaryReport And TotArySub = 0 Then
            sTxt = "No entries found in the date range specified "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        If DetailReport And TotDtlSub = 0 Then
            sTxt = "No entries found in the date range specified "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        'sorting
        If SummaryReport Then
            ' Summary sort keys are 65 characters long. Columns 1 to 30 hold the first grouping
            ' value and 31 to 60 the second, each cut to 30 characters. Columns 61 to 65 hold the
            ' row's array index padded to five digits, so row 42 becomes "00042". Equal names
            ' therefore keep their read order.
            ReDim SortArray(TotArySub)
            SortLen = 65
            SortSub = 0
            For ArySub = 1 To TotArySub
                sCrtCustName = Left$(AryCustName(ArySub), 30)
                sCrtActivity = Left$(AryActivity(ArySub), 30)
                sCrtEmployee = Left$(AryEmployee(ArySub), 30)
                sXJob = Left$(AryJobCode(ArySub), 30)
                sXSub = CStr(ArySub)
                Do While Len(sXSub) <> 5
                    sXSub = "0" + sXSub
                Loop

                SortSub = SortSub + 1
                SortArray(SortSub) = Space$(SortLen)

                ' The two letters of SortText name the first and second grouping fields: A is
                ' activity, C is customer, E is employee and J is job. A code outside this list
                ' leaves the key as blanks.
                If SortText = "AC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "AE" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "AJ" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sXJob
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "CA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "CE" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "CJ" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sXJob
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "EA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "EC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "JA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXJob
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                ElseIf SortText = "JC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXJob
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 5) = sXSub
                End If

            Next ArySub
            TotSortSub = TotArySub
        End If

        If DetailReport Then
            ' Detail sort keys are 101 characters long. Columns 1 to 60 hold the two grouping
            ' values. Columns 61 to 90 hold a third value, which is another name field when
            ' SortTBThird is "T" and the date otherwise. Columns 91 to 96 hold the date and 97 to
            ' 101 hold the padded index.
            ReDim SortArray(TotDtlSub)
            SortLen = 101
            SortSub = 0
            For DtlSub = 1 To TotDtlSub
                sCrtCustName = Left$(Dtl_CustName(DtlSub), 30)
                sCrtActivity = Left$(Dtl_Activity(DtlSub), 30)
                sCrtEmployee = Left$(Dtl_Employee(DtlSub), 30)
                sXJob = Left$(Dtl_JobCode(DtlSub), 30)
                sXDate = Dtl_Date(DtlSub)
                ' The row's date is put through FlipDateNZ before it goes into the key, so that
                ' text ordering of the key decides the date order.
                FlipDateNZ(sXDate)
                sXSub = CStr(DtlSub)
                Do While Len(sXSub) <> 5
                    sXSub = "0" + sXSub
                Loop

                SortSub = SortSub + 1
                SortArray(SortSub) = Space$(SortLen)

                If SortText = "AC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtEmployee
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "AE" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sCrtEmployee
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtCustName
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "CA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtEmployee
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "CE" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sCrtEmployee
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtActivity
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "EA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtCustName
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "EC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    If SortTBThird = "T" Then
                        Mid$(SortArray(SortSub), 61, 30) = sCrtActivity
                    Else
                        Mid$(SortArray(SortSub), 61, 30) = sXDate
                    End If
                    Mid$(SortArray(SortSub), 91, 6) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "DA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXDate
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "DC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXDate
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "DE" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXDate
                    Mid$(SortArray(SortSub), 31, 30) = sCrtEmployee
                    Mid$(SortArray(SortSub), 61, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                End If
                ' This second chain builds the keys for the job-based codes (AJ, CJ, JA, JC), with
                ' the date in columns 61 to 90.
                If SortText = "AJ" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sXJob
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "AC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 91, 5) = sXSub
                ElseIf SortText = "CA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 91, 5) = sXSub
                ElseIf SortText = "CJ" Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 30) = sXJob
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "JA" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXJob
                    Mid$(SortArray(SortSub), 31, 30) = sCrtActivity
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                ElseIf SortText = "JC" Then
                    Mid$(SortArray(SortSub), 1, 30) = sXJob
                    Mid$(SortArray(SortSub), 31, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 61, 30) = sXDate
                    Mid$(SortArray(SortSub), 97, 5) = sXSub
                End If

            Next DtlSub
            TotSortSub = TotArySub
        End If
        'sort the array to required sequence
        QSort(SortArray, 1, SortSub, sSortOrder)

        ' Summary period columns take letters from column B onward, one for each period. For
        ' example, seven daily columns use B to H, so sLastCol is H and the line total goes in
        ' TotalCol I.
        If SummaryReport Then 'different column layout
            If DailyCols Then NbrCols = ColNbr
            If WeeklyCols Then NbrCols = ColNbr
            If MonthlyCols Then NbrCols = ColNbr
            sX = "ABCDEFGHIJKL"
            NextCol = 2
            For I = 1 To NbrCols
                ColumnCol(I) = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
            Next I
            sLastCol = Mid$(sX, NextCol - 1, 1)
            TotalCol = Mid$(sX, NextCol, 1)
        End If

        ' The detail layout depends on the sort. Date sorts put the date in A, then name, other
        ' and, for TBACT only, a second other column. Other sorts use name in A, other in B and
        ' date in C. Reference, units and rate follow, then, for TBACT, total amount, billed and
        ' remaining. TBINV ends at the billed column.
        If DetailReport Then 'different column layout
            sX = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            If SortText = "DA" Or SortText = "DC" Or SortText = "DE" Then
                DateCol = "A"
                NextCol = 2
                NameCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
                OtherCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
                If RptNo = "TBACT" Then
                    Other2Col = Mid$(sX, NextCol, 1)
                    NextCol = NextCol + 1
                End If
                DateReport = -1
            Else
                NameCol = "A"
                NextCol = 2
                OtherCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
                DateCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
                DateReport = 0
            End If
            RefCol = Mid$(sX, NextCol, 1)
            NextCol = NextCol + 1
            UnitCol = Mid$(sX, NextCol, 1)
            NextCol = NextCol + 1
            RateCol = Mid$(sX, NextCol, 1)
            NextCol = NextCol + 1
            ' sLeftCol and sRightCol mark the numeric block, from units to the last amount column.
            ' Number formatting is applied across that span on each row.
            sLeftCol = UnitCol
            If RptNo = "TBACT" Then
                TotAmtCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If
            BilledAmtCol = Mid$(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = BilledAmtCol
            If RptNo = "TBACT" Then
                RemainingAmtCol = Mid$(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = RemainingAmtCol
            End If

        End If

        ' Page breaks are counted against the portrait line count, and TotLines tracks the lines
        ' used on the current page.
        RptLines = PtrtLines
        sLeftSort = Left$(SortText, 1)


        'open excel
        OutputFileType = "EXCEL"
        ' Output always goes to an Excel file. If the user cancels the file choice, the routine
        ' returns without opening a workbook.
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = 0
            PrintToFile = -1
            ExcelFile = -1
            ExcelOutputFile = True
        Else
            Exit Sub
        End If
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1
        ExcelFile = -1
        ShowPrtDialog = 0 'no print dialog required with exel fie

        ' The loop walks the sorted keys, not the raw arrays. Each key's last five characters give
        ' back the index of its source row.
        For ArySub = 1 To SortSub

            ' A full page forces DoNewPage before the next row is written. DoNewPage receives
            ' TotLines by reference, so it can restart the line count.
            If TotLines >= RptLines Then
                NewPage = -1
                NeedHdg = 0
            End If

            If NeedHdg Or NewPage Then DoNewPage(TotLines)

            If PrtCancelled Then GoTo ExitReport 'don't try to continue after cancel print selected
            'enable demo mode which restricts that maximum number of pages that can be printed
            If SKRunMode = "Demo" And TotLines > 30 And Not Clearwater Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                GoTo ExitReport
            End If

            If SummaryReport Then '<<<<<<<< immediate second problem
                'after the sort, need a decylar of the sort sub and use that to pick up the original AJB data
                CrtSub = Val(Right$(SortArray(ArySub), 5))
                sCrtCustName = AryCustName(CrtSub)
                sCrtActivity = AryActivity(CrtSub)
                sCrtEmployee = AryEmployee(CrtSub)
                sCrtJob = AryJobCode(CrtSub)
            End If

            If DetailReport Then '<<<<<<<< immediate second problem
                'after the sort, need a decylar of the sort sub and use that to pick up the original AJB data
                CrtSub = Val(Right$(SortArray(ArySub), 5))
                sCrtCustName = Dtl_CustName(CrtSub)
                sCrtActivity = Dtl_Activity(CrtSub)
                sCrtEmployee = Dtl_Employee(CrtSub)
                sCrtJob = Dtl_JobCode(CrtSub)
            End If

            ' The first and second settings come from the left and right letters of SortText. The
            ' third setting is the name field that the two sort letters leave out, set only for
            ' the six codes built from A, C and E.
            sFirstSort = Left$(SortText, 1)
            If sFirstSort = "A" Then sCrtFirstSetting = sCrtActivity
            If sFirstSort = "C" Then sCrtFirstSetting = sCrtCustName
            If sFirstSort = "E" Then sCrtFirstSetting = sCrtEmployee
            If sFirstSort = "J" Then sCrtFirstSetting = sCrtJob

            sSecondSort = Right$(SortText, 1)
            If sSecondSort = "A" Then sCrtSecondSetting = sCrtActivity
            If sSecondSort = "C" Then sCrtSecondSetting = sCrtCustName
            If sSecondSort = "E" Then sCrtSecondSetting = sCrtEmployee
            If sSecondSort = "J" Then sCrtSecondSetting = sCrtJob

            If SortText = "AC" Then sCrtThirdSetting = sCrtEmployee
            If SortText = "AE" Then sCrtThirdSetting = sCrtCustName
            If SortText = "CA" Then sCrtThirdSetting = sCrtEmployee
            If SortText = "CE" Then sCrtThirdSetting = sCrtActivity
            If SortText = "EA" Then sCrtThirdSetting = sCrtCustName
            If SortText = "EC" Then sCrtThirdSetting = sCrtActivity

            If SummaryReport Then

                ' This first pass adds up the row's period values without writing anything, so
                ' that rows whose values sum to zero are skipped. With TotalBilledFlag "T", a
                ' value is hours times rate, so 3 hours at 50 gives 150. Otherwise the stored
                ' billed amount is used.
                LineTot = 0
                For ColNbr = 1 To NbrCols 'determine lines worth of data. Can be empty
                    If ShowValue Then
                        If TotalBilledFlag = "T" Then
                            ColV = (AryHours(ColNbr, CrtSub) * AryRate(ColNbr, CrtSub))
                        Else
                            ColV = (AryBilledAmount(ColNbr, CrtSub))
                        End If
                        LineTot = LineTot + ColV
                        FmtDecimals = 2
                    End If
                    If ShowHours Then
                        ColV = AryHours(ColNbr, CrtSub)
                        LineTot = LineTot + ColV
                        FmtDecimals = 2
                    End If
                Next ColNbr
                If LineTot = 0 Then GoTo NextArray

                ' A new customer closes the previous customer's subtotals, but only once a
                ' customer has been seen, since the last-name variable starts empty. The heading
                ' requires at least 10 lines left on the page, and the column totals for slots 1
                ' to 8 are cleared for the new group.
                If SortText = "CA" Or SortText = "CE" Then
                    If sCrtCustName <> sLastCustName Then
                        If sLastCustName <> "" Then SummarySubTotals()
                        If TotLines >= RptLines - 10 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If

                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtCustName
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        For I = 1 To 8
                            TotHours(I) = 0
                            TotBilled(I) = 0
                        Next I
                        sLastCustName = sCrtCustName
                    End If
                End If

                ' Activity, employee and job groups follow the same pattern as customer groups,
                ' but ask for only 6 free lines before they start a new page.
                If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Then
                    If sCrtActivity <> sLastActivity Then
                        If sLastActivity <> "" Then SummarySubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtActivity
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        For I = 1 To 8
                            TotHours(I) = 0
                            TotBilled(I) = 0
                        Next I
                        sLastActivity = sCrtActivity
                    End If
                End If

                If SortText = "EC" Or SortText = "EA" Then
                    If sCrtEmployee <> sLastEmployee Then
                        If sLastEmployee <> "" Then SummarySubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtEmployee
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        For I = 1 To 8
                            TotHours(I) = 0
                            TotBilled(I) = 0
                        Next I
                        sLastEmployee = sCrtEmployee
                    End If
                End If

                If SortText = "JA" Then
                    If sCrtJob <> sLastJob Then
                        If sLastJob <> "" Then SummarySubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtJobName & "  (" & sCrtJobCode & ")"
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        For I = 1 To 8
                            TotHours(I) = 0
                            TotBilled(I) = 0
                        Next I
                        sLastJob = sCrtJob
                    End If
                End If

                ' The indented row label is the second grouping value, placed under the bold
                ' first-level heading.
                If SortText = "AC" Or SortText = "EC" Then XLWS.Cells(XLRow, "A").Value = Space$(3) + sCrtCustName
                If SortText = "CA" Or SortText = "EA" Or SortText = "JA" Then XLWS.Cells(XLRow, "A").Value = Space$(3) + sCrtActivity
                If SortText = "AE" Or SortText = "CE" Then XLWS.Cells(XLRow, "A").Value = Space$(3) + sCrtEmployee
                If SortText = "AJ" Then XLWS.Cells(XLRow, "A").Value = Space$(3) + sCrtJob

                LineTot = 0
                XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "#,##0.00"

                ' Each period value is added to the group's column totals and to the line total.
                ' The cell receives whatever ColV holds after both optional blocks, which is the
                ' hours figure when both ShowValue and ShowHours are set.
                For ColNbr = 1 To NbrCols
                    If ShowValue Then
                        If TotalBilledFlag = "T" Then
                            ColV = (AryHours(ColNbr, CrtSub) * AryRate(ColNbr, CrtSub))
                        Else
                            ColV = (AryBilledAmount(ColNbr, CrtSub))
                        End If
                        TotBilled(ColNbr) = TotBilled(ColNbr) + ColV
                        LineTot = LineTot + ColV
                        FmtDecimals = 2
                    End If
                    If ShowHours Then
                        ColV = AryHours(ColNbr, CrtSub)
                        TotHours(ColNbr) = TotHours(ColNbr) + ColV
                        LineTot = LineTot + ColV
                        FmtDecimals = 2
                    End If
                    FmtStr = ColV
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    XLWS.Cells(XLRow, ColumnCol(ColNbr)).Value = FmtStr
                Next ColNbr

                ' The line total is formatted like the period cells and written in the column just
                ' after the last period.
                FmtStr = LineTot
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                XLWS.Cells(XLRow, TotalCol).Value = FmtStr
                XLRow = XLRow + 1

            End If


            If DetailReport Then

                ' For activity slips, the row's full value is hours times rate, and the billed
                ' part is taken from the stored billed amount.
                If RptNo = "TBACT" Then
                    TotV = Dtl_Hours(CrtSub) * Dtl_Rate(CrtSub)
                    TotV1 = Dtl_BilledAmount(CrtSub)
                End If

                'if sort sequence is by the task and the customer or employee changes then output a change name line
                If SortText = "EC" Or SortText = "CE" Then sX1 = "   " + sCrtActivity
                If SortText = "AE" Or SortText = "EA" Or SortText = "AJ" Or SortText = "JA" Then sX1 = "   " + sCrtCustName 'and project task
                If SortText = "AC" Or SortText = "CA" Then sX1 = "   " + sCrtEmployee

                'because of the option to exclude columns and sort by data, the columns do not necessarily correspond to the sort order, so must use different loop
                If SortText = "DA" Then
                    sX1 = sCrtActivity
                    If RptNo = "TBACT" Then
                        sX2 = sCrtEmployee
                        sX3 = sCrtCustName
                    Else
                        sX2 = sCrtCustName
                    End If
                ElseIf SortText = "DC" Then
                    sX1 = sCrtCustName
                    If RptNo = "TBACT" Then
                        sX2 = sCrtEmployee
                        sX3 = sCrtActivity
                    Else
                        sX2 = sCrtActivity
                    End If
                ElseIf SortText = "DE" Then
                    sX1 = sCrtEmployee
                    If RptNo = "TBACT" Then
                        sX2 = sCrtActivity
                        sX3 = sCrtCustName
                    Else
                        sX2 = sCrtCustName
                    End If
                Else
                    sX = Right$(SortText, 1)
                    If sX = "A" Then sX2 = sCrtActivity
                    If sX = "C" Then sX2 = sCrtCustName
                    If sX = "E" Then sX2 = sCrtEmployee
                End If

                'handle sub totals here
                If RptNo = "TBACT" And SortTBThird = "T" Then
                    If sCrtThirdSetting <> sLastThirdSetting Or sCrtFirstSetting <> sLastFirstSetting Then
                        If sLastThirdSetting <> "" And Not ThirdAmount = 0 Then
                            SettingTotalFlag = "T"
                            SecondarySubTotals()
                        End If
                    End If
                End If

                ' On a change of the second or first setting, the third-level total is written
                ' before the second-level one, so the inner subtotal always comes out first.
                If sCrtSecondSetting <> sLastSecondSetting Or sCrtFirstSetting <> sLastFirstSetting Then
                    If sLastThirdSetting <> "" And Not ThirdAmount = 0 Then
                        SettingTotalFlag = "T"
                        SecondarySubTotals()
                    End If
                    If sLastSecondSetting <> "" And Not SecondAmount = 0 Then
                        SettingTotalFlag = "S"
                        SecondarySubTotals()
                    End If
                End If

                ' A new first-level group flushes any pending second-level subtotal, then the
                ' group's DetailSubTotals, before its bold heading is written. The second-level
                ' call here reuses whichever SettingTotalFlag was set last.
                If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Then
                    If sCrtActivity <> sLastActivity Then
                        If sCrtSecondSetting <> sLastSecondSetting Then
                            If sLastSecondSetting <> "" And Not SecondAmount = 0 Then SecondarySubTotals()
                        End If
                        If sLastActivity <> "" Then DetailSubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If

                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtActivity
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        sLastActivity = sCrtActivity
                    End If
                End If

                If SortText = "CA" Or SortText = "CE" Then
                    If sCrtCustName <> sLastCustName Then
                        If sCrtSecondSetting <> sLastSecondSetting Then
                            If sLastSecondSetting <> "" And Not SecondAmount = 0 Then SecondarySubTotals()
                        End If
                        If sLastCustName <> "" Then DetailSubTotals()
                        If TotLines >= RptLines - 10 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If

                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtCustName
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        sLastCustName = sCrtCustName
                    End If
                End If

                If SortText = "EC" Or SortText = "EA" Then
                    If sCrtEmployee <> sLastEmployee Then
                        If sCrtSecondSetting <> sLastSecondSetting Then
                            If sLastSecondSetting <> "" And Not SecondAmount = 0 Then SecondarySubTotals()
                        End If
                        If sLastEmployee <> "" Then DetailSubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If

                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtEmployee
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        sLastEmployee = sCrtEmployee
                    End If
                    ' In employee-first sorts, the second setting is also recorded here, before
                    ' the end-of-row update.
                    sLastSecondSetting = sCrtSecondSetting
                End If

                If SortText = "JA" Then
                    If sCrtJob <> sLastJob Then
                        If sCrtSecondSetting <> sLastSecondSetting Then
                            If sLastSecondSetting <> "" And Not SecondAmount = 0 Then SecondarySubTotals()
                        End If
                        If sLastJob <> "" Then DetailSubTotals()
                        If TotLines >= RptLines - 6 Then
                            NewPage = -1
                            NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage(TotLines)
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtJobName & "  (" & sCrtJobCode & ")"
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        sLastJob = sCrtJob
                    End If
                End If

                sCrtJob = Dtl_JobCode(CrtSub)
                sCrtDate = Dtl_Date(CrtSub)
                sCrtRef = Dtl_Ref(CrtSub)
                sCrtHours = CStr(Dtl_Hours(CrtSub))
                sCrtRate = CStr(Dtl_Rate(CrtSub))
                sCrtBilledAmt = CStr(Dtl_BilledAmount(CrtSub))

                XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "#,##0.00"

                ' For activity slips, remaining is value minus billed. For example, 2.5 hours at
                ' 80 gives 200, and with 150 billed, 50 remains. The three figures go into the
                ' total, billed and remaining columns.
                If RptNo = "TBACT" Then
                    TotV = Dtl_Hours(CrtSub) * Dtl_Rate(CrtSub)
                    sCrtTotAmt = CStr(TotV)
                    TotV1 = Dtl_BilledAmount(CrtSub)
                    sCrtBilledAmt = CStr(TotV1)
                    TotV2 = TotV - TotV1
                    sCrtRemainingAmt = CStr(TotV2)

                    XLWS.Cells(XLRow, NameCol).Value = sX1
                    XLWS.Cells(XLRow, OtherCol).Value = sX2
                    If DateReport Then
                        XLWS.Cells(XLRow, Other2Col).Value = sX3
                    End If
                    ' The leading apostrophe makes Excel store the date as text exactly as given,
                    ' so it is not converted into an Excel date.
                    XLWS.Cells(XLRow, DateCol).Value = "'" + sCrtDate
                    XLWS.Cells(XLRow, RefCol).Value = sCrtRef
                    XLWS.Cells(XLRow, UnitCol).Value = sCrtHours
                    XLWS.Cells(XLRow, RateCol).Value = sCrtRate
                    XLWS.Cells(XLRow, TotAmtCol).Value = sCrtTotAmt
                    XLWS.Cells(XLRow, BilledAmtCol).Value = sCrtBilledAmt
                    XLWS.Cells(XLRow, RemainingAmtCol).Value = sCrtRemainingAmt
                End If

                ' Invoice rows have no value or remaining columns. TotV holds the billed amount so
                ' that the accumulators below add invoiced money.
                If RptNo = "TBINV" Then
                    TotV = Dtl_BilledAmount(CrtSub)
                    XLWS.Cells(XLRow, NameCol).Value = sX1
                    XLWS.Cells(XLRow, OtherCol).Value = sX2
                    XLWS.Cells(XLRow, DateCol).Value = "'" + sCrtDate
                    XLWS.Cells(XLRow, RefCol).Value = sCrtRef
                    XLWS.Cells(XLRow, UnitCol).Value = sCrtHours
                    XLWS.Cells(XLRow, RateCol).Value = sCrtRate
                    XLWS.Cells(XLRow, BilledAmtCol).Value = sCrtBilledAmt
                End If

                XLRow = XLRow + 1

                ' The same row figures are added to four levels (second, third, group and grand).
                ' The subtotal routines read these when each level closes.
                SecondHours = SecondHours + Dtl_Hours(CrtSub)
                SecondAmount = SecondAmount + TotV
                SecondBilled = SecondBilled + Dtl_BilledAmount(CrtSub)
                SecondRemaining = SecondRemaining + TotV2
                ThirdHours = ThirdHours + Dtl_Hours(CrtSub)
                ThirdAmount = ThirdAmount + TotV
                ThirdBilled = ThirdBilled + Dtl_BilledAmount(CrtSub)
                ThirdRemaining = ThirdRemaining + TotV2
                TotalHours = TotalHours + Dtl_Hours(CrtSub)
                TotalAmount = TotalAmount + TotV
                TotalBilled = TotalBilled + Dtl_BilledAmount(CrtSub)
                TotalRemaining = TotalRemaining + TotV2
                GrTotalHours = GrTotalHours + Dtl_Hours(CrtSub)
                GrTotalAmount = GrTotalAmount + TotV
                GrTotalBilled = GrTotalBilled + Dtl_BilledAmount(CrtSub)
                GrTotalRemaining = GrTotalRemaining + TotV2
            End If

            ' The last-seen settings are updated only for rows that are written. Summary rows
            ' skipped through NextArray keep the previous values, so a zero line never triggers a
            ' subtotal.
            sLastFirstSetting = sCrtFirstSetting
            sLastSecondSetting = sCrtSecondSetting
            sLastThirdSetting = sCrtThirdSetting
            SomethingPrinted = -1
            TotLines = TotLines + 1
NextArray:
        Next ArySub

        ' EndOfReport is set only when the loop runs to the end. The demo and cancel jumps reach
        ' ExitReport with it still 0.
        EndOfReport = -1

ExitReport:

        If Not PrtCancelled Then
            If SomethingPrinted Then

                ' The note names the sort order from the two letters of SortText. For example,
                ' "CE" gives "Sorted by Customer / Employee".
                sNote = "Sorted by "
                If Left$(SortText, 1) = "A" Then sNote = sNote + "Activity"
                If Left$(SortText, 1) = "C" Then sNote = sNote + "Customer"
                If Left$(SortText, 1) = "E" Then sNote = sNote + "Employee"
                If Left$(SortText, 1) = "J" Then sNote = sNote + "Job"
                If Left$(SortText, 1) = "D" Then sNote = sNote + "Date"
                If Right$(SortText, 1) = "A" Then sNote = sNote + " / Activity"
                If Right$(SortText, 1) = "C" Then sNote = sNote + " / Customer"
                If Right$(SortText, 1) = "E" Then sNote = sNote + " / Employee"
                If Right$(SortText, 1) = "J" Then sNote = sNote + " / Job"
                If Right$(SortText, 1) = "D" Then sNote = sNote + " / Date"

                ' The final summary closes the last group. It then loads the grand column totals
                ' into the group buckets and sets SortText to "GR", so the second SummarySubTotals
                ' call writes the grand totals.
                If SummaryReport Then
                    SummarySubTotals()
                    For I = 1 To 8
                        TotHours(I) = GrTotHours(I)
                        TotBilled(I) = GrTotBilled(I)
                    Next I
                    SortText = "GR"
                    SummarySubTotals()
                    XLWS.Cells(XLRow, "A").Value = sNote
                    XLRow = XLRow + 1
                End If

                If DetailReport Then
                    ' The detail finish writes the levels from inner to outer: the third-level
                    ' total (TBACT only), the pending second-level total, the last group's
                    ' DetailSubTotals, and the grand total under the "GR" code.
                    If RptNo = "TBACT" And SortTBThird = "T" Then
                        If EndOfReport Or sCrtThirdSetting <> sLastThirdSetting Or sCrtFirstSetting <> sLastFirstSetting Then
                            If sLastThirdSetting <> "" And Not ThirdAmount = 0 Then
                                SettingTotalFlag = "T"
                                SecondarySubTotals()
                            End If
                        End If
                    End If

                    If sLastSecondSetting <> "" Then
                        SettingTotalFlag = "S"
                        SecondarySubTotals()
                    End If
                    DetailSubTotals()
                    SortText = "GR"
                    DetailSubTotals()
                    XLWS.Cells(XLRow, "A").Value = sNote
                    XLRow = XLRow + 1
                End If

            Else
                ' The notice appears only when every row was skipped or nothing reached the sheet.
                ' A cancelled print skips both the totals and this message.
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If
        ' MainWrapup is called on every path that reaches ExitReport, whether the report finished
        ' or was cancelled.
        MainWrapup()

    End Sub

End Module
