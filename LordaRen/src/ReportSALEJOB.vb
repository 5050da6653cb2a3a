' Builds a sales-by-job report and writes it to an Excel worksheet. SalesByJobModule asks for a
' date range, loads jobs, customers and accounts, and gathers job sale lines. Service sales are
' read in windows of up to three months; item and professional sales are read over the whole
' range. It can merge lines per job UID for the summary format, lets the user tick jobs, and sorts
' the chosen lines by a fixed-width key of job, customer and date. It then writes rows with
' invoice, customer, job and grand totals. PrintTotals and DoNewPage share module and global state
' with it (XLRow, the column letters, TotV1/TotV2, sTotalType, sTxt, sNote, NeedRGB, NeedHdg), so
' each caller must set those values just before calling.
Imports Microsoft.Office.Interop

Module ReportSALEJOB
    ''' <summary>
    ''' Per sale line, nonzero once the line's amount has been added into an earlier line with the
    ''' same job UID (summary format only). Flagged lines get no sort key, so they are never
    ''' written.
    ''' </summary>
    Dim SaleAddedForSummary() As Short
    ''' <summary>
    ''' Per job, nonzero once the job has been added to the tick-box list, so no job is listed
    ''' twice.
    ''' </summary>
    Dim JobShownInTickBox() As Short
    ''' <summary>
    ''' Invoice total and balance of the most recent invoice started; used for the "IT" total row
    ''' when the invoice, customer or job changes.
    ''' </summary>
    Dim LastTotalV, LastBalanceV As Decimal
    ''' <summary>
    ''' Customer running totals, cleared at each customer change and printed as "CT" only when the
    ''' customer had more than one invoice.
    ''' </summary>
    Dim TotCustAmount, TotCustBalance As Decimal
    ''' <summary>
    ''' Job running totals, cleared at each job change and printed as "JT".
    ''' </summary>
    Dim TotJobAmount, TotJobBalance As Decimal
    ''' <summary>
    ''' Hold the full ODBC date range while the windowed read loop overwrites
    ''' sODBCFromDate/sODBCToDate; restored after the loop.
    ''' </summary>
    Dim sCopyFromDate, sCopyToDate As String
    ''' <summary>
    ''' Column letter for the "N days" overdue text, set in the column layout step.
    ''' </summary>
    Dim OverDueCol As String

    ''' <summary>
    ''' Drives the whole report: dialogs, reads, optional summary merge, job tick boxes, sort, then
    ''' one pass over the sorted keys that writes detail or summary rows and prints totals on each
    ''' invoice, customer and job break.
    ''' </summary>
    Public Sub SalesByJobModule(ByRef RptNo As String)

        NeedRGB = False

        NbrCustomers = 0
        NbrWdth = 11
        NewPage = 0
        ' NeedHdg starts as -1 (True), so the first job break calls DoNewPage and writes the
        ' headings before any data row.
        NeedHdg = -1
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        SomethingPrinted = 0
        TotLines = 0
        TotCustAmount = 0
        TotCustBalance = 0
        TotJobAmount = 0
        TotJobBalance = 0
        GTAmount = 0
        GTBalance = 0
        sLastJob = ""
        sLastUID = ""
        sTotalType = ""

        ' Both date dialogs return the same four values; cancelling either calls MainWrapup and
        ' ends the report.
        If Not DatefromKeys Then

            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()

        Else

            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()

        End If

        If EscapeKeyPressed Then Exit Sub

        ' Converts the chosen range into the ODBC date strings used below; the window loop reads
        ' sODBCToDate as "YYYY-MM-DD" by character position.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        sX = sTodaysDate

        ' Jobs are read only when they have not been fully read, or when none are loaded.
        If Not FullJobsHaveBeenRead Or TotJobSub = 0 Then

            ReadJobsByID(LongestJobCode)
            If Not Okay Then Exit Sub
            If EscapeKeyPressed Then Exit Sub
            If Not ExitOkay Then Exit Sub  '   Cancel Button

        End If

        ' JobType holds, per job, the word that follows "Job Type: " in its description. It stays
        ' empty when the marker is missing.
        ReDim JobType(TotJobSub)

        For JobSub = 1 To TotJobSub
            N = InStr(JobDescr(JobSub), "Job Type: ")
            If N > 0 Then
                ' Skips the 10 characters of "Job Type: " and keeps the text up to the next space.
                ' For example, "... Job Type: Repair urgent" gives sX = "Repair urgent", J = 7, K
                ' = 6, JobType = "Repair".
                sX = Mid(JobDescr(JobSub), N + 10)
                J = InStr(sX, " ")
                If J = 0 Then
                    JobType(JobSub) = sX
                Else
                    K = J - 1
                    JobType(JobSub) = Left(sX, K)
                End If
            End If
        Next

        FilterSALEJOB.ShowDialog()
        If Not ExitOkay Then
            Exit Sub
        End If

        If Not CustomersHaveBeenReadByID Then

            ' Customer reading is retried for as long as it reports TimeOutError. A failure or
            ' Escape abandons the report.
            Do

                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If Not Okay Then Exit Sub
                If EscapeKeyPressed Then Exit Sub

            Loop Until Not TimeOutError

        End If

        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
        If EscapeKeyPressed Then Exit Sub

        ' The sale line arrays start empty with a count of 0 before the three reads below.
        ' TotJobSaleArySub counts the lines once they have run.
        TotJobSaleArySub = 0
        MaxJobSaleArySub = 0
        ReDim SaleJobSaleJobUID(MaxJobSaleArySub)
        ReDim SaleJobSaleJobSub(MaxJobSaleArySub)
        ReDim SaleJobSaleAcSub(MaxJobSaleArySub)
        ReDim SaleJobSaleCustSub(MaxJobSaleArySub)
        ReDim SaleJobSaleSrc(MaxJobSaleArySub)
        ReDim SaleJobSaleDate(MaxJobSaleArySub)
        ReDim SaleJobSaleRef(MaxJobSaleArySub)
        ReDim SaleJobSaleDescr(MaxJobSaleArySub)
        ReDim SaleJobSaleTotal(MaxJobSaleArySub)
        ReDim SaleJobSaleLineAmt(MaxJobSaleArySub)
        ReDim SaleJobSaleBalance(MaxJobSaleArySub)

        sCopyFromDate = sODBCFromDate
        sCopyToDate = sODBCToDate

        ' Reads service sales in windows, so no single query covers the whole range. The first
        ' window starts at the chosen from date. Each later window starts on the 1st of the month
        ' after the previous window's end.
        N = 0
        Do

            N = N + 1
            If N = 1 Then
                sODBCFromDate = sODBCFromDate
            Else
                sYY = Left(sODBCToDate, 4)
                YY = Val(sYY)
                sMM = Mid(sODBCToDate, 6, 2)
                MM = Val(sMM)
                sDD = Right(sODBCToDate, 2)
                DD = Val(sDD)
                MM = MM + 1
                If MM > 12 Then MM = MM - 12 : YY = YY + 1
                sYY = YY
                sMM = MM
                If Len(sMM) = 1 Then sMM = "0" & sMM
                sDD = "01"
                sODBCFromDate = sYY & "-" & sMM & "-" & sDD
            End If

            sYY = Left(sODBCFromDate, 4)
            YY = Val(sYY)
            sMM = Mid(sODBCFromDate, 6, 2)
            MM = Val(sMM)
            sDD = Right(sODBCFromDate, 2)
            DD = Val(sDD)
            ' The window end is two months after the start month, on the last day given by
            ' MthDays. For example, a start of 2023-11-15 gives MM = 13, which wraps to 1 and YY
            ' 2024, so the end is 2024-01 plus that month's last day. The next window then starts
            ' at 2024-02-01.
            MM = MM + 2
            If MM > 12 Then MM = MM - 12 : YY = YY + 1
            sYY = YY
            sMM = MM
            If Len(sMM) = 1 Then sMM = "0" & sMM
            DD = MthDays(MM)
            sDD = DD
            sODBCToDate = sYY & "-" & sMM & "-" & sDD

            ' Plain string comparison works here because the dates are zero-padded "YYYY-MM-DD"
            ' strings.
            If sODBCFromDate > sCopyToDate Then Exit Do

            ' Clamps the last window so no sales after the chosen end date are read.
            If sODBCToDate > sCopyToDate Then sODBCToDate = sCopyToDate

            ReadSimpleJobServiceSales()
            If Not Okay Then Exit Sub
            If EscapeKeyPressed Then Exit Sub
            If sODBCToDate >= sCopyToDate Then Exit Do '     Contains last month's sales.

        Loop

        ' Restores the full range, so the item and professional reads below each cover the whole
        ' period in one call.
        sODBCFromDate = sCopyFromDate
        sODBCToDate = sCopyToDate

        '  Now get Simple Job Item sales.

        ReadSimpleJobItemSales()
        If Not Okay Then Exit Sub
        If EscapeKeyPressed Then Exit Sub

        ReadSimpleJobProfessionalSales()
        If Not Okay Then Exit Sub
        If EscapeKeyPressed Then Exit Sub

        ' With no lines, only a message is shown and nothing is written to Excel.
        If TotJobSaleArySub = 0 Then
            N = MsgBox("No Sales found within the dates selected")
        Else
            N = MsgBox("Finished reading " & TotJobSaleArySub & " transaction lines. ")

            If ReportFormat = "S" Then
                ReDim SaleAddedForSummary(TotJobSaleArySub)
                For Salesub = 1 To TotJobSaleArySub

                    CustSub = SaleJobSaleCustSub(Salesub)
                    sXCustName = Left(DT_CustName(CustSub), 20)
                    sCrtUID = SaleJobSaleJobUID(Salesub)
                    If SaleAddedForSummary(Salesub) Then Continue For '    Already added via a previous match.
                    For J = 1 To TotJobSaleArySub
                        If SaleJobSaleJobUID(J) = sCrtUID And J <> Salesub Then '  Match found.
                            SaleJobSaleLineAmt(Salesub) = SaleJobSaleLineAmt(Salesub) + SaleJobSaleLineAmt(J)
                            SaleAddedForSummary(J) = True
                        End If
                    Next

                Next '  Salesub
            End If '    Summary report

            ' The tick-box arrays are first sized by the sale count, then AryTBJobSelected is
            ' resized to the job count, because the tick results are read back by job sub.
            ReDim AryTBJobSelected(TotJobSaleArySub) '  Array to save status of selected TickBoxes.
            ReDim TickBoxUID(TotJobSaleArySub)
            ReDim JobShownInTickBox(TotJobSub)
            FilterTickBoxes.LstGroup.Items.Clear()

            For Salesub = 1 To TotJobSaleArySub

                JobSub = SaleJobSaleJobSub(Salesub)
                ' Each job appears once in the tick box list, and only when it matches any chosen
                ' job type. Lines with no job (JobSub 0) are not listed, so they are left out.
                If SelectedJobType <> "" Then
                    If JobType(JobSub) <> SelectedJobType Then Continue For
                End If
                If JobSub = 0 Or JobShownInTickBox(JobSub) Then Continue For
                sX = JobCode(JobSub) & "  " & JobName(JobSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
                JobShownInTickBox(JobSub) = True

            Next '  sale sub

            ' Preserve keeps entries already present while the array is sized so that indexes
            ' 1..TotJobSub are valid for the loops below.
            ReDim Preserve AryTBJobSelected(TotJobSub)
            FilterTickBoxes.CurrentArray = "SALEJOB"
            FilterTickBoxes.Text = JobDefinition
            FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
            FilterTickBoxes.TotTBSub = TotJobSub
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = True
            ' The form's Load handler is called directly after its settings are assigned, then the
            ' form is shown modally. Cancel ends the report.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then Exit Sub

            ' Counts the ticked jobs. SelectedJobSub is kept only when exactly one is ticked, so
            ' DoNewPage can name that job in the heading; otherwise it is 0.
            TotSelectedJobs = 0
            For I = 1 To TotJobSub
                If AryTBJobSelected(I) <> 0 Then
                    SelectedJobSub = I
                    TotSelectedJobs = TotSelectedJobs + 1
                End If
            Next
            If TotSelectedJobs > 1 Then SelectedJobSub = 0

            ' Column letters are handed out in order. Summary gives A customer, B amount, C
            ' balance, D overdue, E notes. Detail inserts date, invoice number and description
            ' after the customer, so amount moves to E and notes to H.
            sX = "ABCDEFGHIJKLMNOP"
            NextCol = 1

            CustNameCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            If ReportFormat = "D" Then
                DateCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
                InvNoCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
                DescrCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            End If
            AmountCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            BalanceCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            OverDueCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            NotesCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1

            sRightCol = NotesCol

            ' Page line counts come from PTLines/LSLines when set. Otherwise they depend on the
            ' body font. A font outside 9-12 leaves PtrtLines and LscpLines unchanged.
            If PTLines > 0 Then
                PtrtLines = PTLines
                LscpLines = LSLines
            Else
                If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
                If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
                If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
                If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
            End If
            RptLines = PtrtLines

            ' Each sort key is 46 characters: job name 1-15, customer 16-35, date 36-41, and the
            ' sale line index 42-46. Sorting therefore groups lines by job, then customer, then
            ' date. The index lets each row be found again from the key.
            PrnOrient = 1
            SortLen = 46
            ReDim SortArray(TotJobSaleArySub)
            SortSub = 0
            For Salesub = 1 To TotJobSaleArySub

                JobSub = SaleJobSaleJobSub(Salesub)
                sCrtJobName = Left(JobName(JobSub), 15)
                ' Lines whose job was not ticked, and summary lines already merged into another,
                ' get no key.
                If Not AryTBJobSelected(JobSub) Then Continue For
                If ReportFormat = "S" Then If SaleAddedForSummary(Salesub) Then Continue For
                CustSub = SaleJobSaleCustSub(Salesub)
                sXCustName = Left(DT_CustName(CustSub), 20)
                sXDate = SaleJobSaleDate(Salesub)
                FlipDateNZ(sXDate)
                sXSub = Salesub
                ' Pads the index to five digits, e.g. 42 becomes "00042", so Right(key, 5) reads
                ' it back.
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub = SortSub + 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 15) = sCrtJobName
                Mid(SortArray(SortSub), 16, 20) = sXCustName
                Mid(SortArray(SortSub), 36, 6) = sXDate
                Mid(SortArray(SortSub), 42, 5) = sXSub

            Next

            TotSortSub = SortSub
            QSort(SortArray, 1, TotSortSub, sSortOrder)

            ' Output always goes to an Excel file; cancelling the file name ends the report.
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = 0
                PrintToFile = -1
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            ExcelStuff.OpenExcelFile(XLAPP, XLWB, XLWS, "L")

            XLRow = 1

            ExcelFile = True
            ShowPrtDialog = 0

            For SortSub = 1 To TotSortSub

                If SortSub = 1 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' Demo runs stop real output after 30 lines or rows unless Lorlaro is set.
                If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then

                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True

                Else

                    ' Recovers the sale line index from the last five characters of the sorted
                    ' key.
                    Salesub = Val(Right(SortArray(SortSub), 5))

                    CustSub = SaleJobSaleCustSub(Salesub)
                    sXCustName = Left(DT_CustName(CustSub), 20)
                    sXDate = SaleJobSaleDate(Salesub)
                    sXRef = SaleJobSaleRef(Salesub)
                    sXDescr = SaleJobSaleDescr(Salesub)
                    AmtV = SaleJobSaleLineAmt(Salesub)
                    TotalV = SaleJobSaleTotal(Salesub)
                    BalanceV = SaleJobSaleBalance(Salesub)
                    sCrtUID = SaleJobSaleJobUID(Salesub)

                    JobSub = SaleJobSaleJobSub(Salesub)
                    sCrtJobName = Left(JobName(JobSub), 15)

                    ' A job change first closes the previous job in a fixed order. In detail
                    ' format the last invoice total comes first. Next comes either a customer
                    ' total, or a tint on the invoice total row when the customer had one invoice.
                    ' The job total comes last.
                    If sCrtJobName <> sLastJob Then

                        If sLastJob <> "" Then

                            If ReportFormat = "D" Then
                                TotV1 = LastTotalV
                                TotV2 = LastBalanceV
                                sTxt = ""
                                If LastBalanceV Then
                                    N = DateDiff("d", sLastDate, sTodaysDate)
                                    sTxt = N & " days"
                                End If
                                sNote = sLastNote
                                sTotalType = "IT"   '   Invoice Total
                                PrintTotals()
                            End If

                            If NbrInvoices > 1 Then
                                TotV1 = TotCustAmount
                                TotV2 = TotCustBalance
                                sTxt = ""
                                sTotalType = "CT"   '   Customer Total
                                PrintTotals()
                            Else
                                If ReportFormat = "D" Then
                                    '   No multiple invoices for this Customer
                                    XLWS.Range(XLWS.Cells(XLRow - 2, AmountCol), XLWS.Cells(XLRow - 2, BalanceCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
                                End If
                            End If

                            TotV1 = TotJobAmount
                            TotV2 = TotJobBalance
                            sTxt = ""
                            sTotalType = "JT"   '   Job Total
                            PrintTotals()

                        End If  '   sLastJob <> ""

                        ' Lets DoNewPage name the job now starting when headings are written per
                        ' job.
                        SelectedJobSub = JobSub

                        ' With NewPageFlag set, each job starts on a new page with its own heading
                        ' and page numbering restarted.
                        If NewPageFlag Then
                            NeedHdg = True
                            PageNbr = 0
                        End If
                        If NeedHdg Or NewPage Then
                            DoNewPage()
                        End If

                        ' A bold job line separates jobs only when several jobs share one sheet;
                        ' otherwise the heading already names the job.
                        If Not NewPageFlag And TotSelectedJobs > 1 Then
                            XLWS.Cells(XLRow, "A").font.bold = True
                            XLWS.Cells(XLRow, "A").value = JobCode(JobSub) & "  " & JobName(JobSub)
                            XLRow = XLRow + 1
                            XLWS.Cells(XLRow, "A").font.bold = False
                        End If

                        ' Clearing the last customer and UID makes the customer and invoice checks
                        ' below fire for the first line of the new job.
                        NbrCustomers = 0
                        TotJobAmount = 0
                        TotJobBalance = 0
                        sLastCustName = ""
                        sLastUID = ""

                    End If  '   sCrtJobName <> sLastJob

                    ' A customer change closes the previous customer the same way as a job break,
                    ' but without a job total. It then clears the customer totals and invoice
                    ' count.
                    If sXCustName <> sLastCustName Then
                        If sLastCustName <> "" Then
                            If ReportFormat = "D" Then
                                TotV1 = LastTotalV
                                TotV2 = LastBalanceV
                                sTxt = ""
                                If LastBalanceV Then
                                    N = DateDiff("d", sLastDate, sTodaysDate)
                                    sTxt = N & " days"
                                End If
                                sNote = sLastNote
                                sTotalType = "IT"   '   Invoice Total
                                PrintTotals()
                            End If

                            If NbrInvoices > 1 Then
                                TotV1 = TotCustAmount
                                TotV2 = TotCustBalance

                                sTxt = ""
                                sTotalType = "CT"   '   Customer Total
                                PrintTotals()
                            Else
                                If ReportFormat = "D" Then
                                    '   No multiple invoices for this Customer
                                    XLWS.Range(XLWS.Cells(XLRow - 2, AmountCol), XLWS.Cells(XLRow - 2, BalanceCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
                                End If
                            End If
                        End If
                        TotCustAmount = 0
                        TotCustBalance = 0
                        sLastUID = ""
                        NbrCustomers = NbrCustomers + 1
                        NbrInvoices = 0
                    End If

                    ' On a new invoice, detail format prints the previous invoice's total unless a
                    ' customer or job break has just cleared sLastUID. sNote is not set on this
                    ' path, so these rows carry no note.
                    If sCrtUID <> sLastUID Then '    Start of a new Invoice.

                        If sLastUID <> "" Then
                            If ReportFormat = "D" Then '    Print Invoice Total
                                TotV1 = LastTotalV
                                TotV2 = LastBalanceV
                                sTxt = ""
                                If LastBalanceV Then
                                    N = DateDiff("d", sLastDate, sTodaysDate)
                                    sTxt = N & " days"
                                End If
                                sTotalType = "IT"   '   Invoice Total
                                PrintTotals()
                            End If
                        End If
                        NbrInvoices = NbrInvoices + 1
                        ' Invoice total and balance are added once per invoice, not once per line.
                        ' For example, an invoice of three lines totalling 115 with 40 unpaid adds
                        ' 115 and 40 to the customer, job and grand totals.
                        LastTotalV = TotalV
                        LastBalanceV = BalanceV
                        TotCustAmount = TotCustAmount + TotalV
                        TotCustBalance = TotCustBalance + BalanceV
                        TotJobAmount = TotJobAmount + TotalV
                        TotJobBalance = TotJobBalance + BalanceV
                        GTAmount = GTAmount + TotalV
                        GTBalance = GTBalance + BalanceV
                    End If

                    ' Summary format writes one row per invoice with its total, balance and, when
                    ' the balance is nonzero, the days from the invoice date to today.
                    If ReportFormat = "S" Then

                        XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow, CustNameCol)).NumberFormat = "@"
                        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "##,###,##0.00"

                        XLWS.Cells(XLRow, CustNameCol).Value = "   " & sXCustName
                        XLWS.Cells(XLRow, AmountCol).Value = CStr(TotalV)
                        XLWS.Cells(XLRow, BalanceCol).Value = CStr(BalanceV)
                        If BalanceV Then
                            N = DateDiff("d", sXDate, sTodaysDate)
                            sTxt = N & " days"
                            XLWS.Cells(XLRow, OverDueCol).Value = sTxt
                        End If
                        ' When the customer has more than one invoice, the previous row's note is
                        ' cleared, so the customer's note appears only on its latest row.
                        If NbrInvoices > 1 Then XLWS.Cells(XLRow - 1, NotesCol).Value = ""
                        XLWS.Cells(XLRow, NotesCol).Value = DT_CustNote(CustSub)

                    End If

                    ' Detail format writes customer, date and invoice number only on an invoice's
                    ' first line. Later lines of the same invoice show only the description and
                    ' line amount.
                    If ReportFormat = "D" Then

                        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, InvNoCol)).NumberFormat = "@"
                        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "##,###,##0.00"

                        If sCrtUID <> sLastUID Then
                            XLWS.Cells(XLRow, CustNameCol).Value = "   " & sXCustName
                            XLWS.Cells(XLRow, DateCol).Value = sXDate
                            XLWS.Cells(XLRow, InvNoCol).Value = sXRef
                        End If

                        XLWS.Cells(XLRow, DescrCol).Value = sXDescr
                        XLWS.Cells(XLRow, AmountCol).Value = CStr(AmtV)

                    End If

                    XLRow = XLRow + 1
                    TotLines = TotLines + 1
                    SomethingPrinted = True

                    ' These last values drive the job, customer and invoice break checks on the
                    ' next sorted line.
                    sLastJob = sCrtJobName
                    sLastCustName = sXCustName
                    sLastDate = sXDate
                    sLastUID = sCrtUID
                    sLastNote = DT_CustNote(CustSub)

                    Progress.PBar.Value = SortSub
                    ' DoEvents lets the progress bar repaint during the write loop.
                    System.Windows.Forms.Application.DoEvents()

                End If
            Next '  SortSub

            ' After the last line, the final invoice, customer and job are closed in the same
            ' order as a job break.
            If SomethingPrinted Then

                If ReportFormat = "D" Then
                    TotV1 = LastTotalV
                    TotV2 = LastBalanceV
                    sTxt = ""
                    If LastBalanceV Then
                        N = DateDiff("d", sLastDate, sTodaysDate)
                        sTxt = N & " days"
                    End If
                    sNote = sLastNote
                    sTotalType = "IT"   '   Invoice Total
                    PrintTotals()
                End If

                If NbrInvoices > 1 Then
                    TotV1 = TotCustAmount
                    TotV2 = TotCustBalance
                    sTxt = ""
                    sTotalType = "CT"   '   Customer Total
                    PrintTotals()
                Else
                    If ReportFormat = "D" Then
                        '   No multiple invoices for this Customer
                        XLWS.Range(XLWS.Cells(XLRow - 2, AmountCol), XLWS.Cells(XLRow - 2, BalanceCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
                    End If
                End If

                TotV1 = TotJobAmount
                TotV2 = TotJobBalance
                sTxt = ""
                sTotalType = "JT"   '   Job Total
                ' NeedRGB makes PrintTotals also fill the job total row with the RGBC colour when
                ' only one job was ticked.
                If TotSelectedJobs = 1 Then NeedRGB = True
                PrintTotals()

                ' A grand total is printed only when several jobs share one sheet; with per-job
                ' pages each job ends at its own total.
                If TotSelectedJobs > 1 And Not NewPageFlag Then
                    TotV1 = GTAmount
                    TotV2 = GTBalance
                    sTxt = ""
                    sTotalType = "GT" '     Grand Total
                    NeedRGB = True
                    PrintTotals()
                End If
            Else
                N = MsgBox("No entries found in the dates selected")
            End If

            MainWrapup()

        End If  '   TotJobSaleArySub = 0

    End Sub

    ''' <summary>
    ''' Writes one totals row at XLRow from TotV1 (amount) and TotV2 (balance), sTxt (overdue) and
    ''' sNote, labelled by sTotalType ("IT" rows get no label). It then leaves a blank row, so XLRow
    ''' advances by two. It first draws a line under the amounts of the row above. It clears sNote
    ''' and NeedRGB, so callers must set them before each call.
    ''' </summary>
    Private Sub PrintTotals()

        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$###,###,##0.00"

        FmtStr = TotV1
        FmtDlsn = 0
        ' Both totals are turned into strings by PrepareFigs with width NbrWdth, which
        ' SalesByJobModule sets to 11.
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sX1 = FmtStr

        FmtStr = TotV2
        FmtDlsn = 0
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sX2 = FmtStr

        ' The customer total label goes in the date column in detail format and in the customer
        ' column in summary format.
        If sTotalType = "CT" Then XLWS.Cells(XLRow, If(ReportFormat = "D", DateCol, CustNameCol)).Value = "Totals (Incl)"
        If sTotalType = "JT" Then XLWS.Cells(XLRow, "A").Value = "   " & JobDefinition & " Totals (Incl)"
        If sTotalType = "GT" Then XLWS.Cells(XLRow, "A").Value = "Grand totals (Incl)"
        XLWS.Cells(XLRow, AmountCol).Value = sX1
        XLWS.Cells(XLRow, BalanceCol).Value = sX2
        XLWS.Cells(XLRow, OverDueCol).Value = sTxt
        XLWS.Cells(XLRow, NotesCol).Value = sNote
        XLRow = XLRow + 1

        ' Styling depends on the type: customer totals get a light fill, job totals the RGBC fill,
        ' and the grand total a double bottom border.
        If sTotalType = "CT" Then XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, BalanceCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
        If sTotalType = "JT" Then XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, BalanceCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        If sTotalType = "GT" Then XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        If NeedRGB Then
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, BalanceCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            NeedRGB = False
        End If

        XLRow = XLRow + 1

        sNote = ""

    End Sub

    ''' <summary>
    ''' Starts a page of the report. It resets TotLines and sets the heading texts. On the first
    ''' call it sets up page breaks and fits the sheet to one page wide. It then calls ReportHeading
    ''' and writes two rows of column headers for the current format, underlines them and freezes
    ''' panes at the first data row.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Sales by " & JobDefinition
        HdgText2 = ""
        ' The second heading names the job only when one job is reported or each job has its own
        ' page, using SelectedJobSub.
        If TotSelectedJobs = 1 Or NewPageFlag Then HdgText2 = JobName(SelectedJobSub) & " (" & JobCode(SelectedJobSub) & ")"

        If ReportFormat = "S" Then
            MergeCols = "BE"
        Else
            MergeCols = "CE"
        End If

        If SomethingPrinted Then

            ' Once rows exist, NeedHdg = 0 means only NewPage was set. NewPage is reset and no
            ' heading is written.
            If NeedHdg = 0 Then NewPage = 0 : GoTo SelectFirstCell
            If NewPageFlag Then
                ' With per-job pages, a horizontal page break is added at the current row before
                ' the new heading.
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If

        Else

            ' The first call, before any row is written, clears existing breaks and sets the sheet
            ' to fit one page wide with any number of pages tall.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 18))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' If the heading step reports a cancel, the column headers are skipped, but the first-cell
        ' selection below still runs.
        If PrtCancelled Then GoTo SelectFirstCell

        If ReportFormat = "S" Then

            XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 20
            XLWS.Columns(AmountCol & ":" & BalanceCol).ColumnWidth = 10
            XLWS.Columns(NotesCol & ":" & NotesCol).ColumnWidth = 60
            XLWS.Columns(NotesCol & ":" & NotesCol).WrapText = True

            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            XLWS.Cells(XLRow, OverDueCol).Value = "Time"
            XLRow = XLRow + 1

            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            XLWS.Cells(XLRow, AmountCol).Value = "Invoiced"
            XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
            XLWS.Cells(XLRow, OverDueCol).Value = "OverDue"
            XLWS.Cells(XLRow, NotesCol).Value = "Notes"

        End If

        If ReportFormat = "D" Then

            XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 20
            XLWS.Columns(DateCol & ":" & BalanceCol).ColumnWidth = 10
            XLWS.Columns(DescrCol & ":" & DescrCol).ColumnWidth = 18
            XLWS.Columns(NotesCol & ":" & NotesCol).ColumnWidth = 60
            XLWS.Columns(NotesCol & ":" & NotesCol).WrapText = True

            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, InvNoCol).Value = "Invoice"
            XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            XLWS.Cells(XLRow, OverDueCol).Value = "Time"
            XLRow = XLRow + 1

            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            XLWS.Cells(XLRow, InvNoCol).Value = "Number"
            XLWS.Cells(XLRow, DescrCol).Value = "Description"
            XLWS.Cells(XLRow, AmountCol).Value = "Invoiced"
            XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
            XLWS.Cells(XLRow, OverDueCol).Value = "OverDue"
            XLWS.Cells(XLRow, NotesCol).Value = "Notes"

        End If

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

' Both early exits jump here. Selecting column A of the current row and freezing panes keeps the
' rows above it visible while scrolling.
SelectFirstCell:
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()

        XLAPP.ActiveWindow.FreezePanes = True

    End Sub

End Module
