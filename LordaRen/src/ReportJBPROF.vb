Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

''' <summary>
''' Job Profitability (JBPROF): income, cost of sales, gross profit, expenses and net profit of each
''' selected job, from the job register over the date range (reaching back LookBackYears before it).
''' Also holds the steps the other job reports of this set share: dates, tick boxes and workbook rows.
''' </summary>
Module ReportJBPROF

    Public Sub JBPROFReportModule(ByRef RptNo As String)
        If Not JobDates() Then Exit Sub
        FilterJBPROF.ShowDialog()
        If Not ExitOkay OrElse Not JobsRead() Then MainWrapup() : Exit Sub

        ' Jobs are picked by job, or by their manager or contact (JobSelectionMethod J, M or C).
        Dim Groups As New List(Of String), Items As New List(Of CLstItem)
        Dim JobGroup(TotJobSub) As String
        For JobSub = 1 To TotJobSub
            If JobHeader(JobSub) = "Y" Then Continue For
            If JobSelectionMethod = "M" Then JobGroup(JobSub) = JobManager(JobSub) & ""
            If JobSelectionMethod = "C" Then JobGroup(JobSub) = JobContact(JobSub) & ""
            If JobSelectionMethod <> "M" And JobSelectionMethod <> "C" Then
                Items.Add(New CLstItem(JobCode(JobSub) & "  " & JobName(JobSub), JobSub))
            ElseIf Not Groups.Contains(JobGroup(JobSub)) Then
                Groups.Add(JobGroup(JobSub))
                Items.Add(New CLstItem(JobGroup(JobSub), Groups.Count))
            End If
        Next
        If Not JobTicks("JBPROF", Items, AryTBItemSelected, If(Groups.Count = 0, Nothing, If(JobSelectionMethod = "M", "Managers", "Contacts"))) Then Exit Sub

        ' Income (4-, 8-), cost of sales (5-) and expenses (6-, 9-) of each job.
        Dim Figs(TotJobSub, 3) As Decimal
        Dim FromYM As Integer = Val(Left(sFromYMD, 6)) - 100 * LookBackYears, ToYM As Integer = Val(Left(sToYMD, 6))
        Try
            Dim Svc As New JobRegisterService(APIConfig, Nothing, APITokens)
            Dim Pg As PagedCollection(Of JobRegister) = Svc.GetRange(APIDataFile, "", APICredentials)
            Do
                For Each JR As JobRegister In Pg.Items
                    If JR.Year * 100 + JR.Month < FromYM Or JR.Year * 100 + JR.Month > ToYM Then Continue For
                    JobSub = BinarySearch(JobCode, UCase(JR.Job.Number), TotJobSub)
                    Select Case Left(JR.Account.DisplayID, 1)
                        Case "4", "8" : N = 1
                        Case "5" : N = 2
                        Case "6", "9" : N = 3
                        Case Else : N = 0
                    End Select
                    If JobSub > 0 And N > 0 Then Figs(JobSub, N) += JR.Activity
                Next
                If Pg.NextPageLink Is Nothing Then Exit Do
                Pg = Svc.GetRange(APIDataFile, Pg.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            MsgBox("Error when reading Job transactions: " & vbCrLf & InterpretMYOBException(ex))
            MainWrapup() : Exit Sub
        End Try

        ' Sorted by manager or contact first, then by job name or number.
        Dim Keys As New List(Of String)
        For JobSub = 1 To TotJobSub
            If JobHeader(JobSub) = "Y" Then Continue For
            If Groups.Count = 0 Then N = JobSub Else N = Groups.IndexOf(JobGroup(JobSub)) + 1
            If AryTBItemSelected(N) = 0 Then Continue For
            If ShowWithActivityOnly And Figs(JobSub, 1) = 0 And Figs(JobSub, 2) = 0 And Figs(JobSub, 3) = 0 Then Continue For
            Keys.Add(Left(JobGroup(JobSub) & Space(40), 40) & Left(If(SortbyJobName, JobName(JobSub), JobCode(JobSub)) & Space(40), 40) & JobSub)
        Next
        Keys.Sort(StringComparer.Ordinal)

        If Not JobWorkbook("Job Profitability", JobDefinition, "Name", "Income", "Cost of Sales", "Gross Profit", "Expenses", "Net Profit", "Profit %") Then Exit Sub
        Dim Tot(3) As Decimal, sLastGroup As String = Nothing
        For Each sKey As String In Keys
            JobSub = Val(Mid(sKey, 81))
            If Groups.Count > 0 And JobGroup(JobSub) <> sLastGroup Then
                If NewPageFlag And sLastGroup IsNot Nothing Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 1))
                If Not JobRow(True, JobGroup(JobSub)) Then Exit For
                sLastGroup = JobGroup(JobSub)
            End If
            For I = 1 To 3 : Tot(I) += Figs(JobSub, I) : Next
            If Not ProfitRow(JobCode(JobSub), JobName(JobSub), Figs(JobSub, 1), Figs(JobSub, 2), Figs(JobSub, 3)) Then Exit For
        Next
        If Not PrtCancelled Then ProfitRow("Total", "", Tot(1), Tot(2), Tot(3), True)
        MainWrapup()
    End Sub

    ''' <summary>
    ''' One job's row; a profit percentage under HighlightPercent is shaded when highlighting is on.
    ''' </summary>
    Private Function ProfitRow(sCode As String, sName As String, Inc As Decimal, Cos As Decimal, Exps As Decimal, Optional Bold As Boolean = False) As Boolean
        Dim Pcnt As Decimal = 0
        If Inc <> 0 Then Pcnt = Math.Round((Inc - Cos - Exps) / Inc * 100, 2)
        If Not JobRow(Bold, sCode, sName, Inc, Cos, Inc - Cos, Exps, Inc - Cos - Exps, Pcnt) Then Return False
        If UseHighLightPercent And Not Bold And Pcnt < HighlightPercent Then XLWS.Range(XLWS.Cells(XLRow - 1, 1), XLWS.Cells(XLRow - 1, 8)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
        Return True
    End Function

    ''' <summary>
    ''' Asks for the report dates (DateRangeMth, or DateRange when dates are keyed) and sets the
    ''' report's date globals. False when cancelled.
    ''' </summary>
    Friend Function JobDates() As Boolean
        Dim Dlg As Object = DateRangeMth
        If DatefromKeys Then Dlg = DateRange
        Dlg.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Return False
        sFromDate = Dlg.FromDateX : sToDate = Dlg.ToDateX
        sStartFY = Dlg.StartFinancialYear : sEndFY = Dlg.EndFinancialYear
        Dlg.Dispose()
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        Return Not EscapeKeyPressed
    End Function

    ''' <summary>Reads the jobs unless they are held already.</summary>
    Friend Function JobsRead() As Boolean
        If FullJobsHaveBeenRead And TotJobSub > 0 Then Return True
        ReadJobsByID(LongestJobCode)
        Return ExitOkay And Not EscapeKeyPressed
    End Function

    ''' <summary>
    ''' Shows the tick-box list; FilterTickBoxes writes the ticks into the array named by sArray,
    ''' which is passed here as Selected and sized to cover the items and the jobs. sWhat names the
    ''' items (the job definition when omitted).
    ''' </summary>
    Friend Function JobTicks(sArray As String, Items As List(Of CLstItem), ByRef Selected() As Short, Optional sWhat As String = Nothing) As Boolean
        N = 0
        FilterTickBoxes.LstGroup.Items.Clear()
        For Each It As CLstItem In Items
            FilterTickBoxes.LstGroup.Items.Add(It)
            If It.ItemID > N Then N = It.ItemID
        Next
        ReDim Selected(Math.Max(N, TotJobSub)) : ReDim TickBoxUID(N)
        FilterTickBoxes.CurrentArray = sArray
        If sWhat Is Nothing Then sWhat = JobDefinition
        FilterTickBoxes.Text = sWhat
        FilterTickBoxes.LblHeading.Text = "Select your " & sWhat
        FilterTickBoxes.TotTBSub = N
        FilterTickBoxes.CanPreSelect = 0
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs)
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then MainWrapup()
        Return ExitOkay
    End Function

    ''' <summary>
    ''' Asks for the output file, opens the workbook and writes the report heading and the column
    ''' titles. False when the file is not chosen.
    ''' </summary>
    Friend Function JobWorkbook(sHeading As String, ParamArray Titles() As String) As Boolean
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then MainWrapup() : Return False
        ExcelFile = True : ExcelOutputFile = True
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1 : NeedHdg = True : NewPage = False : PageNbr = 0 : TotLines = 0
        PrtCancelled = False : SomethingPrinted = False : ShowPrtDialog = False
        HdgText = sHeading : HdgText2 = ""
        MergeCols = "A" & Chr(64 + Titles.Length)
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        JobRow(True, Titles)
        XLWS.Range(XLWS.Cells(XLRow - 1, 1), XLWS.Cells(XLRow - 1, Titles.Length)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        Return True
    End Function

    ''' <summary>
    ''' Writes one row from column A (amounts as numbers, Nothing leaves a cell empty). A trial run
    ''' stops after 30 rows with the cease-printing line, and then this returns False.
    ''' </summary>
    Friend Function JobRow(Bold As Boolean, ParamArray Values() As Object) As Boolean
        If SKRunMode = "Demo" And XLRow > 30 And Not Lorlaro Then
            If Not PrtCancelled Then XLWS.Cells(XLRow + 1, 1).Value = sCeasePrinting
            PrtCancelled = True
            Return False
        End If
        For I = 0 To Values.Length - 1
            If TypeOf Values(I) Is Decimal Then XLWS.Cells(XLRow, I + 1).NumberFormat = "#,##0.00"
            XLWS.Cells(XLRow, I + 1).Value = Values(I)
        Next
        If Bold Then XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, Values.Length)).Font.Bold = True
        XLRow += 1 : TotLines += 1
        SomethingPrinted = True
        Return True
    End Function

End Module
