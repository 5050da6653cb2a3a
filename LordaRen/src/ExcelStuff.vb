' Drives Excel through COM interop for two jobs: checking a job budget workbook, and creating and
' finishing report workbooks. ExcelConsolidate opens the budget file, finds each sheet's header
' row, and checks account codes row by row against the account list read through ODBCRoutines. On
' success it writes monthly figures back to the first sheet and saves. OpenExcelFile and
' CloseOutputFile bracket report output: the first makes a new visible workbook and sets
' ExcelFileOpen, the second saves, exports, prints or previews it, releases the COM objects and
' clears the flag. Excel objects live in shared variables, so each path quits Excel and releases
' them, on error through CloseBudgetExcel.
Imports Excel = Microsoft.Office.Interop.Excel

Module ExcelStuff
    ''' <summary>
    ''' Set to -1 only when no invalid account was reported and BudgetsFound is still set after all
    ''' sheets; any nonzero value lets the write-back run.
    ''' </summary>
    Private JBGTFileOkay As Int16
    Private JBGTRecs As Int16

    Public Sub ExcelConsolidate()
        On Error GoTo L0
        Dim SegField, SheetField2, FirstChrec As Int16
        Dim Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Col11, Col12, Col13 As Int16
        Dim BG1() As String
        Dim BG2(,) As Decimal
        ' Holds one row's cells by column number; index 0 is unused and columns past 20 are
        ' skipped.
        Dim BGTXX(20) As String
        ' Lets the error handler know whether Excel objects may need closing.
        Dim XLStarted As Boolean = False
        ' Loads the account list into AcCode with TotAcSub entries; the lookup below scans it
        ' linearly.
        ODBCRoutines.ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
        If EscapeKeyPressed = True Then Exit Sub
        BudgetsFound = 0 : JBGTFileOkay = 0
        Dim MatchRec, FirstSegNbr, SheetNbr, SheetCount As Int16
        Dim Acx As String
        Dim FullAC As String = ""
        Dim BGTFilePath As String = JOBBGTPath & JOBBGTFile
        If Not FileExists(BGTFilePath, GotError) Then
            sTxt = "The Budget file " & JOBBGTFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "File not found")
        Else
            XLAPP = New Excel.Application : XLStarted = True
            XLWB = XLAPP.Workbooks.Open(JOBBGTPath & JOBBGTFile)
            SheetCount = XLWB.Worksheets.Count
            SheetNbr = 0
            SheetStarted = 0
            Do
                SheetNbr = SheetNbr + 1
                XLWS = CType(XLWB.Worksheets(SheetNbr), Excel.Worksheet)
                ' LastCell gives the bottom-right corner of the used range, so the row and column
                ' loops are bounded by it rather than by where data actually ends.
                LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
                LastBGTCol = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Column
                FirstSegNbr = -1
                SheetStarted = 0 : RecCount = 0
                ' Sheet 1 fixes the array sizes: BG1 is indexed by sheet-1 row number, so later
                ' sheets can only match accounts that sit within sheet 1's row range.
                If SheetNbr = 1 Then
                    FirstChrec = LastRow
                    ReDim BG1(FirstChrec) : ReDim BG2(FirstChrec, 12)
                End If
                For RowNbr = 1 To LastRow
                    ' SheetStarted and FirstSegNbr are each 0 or -1, so the bitwise And is nonzero
                    ' only on the first row after the header is found; clearing FirstSegNbr keeps
                    ' the progress form from being reset on later rows.
                    If (SheetStarted And FirstSegNbr) <> 0 Then
                        With Progress.PBar
                            .Minimum = 0
                            .Maximum = LastRow
                        End With
                        Progress.Text = "Reading Budget figures ... Sheet " & SheetNbr
                        Progress.Show() : ProgressShowing = True
                        FirstSegNbr = 0
                    End If

                    RowFields = 0
                    ' An empty cell compares equal to "" in VB, so blank cells are treated as
                    ' missing values.
                    For ColNbr = 1 To LastBGTCol
                        If ColNbr <= 20 Then BGTXX(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                    Next
                    ' Until the header is found each row goes to CheckExcelMonths; after it, the
                    ' column in SegField is read as the account code. SegField gets no value
                    ' elsewhere in this method.
                    If SheetStarted <> 0 Then
                        If BGTXX(SegField) <> "" Then
                            Acx = BGTXX(SegField)
                            If Acx <> "" Then
                                ' Accepts six characters with a hyphen second, e.g. 4-1200; 41-200
                                ' fails because position 2 is '1'. Rows failing this or
                                ' CheckNoAlpha are skipped without a message.
                                If Len(Acx) = 6 And Mid(Acx, 2, 1) = "-" Then
                                    If CheckNoAlpha(Acx) Then
                                        sCrtAcCode = Acx : AcSub = 0
                                        ' AcSub stays 0 when there is no match, which routes the
                                        ' code to the invalid-account message.
                                        For I = 1 To TotAcSub
                                            If AcCode(I) = sCrtAcCode Then AcSub = I : Exit For
                                        Next I
                                        If AcSub > 0 Then
                                            ' Sheet 1 records each valid account at its own row
                                            ' number; later sheets look the code up there.
                                            If SheetNbr = 1 Then
                                                BG1(RowNbr) = sCrtAcCode
                                            Else
                                                MatchRec = 0
                                                For I = 1 To FirstChrec
                                                    If BG1(I) = sCrtAcCode Then MatchRec = I : Exit For
                                                Next I
                                                If MatchRec > 0 Then
                                                    For I = 1 To 12
                                                    Next I
                                                    ' Each later-sheet account overwrites BudgetsFound,
                                                    ' so its value after the loop reflects the last
                                                    ' account checked; mismatches are still reported
                                                    ' through FullAC.
                                                    BudgetsFound = -1
                                                Else
                                                    ' Messages accumulate across all sheets so the user
                                                    ' sees every problem in one box.
                                                    FullAC = FullAC & "Sheet " & XLWS.Name & " - Account " & sCrtAcCode & " not found on Sheet " & SheetNbr & vbCrLf
                                                    BudgetsFound = 0
                                                End If
                                            End If
                                        Else
                                            FullAC = FullAC & "Sheet " & XLWS.Name & " - Account " & sCrtAcCode & " is not a valid account" & vbCrLf
                                            BudgetsFound = 0
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ReportJBGT.CheckExcelMonths(ColNbr, BGTXX, SegField, SheetField2, RowFields)
                    End If
                    ' A row with 14 recognised fields marks the header; that header row is counted
                    ' too, so RecCount is 1 on it.
                    If RowFields = 14 Then SheetStarted = -1
                    If SheetStarted <> 0 Then
                        RecCount = RecCount + 1
                        Progress.PBar.Value = RecCount : Application.DoEvents()
                    End If
                Next
                ' Progress is closed per sheet and reopened when the next sheet's header is found.
                If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
            Loop While SheetNbr < SheetCount
            sTxt = ""
            ' Any reported account blocks the update even if other accounts matched.
            If FullAC <> "" Then
                FullAC = FullAC & vbCrLf & "Please correct and try again. "
                sX = "Invalid Accounts" : N = MsgBox(FullAC, vbOKOnly, sX) : JBGTFileOkay = 0
            Else
                If BudgetsFound Then
                    JBGTFileOkay = -1
                Else
                    If Started <> 0 Then
                        sTxt = "No matching accounts found in the Budget file" & vbCrLf
                        sX = "No matching accounts"
                    Else
                        sTxt = "Invalid format for Job Budget file." & vbCrLf
                        sTxt = sTxt & vbCrLf & "Column headings required: "
                        sTxt = sTxt & vbCrLf & "'Number'..'Name'.. 'Apr'..'May'..'Jun' ..etc"
                        sTxt = sTxt & " " & vbCrLf
                        sX = "External file for Job Budgets"
                    End If
                End If
                If sTxt <> "" Then iMsgR = MsgBox(sTxt, vbOKOnly, sX)
            End If
            ' MatchRec here is a sheet-1 row number, since BG1 was filled by row; the twelve month
            ' values go into the columns chosen by I.
            If JBGTFileOkay Then
                SheetNbr = 1 : XLWS = CType(XLWB.Worksheets(SheetNbr), Excel.Worksheet)
                For MatchRec = 1 To FirstChrec
                    If BG1(MatchRec) <> "" Then
                        For I = 1 To 12
                            Select Case I
                                Case 1 : ColNbr = Col2
                                Case 2 : ColNbr = Col3
                                Case 3 : ColNbr = Col4
                                Case 4 : ColNbr = Col5
                                Case 5 : ColNbr = Col6
                                Case 6 : ColNbr = Col7
                                Case 7 : ColNbr = Col8
                                Case 8 : ColNbr = Col9
                                Case 9 : ColNbr = Col10
                                Case 10 : ColNbr = Col11
                                Case 11 : ColNbr = Col12
                                Case 12 : ColNbr = Col13
                            End Select
                            XLWS.Cells(MatchRec, ColNbr).Value = CStr(BG2(MatchRec, I))
                        Next
                    End If
                Next
                ' Save overwrites the opened file in place.
                XLWB.Save()
                sTxt = "The Budget file " & JOBBGTFile & " has been updated" & vbCrLf & vbCrLf
                sTxt = sTxt & "Folder: " & JOBBGTPath & vbCrLf
                sHdg = "File updated"
                iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
            End If
            ' Release order is sheet, workbook, application so Excel can exit once Quit is called.
            If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
            XLWB.Close() : If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
            XLWB = Nothing : XLAPP.Quit()
            If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
            XLAPP = Nothing
            ExcelFileOpen = False
        End If
        MainWrapup()
        Exit Sub
' Any runtime error lands here; Excel is shut down only if it was started, and MainWrapup is not
' called on this path.
L0:
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description & vbCrLf
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        If XLStarted Then CloseBudgetExcel()
    End Sub
    Private Sub CloseBudgetExcel()
        ' Each step has its own Try so one failed close or release does not stop the rest from
        ' running.
        Try
            If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        Catch
        End Try
        Try
            If XLWS IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        Catch
        End Try
        Try
            ' Close(False) discards unsaved changes instead of prompting.
            If XLWB IsNot Nothing Then XLWB.Close(False)
        Catch
        End Try
        Try
            If XLWB IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        Catch
        End Try
        XLWS = Nothing : XLWB = Nothing
        Try
            If XLAPP IsNot Nothing Then XLAPP.Quit()
        Catch
        End Try
        Try
            If XLAPP IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        Catch
        End Try
        XLAPP = Nothing
        ExcelFileOpen = False
    End Sub
    Public Sub OpenExcelFile(ByRef XLAPP As Excel.Application, ByRef XLWB As Excel.Workbook,
            ByRef XLWS As Excel.Worksheet, ByRef sX As String)
        Try
            XLAPP = New Excel.Application
            ' Visible so the user sees the workbook as it is built.
            XLAPP.Visible = True
            XLWB = XLAPP.Workbooks.Add
            XLWS = CType(XLWB.Worksheets(1), Excel.Worksheet)
            XLWS.PageSetup.Orientation = Excel.XlPageOrientation.xlPortrait
            If sX = "L" Then XLWS.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
            ' Font size is applied to the fixed A1:Z200 block; cells outside keep Excel's default.
            XLWS.Range("A1", "Z200").Font.Size = 10
            If CompanySerialNumber = "617957909600" Then XLWS.Range("A1", "Z200").Font.Size = 12
            ' Set only when every step succeeded; on failure the ByRef objects may be partly
            ' assigned.
            ExcelFileOpen = True
        Catch Ex As Exception
            Select Case Err.Number
                Case 1004
                    sTxt = "Excel file is already open"
                Case Else
                    sTxt = "An error has occurred - " & Err.Description
            End Select
            sHdg = "Opening Excel file"
            iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        End Try
    End Sub

    Public Sub CloseOutputFile(ByRef XLAPP As Object, ByRef XLWB As Object,
              ByRef XLWS As Object, ByRef OutputFilePath As String,
              ByRef OutputFileName As String, ByRef iRslt As Int16)
        On Error GoTo L0
        ' Typed view of the late-bound workbook, used for export, print and preview. iRslt stays 0
        ' unless every close step completes.
        Dim XLZ As Excel.Workbook = XLWB : iRslt = 0
        ' Cuts at the first dot, e.g. Sales.v2.xlsx becomes Sales; the extension is added back
        ' according to Excel2003.
        N = InStr(OutputFileName, ".")
        If N > 0 Then OutputFileName = Left(OutputFileName, N - 1)
        If Not MakeChart Then
            XLWS.Cells(1, 1).Select()
        End If
        If Excel2003 Then
            OutputFileExtension = ".XLS" : ExcelExtension = ".XLS" : sX = ".XLS"
        Else
            OutputFileExtension = ".XLSX" : ExcelExtension = ".XLSX" : sX = ".XLSX"
        End If
        ' Deleting an existing file first means SaveAs never meets a file of the same name.
        If My.Computer.FileSystem.FileExists(OutputFilePath & OutputFileName & OutputFileExtension) Then
            Kill(OutputFilePath & OutputFileName & OutputFileExtension)
        End If
        ' Always saved in Excel format first, whatever the output action; an unrecognised action
        ' is then treated as EXCEL.
        XLWB.SaveAs(OutputFilePath & OutputFileName & OutputFileExtension)
        If OutputFileAction <> "PDF" And OutputFileAction <> "PRINTER" And OutputFileAction <> "PREVIEW" Then
            OutputFileAction = "EXCEL"
        End If
        If OutputFileAction = "PDF" Then
            ' The extension switches to .PDF after saving, while ExcelExtension still names the
            ' saved workbook for later deletion.
            OutputFileExtension = ".PDF"
            XLZ.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, OutputFilePath & OutputFileName & OutputFileExtension)
        End If
        If OutputFileAction = "PRINTER" Then XLZ.PrintOut()
        If OutputFileAction = "PREVIEW" Then XLZ.PrintPreview()
        XLWB.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWS = Nothing : XLWB = Nothing
        XLAPP.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing
        ExcelFileOpen = False

        iRslt = -1

        ' For EXCEL the workbook stays; for PDF, PRINTER and PREVIEW it is deleted unless
        ' KeepExcelFile is set, and the flag is reset so it covers one call only.
        If OutputFileAction = "EXCEL" Then
        Else
            If Not KeepExcelFile Then
                If My.Computer.FileSystem.FileExists(OutputFilePath & OutputFileName & ExcelExtension) Then
                    Kill(OutputFilePath & OutputFileName & ExcelExtension)
                End If
            End If
            KeepExcelFile = 0
        End If

        ' Example: action PDF, name Sales, Excel2003 off saves Sales.XLSX, exports Sales.PDF,
        ' deletes Sales.XLSX and returns Sales.PDF.
        OutputFileName = OutputFileName & OutputFileExtension

        Exit Sub
' Error 1004 is reported as a cancelled save; other errors show Excel's description.
L0:     Select Case Err.Number
            Case 1004
                sTxt = "Excel file Save has been cancelled"
            Case Else
                sTxt = "An error has occurred - " & Err.Description
        End Select
        sHdg = "Saving Excel file"
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        ExcelFile = 0
    End Sub
End Module
