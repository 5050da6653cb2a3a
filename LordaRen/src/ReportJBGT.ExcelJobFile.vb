' Reads a job or category budget workbook through Excel interop and loads its monthly budget
' figures into the report arrays passed by reference. Each worksheet is scanned row by row in two
' phases: first a search for the job code and the month heading row, then data rows whose account
' codes are matched and loaded. The phase, current job and column layout are held in module-level
' variables shared with the helper routines, and they are reset at the top of each sheet. The
' routine ends by setting BudgetsFound and JBGTFileOkay, showing a summary message when nothing
' usable was loaded, and shutting Excel down.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Module ReportJBGT

    ''' <summary>
    ''' Returns through BudgetsFound (-1 once any account's figures were loaded) and JBGTFileOkay
    ''' (-1 only when figures were loaded and at least one job was found); both start at 0.
    ''' </summary>
    Public Sub JBGT_ReadExcelJobFile(ByRef RptAcCode() As String, ByRef RptAcSub() As Short, ByRef RptJobCode() As String, ByRef RptJobSub() As Short,
                                     ByRef RptAct12Mths(,) As Decimal, ByRef RptBgt12Mths(,) As Decimal, ByRef BudgetsFound As Short, ByRef JBGTFileOkay As Short)

        On Error GoTo Error_Handler

        ' The UserIsPrineLia layout has 38 columns against 28 for the other layout, and every
        ' per-column array below is sized from this.
        If UserIsPrineLia Then
            NbrExcelFields = 38
            LastBGTCol = NbrExcelFields
        Else
            NbrExcelFields = 28
            LastBGTCol = NbrExcelFields
        End If

        ' ReDim gives indexes 0 to NbrExcelFields, and columns are read into them as 1-based
        ' indexes matching Excel column numbers.
        ReDim ColumnDate(NbrExcelFields)
        ReDim ColumnIsMonth(NbrExcelFields)
        ReDim ColumnMthName(NbrExcelFields)
        ReDim ColumnMonth(NbrExcelFields)
        ReDim ExcelField(NbrExcelFields)
        ReDim JobBgt(NbrExcelFields)

        BudgetsFound = 0
        FoundYearRow = 0
        FirstBGTCol = 0
        JBGTFileOkay = 0

        JobBudget1Year = 0
        JobBudget2Year = 0
        JobBudget1Col = 0
        JobBudget2Col = 0
        JobsFound = 0


        YearValue = 0
        ' Keeps the year and month of each date, so a start of "20240401" gives "202404".
        sFromYM = Left(sStartYMD, 6)
        sToYM = Left(sEndYMD, 6)

        ' A missing file is reported and sets JBGTError = 1, then jumps to Exit_Sub before Excel
        ' is started, so no workbook cleanup is needed on that path and JBGTFileOkay stays 0.
        If My.Computer.FileSystem.FileExists(JOBBGTPath & JOBBGTFile) Then
            N = 0
        Else
            ' Only the wording of the message differs between category reports and job reports.
            If RptNo = "CBGT" Or RptNo = "CCBS" Or RptNo = "CBGTF" Then
                sX = "Category"
            Else
                sX = "Job"
            End If
            sTxt = "The " & sX & " Budget file " & JOBBGTFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")

            JBGTError = 1
            GoTo Exit_Sub
        End If

        ' Open Excel file

        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(JOBBGTPath & JOBBGTFile)
        TotalSheets = XLWB.Worksheets.Count

        SheetNbr = 0
        SheetStarted = 0

        ' Post-tested loop, so sheet 1 is always read and the loop continues while sheets remain.
        Do
            SheetNbr = SheetNbr + 1
            XLWS = XLWB.Worksheets(SheetNbr)
            ' Row number of the worksheet's last used cell; every row up to it is read, including
            ' blank ones.
            LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
            ' The last used column is capped per sheet. Past 25 it becomes 38 for UserIsPrineLia
            ' and 25 otherwise. Reads beyond NbrExcelFields are skipped at the cell loop below.
            LastBGTCol = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Column
            If UserIsPrineLia Then
                If LastBGTCol > 25 Then
                    LastBGTCol = 38
                End If

            Else
                If LastBGTCol > 25 Then
                    LastBGTCol = 25
                End If
            End If

            Dim sBgtType As String
            Dim MonthColStart As Short = -1

            ' Started and SheetStarted become -1 when a heading row is recognised; SheetStarted is
            ' cleared for each sheet, and Started is also cleared here.
            Started = 0
            SheetStarted = 0

            SheetName = XLWB.Worksheets(SheetNbr).Name
            sCrtBGTJob = ""
            YearValue = 0

            ValidJob = False
            InvalidSheet = False

            ' With one sheet the progress bar counts rows, and with several sheets it counts
            ' sheets and is set up only on sheet 1.
            If TotalSheets = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = LastRow
                Progress.Show()
                ProgressShowing = True

                MonthColStart = 0
                RecCount = 0

            Else
                If SheetNbr = 1 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotalSheets
                    Progress.Show()
                    ProgressShowing = True

                    MonthColStart = 0
                    RecCount = 0
                End If
            End If

            Progress.Text = "Reading Budget figures ... Sheet: " & SheetName

            For RowNbr = 1 To LastRow

                RowFields = 0

                For ColNbr = 1 To LastBGTCol

                    ' Columns past NbrExcelFields are never read, so every ExcelField slot holds
                    ' the text of the current row with trailing spaces removed.
                    If ColNbr <= NbrExcelFields Then
                        ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                        ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
                    End If
                Next

                ' Heading phase: runs until the month headings are recognised for this sheet,
                ' after which rows go to the data branch below.
                If SheetStarted = 0 Then

                    N = RowNbr

                    ' If the first four cells are blank and no job has been found by row 5
                    ' (UserIsPrineLia) or row 10 (otherwise), the sheet is abandoned at Next_Row.
                    If ExcelField(1) = "" And ExcelField(2) = "" And ExcelField(3) = "" And ExcelField(4) = "" Then
                        If UserIsPrineLia Then
                            If RowNbr > 4 And ValidJob = False Then
                                InvalidSheet = True
                            End If
                        Else
                            If RowNbr >= 10 And ValidJob = False Then
                                InvalidSheet = True
                            End If
                        End If

                    Else
                        ' A first cell longer than 10 characters is handled like a blank row, so
                        ' wide title text in column 1 counts toward the row limit for invalidating
                        ' the sheet.
                        If Len(ExcelField(1)) > 10 Then
                            If UserIsPrineLia Then
                                If RowNbr > 4 And ValidJob = False Then
                                    InvalidSheet = True
                                End If
                            Else
                                If RowNbr >= 10 And ValidJob = False Then
                                    InvalidSheet = True
                                End If
                            End If
                        Else

                            If UserIsPrineLia Then

                                BgtAcNbrFld = 1

                                ' Column 2 overrides column 1 when both hold text, and the code is
                                ' compared case-insensitively with JobCode(1..TotJobSub); a match
                                ' jumps straight to Next_Row, so the headings are looked for on
                                ' later rows.
                                If ValidJob = False Then
                                    sBgtAcNbr = ""
                                    If ExcelField(1) <> "" Then
                                        sBgtAcNbr = ExcelField(1)
                                    End If
                                    If ExcelField(2) <> "" Then
                                        sBgtAcNbr = ExcelField(2)
                                    End If

                                    If sBgtAcNbr <> "" Then
                                        N = 0
                                        For I = 1 To TotJobSub
                                            If UCase(JobCode(I)) = UCase(sBgtAcNbr) Then
                                                ValidJob = True
                                                sCrtBGTJob = UCase(RTrim(sBgtAcNbr))
                                                JobsFound = JobsFound + 1
                                                JobSub = I
                                                N = I
                                                GoTo Next_Row

                                            End If
                                        Next
                                    End If
                                End If

                                ' In this layout the job must be found within the first two rows,
                                ' otherwise the sheet is abandoned from row 3 on.
                                If RowNbr > 2 And ValidJob = False Then
                                    InvalidSheet = True
                                    GoTo Next_Row
                                Else

                                    ' ColNbr holds LastBGTCol + 1 here, the value left by the
                                    ' finished cell loop.
                                    CheckMideNiaMonths(ColNbr, ExcelField, BgtAcNbrFld, BgtAcNameFld, RowFields)

                                    ' The heading row is accepted in this layout once RowFields
                                    ' reaches 12, against 14 for the other layout below.
                                    If RowFields >= 12 Then

                                        Started = -1
                                        SheetStarted = -1

                                        If DebugMode = "ON" Then
                                            sX = "Code Column = " & CStr(BgtAcNbrFld)
                                            N = MsgBox(sX, MsgBoxStyle.Information, "Debug")
                                        End If
                                    End If

                                End If

                            End If


                            If Not (UserIsPrineLia) Then

                                ' Looks for "Account" in cells 1 to 3; the year is read two
                                ' columns to its right, so "Account" in column 1 takes the year
                                ' from column 3, which also becomes FirstMonthCol.
                                I = 0
                                For N = 1 To 3
                                    If ExcelField(N) = "Account" Then
                                        I = N
                                        Exit For
                                    End If
                                Next

                                If I > 0 Then
                                    FirstMonthCol = I + 2
                                    sX = ExcelField(FirstMonthCol)

                                    ' Only a value from 2000 to 2098 is taken as the year, and
                                    ' only the first such value per sheet is kept because
                                    ' YearValue is reset at the start of each sheet.
                                    If Val(sX) >= 2000 And Val(sX) < 2099 Then
                                        If YearValue = 0 Then
                                            YearValue = Val(sX)
                                        End If
                                    End If
                                End If

                                CheckExcelMonths(ColNbr, ExcelField, BgtAcNbrFld, BgtAcNameFld, RowFields)
                                If RowFields >= 14 Then
                                    Started = -1
                                    SheetStarted = -1

                                    If DebugMode = "ON" Then
                                        sX = "Code Column = " & CStr(BgtAcNbrFld)
                                        N = MsgBox(sX, MsgBoxStyle.Information, "Debug")
                                    End If

                                    ' Maps each month heading to a YYYYMM key in ColumnDate. With
                                    ' year 2024 and headings Apr..Mar, Apr to Dec give 202404 to
                                    ' 202412, and Jan adds one to the year, giving 202501, 202502
                                    ' and 202503.
                                    If YearValue > 2000 Then
                                        ' This reuses ColNbr as the loop variable, so the cell
                                        ' loop's leftover value is replaced.
                                        For ColNbr = FirstMonthCol To LastBGTCol
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "APR" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "04"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "MAY" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "05"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "JUN" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "06"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "JUL" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "07"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "AUG" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "08"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "SEP" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "09"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "OCT" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "10"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "NOV" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "11"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "DEC" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "12"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "JAN" Then
                                                ' The year is not advanced when Jan is the very
                                                ' first month column, so a Jan-to-Dec sheet stays in
                                                ' one year.
                                                If ColNbr > FirstMonthCol Then
                                                    YearValue = YearValue + 1
                                                End If
                                                ColumnDate(ColNbr) = CStr(YearValue) & "01"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "FEB" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "02"
                                            End If
                                            If Left(UCase(ExcelField(ColNbr)), 3) = "MAR" Then
                                                ColumnDate(ColNbr) = CStr(YearValue) & "03"
                                            End If

                                        Next
                                    End If
                                End If
                            End If
                            ' "LAST ROW" in the code column ends the row loop for this sheet; it
                            ' is checked only during the heading phase.
                            If UCase(LTrim(ExcelField(BgtAcNbrFld))) = "LAST ROW" Then
                                Exit For
                            End If
                        End If
                    End If
Next_Row:
                    ' InvalidSheet ends the row loop, and the outer loop moves on to the next
                    ' sheet without loading anything from this one.
                    If InvalidSheet Then
                        Exit For

                    End If
                Else
                    ' Data phase: a non-blank code cell is either an account code, which loads
                    ' figures, or a job code, which switches the current job.
                    If LTrim(ExcelField(BgtAcNbrFld)) <> "" Then
                        sBgtAcNbr = UCase(ExcelField(BgtAcNbrFld))
                        If sBgtAcNbr <> "" Then
                            ' A code not already shaped like "1-2345" is first looked up as a job
                            ' code. If it matches no job and has 5 characters, a hyphen is
                            ' inserted after its first character, so "12345" becomes "1-2345".
                            If Not (Len(sBgtAcNbr) = 6 And Mid(sBgtAcNbr, 2, 1) = "-") Then
                                N = 0
                                For I = 1 To TotJobSub
                                    If UCase(JobCode(I)) = UCase(sBgtAcNbr) Then
                                        N = I
                                        Exit For
                                    End If
                                Next
                                sBgtAcNbr = RTrim(sBgtAcNbr)
                                If N = 0 And Len(sBgtAcNbr) = 5 Then
                                    sBgtAcNbr = Left(sBgtAcNbr, 1) & "-" & Mid(sBgtAcNbr, 2)
                                End If
                            End If

                            ' Only six-character codes with a hyphen in position 2 are treated as
                            ' accounts, and they load only when CheckNoAlpha returns True, a job
                            ' is current, the lookup leaves AcSub > 0 and the account's AcType is
                            ' "D".
                            If Len(sBgtAcNbr) = 6 And Mid(sBgtAcNbr, 2, 1) = "-" Then
                                If CheckNoAlpha(sBgtAcNbr) Then
                                    If ValidJob Then
                                        sCrtAcCode = sBgtAcNbr
                                        FindAccountSub_FromCodeBinary(sCrtAcCode, sCrtAcName)
                                        If AcSub > 0 Then
                                            If AcType(AcSub) = "D" Then
                                                ExtractExcelMonths(TotV, JobBgt)
                                                ' JBGTF and CBGTF reports place the figures through
                                                ' the ReportJBGTF routines into the 12-month arrays;
                                                ' every other report uses this module's JBGT_
                                                ' routines.
                                                If RptNo = "JBGTF" Or RptNo = "CBGTF" Then
                                                    sCrtAcCode = sBgtAcNbr
                                                    sXJobCode = sCrtBGTJob
                                                    sConsFlag = ""
                                                    ReportJBGTF.JBGTF_FindArraySub(RptSub, TotRptSub, sCrtAcCode, sConsFlag, AcSub, sXJobCode, RptAcCode, RptAcSub, RptJobCode, RptAct12Mths, RptBgt12Mths)
                                                    sBgtType = "B"
                                                    ReportJBGTF.LoadJBGTFBgtFigs(sCrtAcCode, JobBgt, RptBgt12Mths, RptSub, AccountTypeNbr)
                                                Else
                                                    sCrtAcCode = sBgtAcNbr
                                                    sCrtJobCode = sCrtBGTJob
                                                    sConsFlag = ""
                                                    JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                                                    sBgtType = "B"
                                                    JBGT_LoadJOBBGTgtFigs(sCrtAcCode, JobBgt, RptSub, ShowSelectedYTD, sBgtType)
                                                End If
                                                ' Set on the first loaded account and never cleared
                                                ' during the scan, so one loaded row is enough to
                                                ' count the file as having budgets.
                                                BudgetsFound = -1
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' Any other code becomes the current job for the rows that follow;
                                ' JobsFound is counted only when JBGT_GetJobSub_FromID leaves
                                ' JobSub > 0.
                                sCrtBGTJob = UCase(RTrim(sBgtAcNbr))
                                JBGT_GetJobSub_FromID("Code", sCrtUID, sCrtBGTJob)
                                If JobSub > 0 Then
                                    sXJobCode = JobCode(JobSub)
                                    JobsFound = JobsFound + 1
                                End If
                            End If
                        End If
                    End If
                End If

                If TotalSheets = 1 Then

                    RecCount = RecCount + 1

                    Progress.PBar.Value = RecCount
                    Application.DoEvents()

                End If

            Next

            ' With several sheets the bar advances once per finished sheet.
            If TotalSheets > 1 Then

                RecCount = RecCount + 1

                Progress.PBar.Value = RecCount
                Application.DoEvents()

            End If

        Loop While SheetNbr < TotalSheets


        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        sTxt = ""

        JBGTFileOkay = 0

        ' JobsFound > 0 is still required after budgets were loaded. Without loaded budgets,
        ' Started tells apart "headings found but no accounts matched" from "no heading row found
        ' at all".
        If BudgetsFound Then
            If JobsFound > 0 Then
                JBGTFileOkay = -1
            Else
                sTxt = "No Jobs found in the Budget file" & vbCrLf
                sX = "No Jobs found"
            End If
        Else
            If Started Then
                sTxt = "No matching accounts found in the Budget file" & vbCrLf
                sX = "No matching accounts"
            Else
                sTxt = "Invalid format for Job Budget file." & vbCrLf
                sTxt = sTxt & vbCrLf & "Column headings required: "
                sTxt = sTxt & vbCrLf & "'Number'..'Name'.. 'Apr'..'May'..'Jun'" _
                      & " ..etc"

                sTxt = sTxt & " " & vbCrLf
                sX = "External file for Job Budgets"

            End If

        End If

        ' One message at most is shown, and only for the failure cases, because sTxt is cleared
        ' before the checks.
        If sTxt <> "" Then
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)

        End If

        ' COM references are released in order, worksheet then workbook then application, with
        ' Close before the workbook release and Quit before the application release, so the Excel
        ' process can end. XLWS here is the last sheet read.
        If Marshal.IsComObject(XLWS) Then Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If Marshal.IsComObject(XLWB) Then Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If Marshal.IsComObject(XLAPP) Then Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

' Reached directly only from the missing-file branch.
Exit_Sub:

        Exit Sub
' Resume Next shows the error text and then continues with the statement after the one that
' failed, so the scan and the Excel cleanup go on after each error message.
Error_Handler:
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        Resume Next

    End Sub

End Module
