Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling
Imports MYOB.AccountRight.SDK.Services.TimeBilling

''' <summary>
''' Time Billing (Job Detail) ASJD and Payroll Timesheet Summary PAYTS. Both read the activity
''' slips of a date range and group them by customer, then by job (number or name order, as the
''' filter form says), with job, customer and grand totals. ASJD lists every slip; PAYTS lists
''' every slip (detail) or one line per employee and job (summary). Module fields keep their
''' values between runs, so the routine resets what it uses.
''' </summary>
Module ReportASD

    ''' <summary>Customers tagged for this user. No tags are kept, so FilterPTS offers all customers.</summary>
    Public CustFilterNbr As Short

    Private Lines As Integer
    Private LnCust(), LnJob(), LnJobKey(), LnDate(), LnYMD(), LnRef(), LnEmp(), LnAct() As String
    Private LnQty(), LnRate(), LnAmt(), LnBilled() As Decimal
    ''' <summary>Totals by level (1 job, 2 customer, 3 grand) of quantity (0), amount (1) and billed (2).</summary>
    Private Tots(3, 2) As Decimal

    ''' <summary>
    ''' Builds either report in Excel: it reads the filter and date forms, gathers every slip in the
    ''' range, folds the slips into the Ln arrays, sorts them by a fixed-width key and writes them
    ''' with running totals. A cancelled form or a failed read ends through MainWrapup before
    ''' anything is written.
    ''' </summary>
    Public Sub ASReportModule(ByRef RptNo As Object)
        Dim Detail, UseID, UseHours, Unallocated As Boolean
        Dim LastCust As String = "", LastJob As String = "", Emp As String

        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0 : Lines = 0
        Array.Clear(Tots, 0, Tots.Length)

        ' Any RptNo other than "ASJD" runs PAYTS. UseID is only set on the ASJD path, so PAYTS
        ' always shows activity names.
        If RptNo = "ASJD" Then
            FilterASD.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            Detail = True
            UseID = FilterASD.UseActID <> 0
            UseHours = FilterASD.UseHoursRate <> 0
        Else
            FilterPTS.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            Detail = DetailReport
            UseHours = True
        End If
        Unallocated = FilterASD.IncludeUnallocated

        ' Both date forms fill the same five date strings, and SetDatesForODBC then derives the
        ' ODBC dates that the slip filter uses.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        ' The activity arrays are loaded only once per session and are needed by the lookup below.
        If Not ActivitiesRead Then ReadActiviesByID()

        ' Every page is read before any slip is kept, as the time billing reports do.
        Dim Service As New ActivitySlipService(APIConfig, Nothing, APITokens)
        Dim Slips As New List(Of ActivitySlip)
        Try
            Dim Page = Service.GetRange(APIDataFile, "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date le datetime'" & sODBCToDate & "'", APICredentials)
            Slips.AddRange(Page.Items)
            Do Until Page.NextPageLink Is Nothing
                Page = Service.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
                Slips.AddRange(Page.Items)
            Loop
        Catch ex As Exception
            MessageBox.Show("Error while reading Activity Slips: " & vbNewLine & InterpretMYOBException(ex), "An Error has occured ")
            MainWrapup() : Exit Sub
        End Try

        ' Index 0 stays unused and each slip adds at most one line, so Slips.Count + 1 elements
        ' always hold every line.
        ReDim LnCust(Slips.Count), LnJob(Slips.Count), LnJobKey(Slips.Count), LnDate(Slips.Count), LnYMD(Slips.Count), LnRef(Slips.Count)
        ReDim LnEmp(Slips.Count), LnAct(Slips.Count), LnQty(Slips.Count), LnRate(Slips.Count), LnAmt(Slips.Count), LnBilled(Slips.Count)
        For Each b In Slips
            If b.Job Is Nothing And Not Unallocated Then Continue For
            sCrtCustName = If(b.Customer Is Nothing, "No Customer", b.Customer.Name)
            Emp = If(b.Provider Is Nothing, "", b.Provider.Name)
            If b.Job Is Nothing Then
                sCrtJobCode = "" : sCrtJobName = "Unallocated"
            Else
                sCrtJobCode = UCase(b.Job.Number) : sCrtJobName = b.Job.Name
            End If
            ' The activity's ID, name and hourly flag come from the activity list.
            sCrtActivityName = "" : sX = ""
            ' This is a linear scan of the activity list. If the slip has no activity or its UID
            ' is not in the list, the name stays empty and sX stays "".
            For I = 1 To TotActivitySub
                If b.Activity IsNot Nothing AndAlso DT_ActivityUID(I) = b.Activity.UID.ToString Then
                    sCrtActivityName = If(UseID, DT_ActivityNumber(I), DT_ActivityName(I)) : sX = DT_ActivityIsHourly(I)
                    Exit For
                End If
            Next I
            ' With hours chosen, only hourly activities count their units as hours.
            QtyV = b.UnitCount
            ' For example, 3 units of a non-hourly activity count as 0 hours. Their amount below
            ' is still 3 times the rate, because the amount uses UnitCount and not QtyV.
            If UseHours And sX <> "Y" Then QtyV = 0
            ArySub = 0
            ' A summary run merges slips with the same customer, job text and employee into one
            ' line. A detail run always starts a new line.
            If Not Detail Then
                For I = 1 To Lines
                    If LnCust(I) = sCrtCustName And LnJob(I) = Trim(sCrtJobCode & " " & sCrtJobName) And LnEmp(I) = Emp Then ArySub = I : Exit For
                Next I
            End If
            ' Only a new line takes the date, reference, activity and rate, and only on detail
            ' runs. Summary lines keep them empty or zero, since merged slips may differ.
            If ArySub = 0 Then
                Lines += 1 : ArySub = Lines
                LnCust(ArySub) = sCrtCustName : LnJob(ArySub) = Trim(sCrtJobCode & " " & sCrtJobName) : LnEmp(ArySub) = Emp
                LnJobKey(ArySub) = If(SortbyJob, sCrtJobCode, sCrtJobName)
                If LnJobKey(ArySub) = "" Then LnJobKey(ArySub) = "~" ' unallocated last
                LnDate(ArySub) = If(Detail, Format(b.Date, If(WinDateFormat = "DMY", "dd/MM/yyyy", "MM/dd/yyyy")), "")
                LnYMD(ArySub) = If(Detail, b.Date.ToString("yyyyMMdd"), "")
                LnRef(ArySub) = If(Detail, b.DisplayID, "") : LnAct(ArySub) = If(Detail, sCrtActivityName, "")
                LnRate(ArySub) = If(Detail, b.Rate, 0)
            End If
            LnQty(ArySub) += QtyV
            LnAmt(ArySub) += b.UnitCount * b.Rate
            LnBilled(ArySub) += b.AlreadyBilledAmount
        Next

        ' Lines is zero when the range has no slips, or when every slip lacked a job and
        ' unallocated slips were excluded.
        If Lines = 0 Then
            iMsgR = MsgBox("No entries found in the date range specified ", vbOKOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' Key: customer 1-30, job 31-60, date or employee 61-90, pointer 91-95.
        ReDim SortArray(Lines)
        For I = 1 To Lines
            SortArray(I) = Space(95)
            Mid(SortArray(I), 1, 30) = Left(LnCust(I), 30)
            Mid(SortArray(I), 31, 30) = Left(LnJobKey(I), 30)
            Mid(SortArray(I), 61, 30) = Left(If(Detail, LnYMD(I) & LnRef(I), LnEmp(I)), 30)
            Mid(SortArray(I), 91, 5) = CStr(I)
        Next I
        QSort(SortArray, 1, Lines, sSortOrder)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then Exit Sub
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1 : ExcelFile = True : ShowPrtDialog = 0
        HdgText = If(RptNo = "ASJD", "Time Billing - Job Detail", "Payroll Timesheet " & If(Detail, "Detail", "Summary"))
        HdgText2 = "" : MergeCols = "CF"
        ' With FitToPagesWide set to 1 and FitToPagesTall set to False, the sheet prints one page
        ' wide and as many pages tall as it needs.
        XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then MainWrapup() : Exit Sub
        Dim Hdg() As String = {"Date", "ID No", "Employee", "Activity", If(UseHours, "Hours", "Units"), "Rate", "Amount", "Billed"}
        For I = 0 To 7 : XLWS.Cells(XLRow, I + 1).Value = Hdg(I) : Next I
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "H")).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "H")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Columns("A:D").ColumnWidth = 14 : XLWS.Columns("E:H").ColumnWidth = 10
        XLRow += 1

        For SortSub = 1 To Lines
            CrtSub = Val(Right(SortArray(SortSub), 5))
            ' In demo mode, output stops once more than 30 lines are written. PrtCancelled then
            ' also suppresses the closing totals.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            ' A change of customer or job closes the open job total first. A customer change also
            ' writes the customer total and heading, and the job heading is repeated even when the
            ' job text is the same.
            If LnCust(CrtSub) <> LastCust Or LnJob(CrtSub) <> LastJob Then
                ' LastJob is empty only before the first row, so no total is written ahead of the
                ' first group.
                If LastJob <> "" Then WriteTotal(1, "Total " & LastJob)
                If LnCust(CrtSub) <> LastCust Then
                    If LastCust <> "" Then
                        WriteTotal(2, "Total " & LastCust)
                        ' Page breaks go before each customer after the first, only when
                        ' NewPageFlag is set.
                        If NewPageFlag Then XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 1))
                    End If
                    XLWS.Cells(XLRow, "A").Value = LnCust(CrtSub)
                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    XLRow += 1 : LastCust = LnCust(CrtSub)
                End If
                LastJob = LnJob(CrtSub)
                XLWS.Cells(XLRow, "A").Value = "  Job: " & LastJob
                XLRow += 1
            End If
            ' The leading apostrophe makes Excel keep the date as text instead of converting it.
            XLWS.Cells(XLRow, "A").Value = "'" & LnDate(CrtSub)
            XLWS.Cells(XLRow, "B").Value = LnRef(CrtSub)
            XLWS.Cells(XLRow, "C").Value = LnEmp(CrtSub)
            XLWS.Cells(XLRow, "D").Value = LnAct(CrtSub)
            XLWS.Cells(XLRow, "E").Value = LnQty(CrtSub)
            ' Summary lines have no single rate, so column F is left blank for them.
            If Detail Then XLWS.Cells(XLRow, "F").Value = LnRate(CrtSub)
            XLWS.Cells(XLRow, "G").Value = LnAmt(CrtSub)
            XLWS.Cells(XLRow, "H").Value = LnBilled(CrtSub)
            XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, "H")).NumberFormat = "#,##0.00"
            ' Each line adds to all three levels. WriteTotal clears a level once it is written, so
            ' level 1 restarts with each job, level 2 with each customer, and level 3 runs for the
            ' whole report.
            For Lvl As Integer = 1 To 3
                Tots(Lvl, 0) += LnQty(CrtSub) : Tots(Lvl, 1) += LnAmt(CrtSub) : Tots(Lvl, 2) += LnBilled(CrtSub)
            Next Lvl
            XLRow += 1 : TotLines += 1
            SomethingPrinted = True
        Next SortSub
        ' The final job and customer totals are written here, because the loop only closes a group
        ' when the next one starts.
        If Not PrtCancelled Then
            WriteTotal(1, "Total " & LastJob)
            WriteTotal(2, "Total " & LastCust)
            WriteTotal(3, "Grand Total")
        End If
        MainWrapup()
    End Sub

    ''' <summary>Writes the totals of one level in bold under a line and clears them.</summary>
    Private Sub WriteTotal(Lvl As Integer, Caption As String)
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "H")).Font.Bold = True
        ' The rule goes under the row above, so it separates the last detail line or lower total
        ' from this total.
        XLWS.Range(XLWS.Cells(XLRow - 1, "E"), XLWS.Cells(XLRow - 1, "H")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, "H")).NumberFormat = "#,##0.00"
        XLWS.Cells(XLRow, "A").Value = Caption
        XLWS.Cells(XLRow, "E").Value = Tots(Lvl, 0)
        XLWS.Cells(XLRow, "G").Value = Tots(Lvl, 1)
        XLWS.Cells(XLRow, "H").Value = Tots(Lvl, 2)
        Tots(Lvl, 0) = 0 : Tots(Lvl, 1) = 0 : Tots(Lvl, 2) = 0
        ' A job total is followed directly by the next row. Customer and grand totals leave one
        ' blank row after them.
        XLRow += If(Lvl = 1, 1, 2)
    End Sub

End Module
