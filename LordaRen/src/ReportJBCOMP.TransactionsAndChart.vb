' Reads the journal transactions for a date range from an AccountRight company file in pages of
' 100, then posts each job-tagged amount to the report's account balances. Paging fills TempCol
' first; only after an empty page ends the loop is each transaction's lines walked. A line counts
' only if it has a job code found in the sorted job arrays, a non-zero amount, and an account code
' starting at "4" or above. The job arrays are reset here, and GetJobDetails is left to fill them.
' MakeJobListChart separately builds an Excel chart from a range on the data sheet.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Sale
Imports Excel = Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact

Partial Module ReportJBCOMP

    ''' <summary>
    ''' Clears the counters and shrinks every job array to a single element, index 0.
    ''' </summary>
    Public Sub Read_COMP_JournalTransactions()
        FiguresFound = 0
        TotCatgySub = 0
        MaxCatgySub = 0

        ' TotJobSub is now 0, so the first line carrying a job number calls GetJobDetails instead
        ' of searching.
        TotJobSub = TotCatgySub
        MaxJobSub = MaxCatgySub
        ReDim JobUID(MaxJobSub)
        ReDim JobCode(MaxJobSub)
        ReDim JobName(MaxJobSub)
        ReDim JobDescr(MaxJobSub)
        ReDim JobHeader(MaxJobSub)
        ReDim JobLevel(MaxJobSub)
        ReDim JobStart(MaxJobSub)
        ReDim JobFinish(MaxJobSub)
        ReDim JobManager(MaxJobSub)
        ReDim JobParentUID(MaxJobSub)
        ReDim JobParentCode(MaxJobSub)
        ReDim JobOpBal(MaxJobSub)
        ReDim JobIsInactive(MaxJobSub)
        ReDim JobFlag(MaxJobSub)
        ReDim JobIsActive(MaxJobSub)

        Dim R3 As Integer = 0

        ReadingDBase.Msg.Text = "Requesting Job transactions ..."
        ReadingDBase.Show()
        Dim JournalTransactionService As JournalTransactionService

        Dim AllRecords As Contracts.Version2.PagedCollection(Of GeneralLedger.JournalTransaction)
        JournalTransactionService = New JournalTransactionService(APIConfig, Nothing, APITokens)
        Dim TempCol As New Collection
        Dim SingleRec As New GeneralLedger.JournalTransaction

        ' Skip starts at -100 so the first pass through the loop requests skip 0, then 100, 200
        ' and so on.
        PageTopV = 100
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                ' Half-open date filter: from sODBCFromDate up to but not including the day after
                ' the end date, so the whole last day is included.
                sX = "?$filter=DateOccurred ge datetime'" + sODBCFromDate + "' and DateOccurred lt datetime'" + sAPIToDatePlusOne + "'&$top=" + CStr(PageTopV) + "&$skip=" + CStr(PageSkipV)
                AllRecords = JournalTransactionService.GetRange(APIDataFile, sX, APICredentials, Nothing)
                ' An empty page is the only normal way out of the loop.
                If AllRecords.Items.Count = 0 Then
                    Exit Do
                End If

                For Each SingleRec In AllRecords.Items
                    TempCol.Add(SingleRec)
                Next

            Catch ex As Exception
                sX = "Error while reading Job Transactions: " + vbCrLf
                sX += InterpretMYOBException(ex)

                ' When TimeOutError is set the user may choose to carry on; any other error always
                ' stops the read.
                If TimeOutError <> Nothing Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If

                ' Continuing restarts paging from skip 0 and empties TempCol, so no transaction is
                ' collected twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = Nothing
                TempCol.Clear()

            End Try
        Loop
        For Each SingleRec In TempCol
            ' On the first transaction the waiting dialog gives way to a progress bar sized to the
            ' number of transactions collected.
            If R3 = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TempCol.Count
                Progress.Text = "Reading transaction details ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sXDate = Left(SingleRec.DateOccurred, 10)
            sJournalType = SingleRec.JournalType.ToString
            sTransType = SingleRec.SourceTransaction.TransactionType

            For LineNbr = 0 To SingleRec.Lines.Count - 1
                Try
                    ' The code is uppercased to match JobCode; a lone apostrophe counts as no job.
                    sCrtJobCode = UCase(SingleRec.Lines(LineNbr).Job.Number)
                    If sCrtJobCode = "'" Then sCrtJobCode = ""
                    If sCrtJobCode = "" Then Continue For
                    JobSub = 0
                    If TotJobSub > 0 Then
                        ' BinarySearch needs JobCode sorted; a result below 1 means not found,
                        ' since index 0 is unused.
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else
                        'We read the file to find the structure of jobs, then sort the job arrays into JobCode order.
                        GetJobDetails()
                    End If
                    If JobSub < 1 Then Continue For
                Catch ex As Exception
                    ' Nothing is 0 for an Integer, so a line that throws here is skipped by the
                    ' next test.
                    JobSub = Nothing
                End Try
                If JobSub < 1 _
                Or SingleRec.Lines(LineNbr).Amount = 0 Then
                    Continue For
                End If

                Try
                    ' Reading just Income and Expense accounts
                    sCrtAcCode = SingleRec.Lines(LineNbr).Account.DisplayID
                    ' This is a string comparison on the first character, so accounts starting "1"
                    ' to "3" are dropped.
                    If Left(sCrtAcCode, 1) < "4" Then Continue For

                    ' find account number, and printing position, if any
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    Continue For
                End Try
                sCrtLD = Left(sCrtAcCode, 1)
                XAmt = SingleRec.Lines(LineNbr).Amount
                IsCreditValue = False
                If SingleRec.Lines(LineNbr).IsCredit Then IsCreditValue = True
                ' Signs are adjusted so that income credits and expense debits come out positive.
                ' For example, a credit of 100 to a "4" account stays 100, a debit of 100 to it
                ' becomes -100, and a credit of 100 to a "5" account becomes -100.
                If IsCreditValue Then
                    If sCrtLD = "1" _
                    Or sCrtLD = "5" _
                    Or sCrtLD = "6" _
                    Or sCrtLD = "9" Then
                        XAmt = 0 - XAmt
                    End If
                Else
                    If sCrtLD = "2" _
                    Or sCrtLD = "3" _
                    Or sCrtLD = "4" _
                    Or sCrtLD = "8" Then
                        XAmt = 0 - XAmt
                    End If
                End If
                If XAmt <> 0 Then
                    ' Reorders characters 7-10, 4-5 and 1-2 into a year-month-day string.
                    sXThisDate = Mid(sXDate, 7, 4) + "-" + Mid(sXDate, 4, 2) + "-" + Left(sXDate, 2)
                    ' The balance update reads the shared XAmt, AcSub, JobSub and sXThisDate set
                    ' just above.
                    JBCol_UpdateAccountBalance(AryAcBal)
                End If
            Next

            JobRecsRead = -1

            R3 = R3 + 1
            ' Keeps the bar's Value from passing its Maximum.
            If R3 > Progress.PBar.Maximum Then
                Continue For
            End If
            Progress.PBar.Value = R3
            Application.DoEvents()
        Next

        ' With no transactions the loop never closed the waiting dialog.
        If R3 = 0 Then
            ReadingDBase.Close()
        End If

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

    Private Sub MakeJobListChart()
        Try
            ' The code relies on the new sheet being named "Sheet2" and the existing data sheet
            ' being "Sheet1".
            XLWB.Sheets.Add(Before:=XLWB.Sheets(1))
            Dim xlWsChart = XLWB.Sheets("Sheet2")
            XLWS = XLWB.Sheets("Sheet2")
            XLWS.Activate()
            HopOutOfNewPage = True
            PageNbr = 0
            NeedHdg = True
            XLRow = 1
            SomethingPrinted = 0

            DoNewPage()

            XLWB.Sheets("Sheet1").Name = "Data Sheet"
            XLWB.Sheets("Sheet2").Name = "Chart Sheet"

            ChartNbr = 0

            NHeight = 300
            NLeft = 30
            NTop = 150

            ' The range comes from the shared first and last column and row strings.
            sRange = sFirstCol + sFirstRow + ":" + sLastCol + sLastRow ' "A1:G3"

            BarChart = XLWB.Charts.Add
            With BarChart
                .SetSourceData(Source:=XLWB.Worksheets("Data Sheet").Range(sRange))
                .ChartType = Excel.XlChartType.xlBarClustered
                ' A clustered bar chart is the default; COLUMN, LINE and PIE override it.
                If ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLineMarkers
                If ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie

                .HasTitle = True
                sX = "JOB LIST" + vbCrLf
                sX += ReportDate
                .ChartTitle.Text = sX
                .ChartTitle.Font.Size = 12
                .ChartTitle.Font.Color = ColorTranslator.ToOle(Color.BlueViolet)

                .HasLegend = True
                .Legend.Font.ColorIndex = 5
                .Legend.Font.Size = 12

                ' Each column of the range becomes one series, named from ColumnName(1) to
                ' ColumnName(ColNbr).
                .PlotBy = Excel.XlRowCol.xlColumns
                For I = 1 To ColNbr
                    .SeriesCollection(I).Name = ColumnName(I)
                    .SeriesCollection(I).HasDataLabels = True
                Next
                sX = CStr(XLWB.Worksheets(1).Name)
                ' Embeds the chart as an object on the first worksheet, which is the sheet just
                ' added and renamed "Chart Sheet".
                .Location(Where:=Excel.XlChartLocation.xlLocationAsObject, Name:=sX)
            End With

            ChartNbr = ChartNbr + 1
            ' The chart is found by its default name, "Chart 1" on this first chart. Its width
            ' grows by 50 points per job, so 4 jobs give 300.
            With xlWsChart.ChartObjects("Chart " & ChartNbr).Chart
                .Parent.Width = 100 + 50 * TotSortedJobs
                .Parent.Height = NHeight
                .Parent.Left = NLeft
                .parent.top = NTop
            End With

        Catch ex As Exception
            ' Any failure in building the chart lands here; the reply is stored in N.
            N = MsgBox("We have a problem finalising the chart", vbOKCancel)
        End Try
    End Sub


End Module
