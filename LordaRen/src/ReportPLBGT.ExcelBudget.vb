' Loads monthly budget figures from the first worksheet of an Excel workbook into GL account
' budgets. Rows are tested by CheckExcelMonths until a heading row is found. After that, each row
' whose number-column code passes the checks is looked up as an account, and its twelve month
' cells go to UpdateGLBudget. The scan relies on module-level values such as NumberCol,
' FirstBGTCol, ColumnMonth, AcSub and sCrtAcUID being set by those calls. The Excel COM objects
' are released at the end.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Runtime.InteropServices


Partial Module ReportPLBGT
    Sub PLBGT_ReadExcelGLBudget()
        '
        Dim sAcCd As String = ""
        Dim NumberCol As Short
        Dim NameCol As Short
        Dim iLastCol As Short
        Dim BadRecord As Short
        Dim CheckStart As String
        Dim CheckEnd As String
        Dim iSheet As Short
        Dim HeadingsFound As Short
        Dim XMth As Short

        ' The arrays are sized to match the 14 worksheet columns read per row, indexed 1 to 14.
        ReDim ColumnIsMonth(14)
        ReDim ColumnMthName(14)
        ReDim ColumnMonth(14)
        ReDim JobBgt(12)
        iLastCol = 14
        LastBGTCol = iLastCol
        ReDim ExcelField(iLastCol)

        BudgetsFound = 0
        JobsFound = 0

        FileOkay = 0
        FirstBGTCol = 0

        BadRecord = 0

        ' Keeps the year and month part of the period start; only its first four characters (the
        ' year) are used below.
        CheckStart = VB.Left(sStartYMD, 6)
        CheckEnd = VB.Left(sEndYMD, 6)

        '  Open file
        If My.Computer.FileSystem.FileExists(GLBGTPath & GLBGTFile) Then
            N = 0
        Else
            sTxt = "The Budget file " & GLBGTFile & " does not exist." & vbNewLine
            sTxt = sTxt + " " & vbNewLine
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")
            ' Leaves before Excel is started, so there are no COM objects to release on this path.
            Exit Sub
        End If

        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(GLBGTPath & GLBGTFile)

        RecCount = 0
        iSheet = 0
        HeadingsFound = 0
        iSheet = iSheet + 1
        XLWS = XLWB.Worksheets(iSheet)
        LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        Started = 0
        HeadingsFound = 0
        SheetName = XLWB.Worksheets(iSheet).Name

        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = LastRow
        Progress.Text = "Reading Budget figures ... "
        Progress.Show()
        ProgressShowing = True

        For RowNbr = 1 To LastRow
            RowFields = 0

            ' The pass for column 15 reads nothing, because only columns up to iLastCol (14) are
            ' loaded.
            For ColNbr = 1 To 15
                If ColNbr <= iLastCol Then
                    ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                    ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
                End If
            Next ColNbr

            If HeadingsFound = 0 Then
                Call CheckExcelMonths(ColNbr, ExcelField, NumberCol, NameCol, RowFields)
                ' A row counts as the heading row only when at least 14 fields are recognised;
                ' until then no row is treated as data.
                If RowFields >= 14 Then Started = True : HeadingsFound = True ' found column headings
            Else

                If LTrim(ExcelField(NumberCol)) <> "" Then
                    sAcCd = ExcelField(NumberCol)

                    If sAcCd <> "" Then

                        ' Only codes shaped like "4-1000" are considered: six characters with a
                        ' dash in the second position.
                        If Len(sAcCd) = 6 And Mid(sAcCd, 2, 1) = "-" Then
                            If CheckNoAlpha(sAcCd) Then
                                sCrtAcCode = sAcCd

                                Call FindAccountSub_FromCodeBinary(sCrtAcCode, sCrtAcName)


                                ' An AcSub below 1 means the lookup failed. Answering Yes skips
                                ' just this row, because the AcSub > 0 test below fails. Answering
                                ' No sets BadRecord, which ends the scan and suppresses the
                                ' summary messages.
                                If AcSub < 1 Then
                                    sTxt = "Unable to find Account " & sCrtAcCode & " in MYOB" & vbNewLine
                                    sTxt = sTxt & "   Do you wish to continue?"
                                    N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Missing Account")
                                    If N = vbYes Then
                                    Else
                                        FileOkay = 0
                                        BadRecord = True
                                    End If
                                End If

                                If AcSub > 0 Then
                                    ' Only accounts of type "D" receive budgets.
                                    If AcType(AcSub) = "D" Then
                                        ' And binds tighter than Or. With BPFlag "P", code
                                        ' "6-1000" passes and "1-1000" does not; codes below "4"
                                        ' need a "B" in BPFlag.
                                        If InStr(BPFlag, "B") > 0 And Left(sCrtAcCode, 1) < "4" Or InStr(BPFlag, "P") > 0 And Left(sCrtAcCode, 1) > "3" Then

                                            XYear = Val(VB.Left(CheckStart, 4))

                                            ' Starts one column early so the first increment lands
                                            ' on FirstBGTCol; the twelve months are read from
                                            ' consecutive columns.
                                            ColNbr = FirstBGTCol - 1
                                            For iMth = 1 To 12
                                                ColNbr = ColNbr + 1
                                                ' A cell that fails to convert to an amount only
                                                ' skips that month.
                                                Try
                                                    ' XMth is the position 1 to 12 in the budget year,
                                                    ' not the calendar month from the heading.
                                                    XMth = iMth
                                                    MM = ColumnMonth(ColNbr)          ' returns 4..12 or 1..3
                                                    XAmt = ExcelField(ColNbr)

                                                    ' Zero amounts are not posted.
                                                    If XAmt <> 0 Then Call UpdateGLBudget(sCrtAcUID, XYear, XMth, XAmt, RptAcSub, RptBgtPd, RptBgtYtd, RptBgtTot)

                                                Catch er As Exception
                                                    Exit Try
                                                End Try
                                                ' After the December column the year rolls over. For
                                                ' April-to-March headings, the January to March
                                                ' figures are posted to the start year plus one.
                                                If MM = 12 Then XYear = XYear + 1
                                            Next iMth
                                        End If
                                        ' Set for any detail account, even one outside the B/P
                                        ' range or with all-zero amounts.
                                        BudgetsFound = True
                                    End If
                                End If
                            End If
                        End If

                    End If


                End If
            End If
            If BadRecord Then Exit For

            ' "LAST ROW" in the number column ends the scan before LastRow.
            If UCase(LTrim(ExcelField(NumberCol))) = "LAST ROW" Then Exit For
            Progress.PBar.Value = RowNbr
            ' Lets the progress form repaint during the long read.
            Application.DoEvents()
        Next RowNbr

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        sTxt = ""

        ' Reset so FileOkay is True only when no row was rejected and at least one budget account
        ' was found.
        FileOkay = 0

        If Not BadRecord Then
            If BudgetsFound Then
                FileOkay = True
            ElseIf Started Then
                sTxt = "No matching accounts found in the Budget file" & vbNewLine
                sX = "No matching accounts"

            Else
                sTxt = "Invalid format for Budget file." & vbNewLine
                sTxt = sTxt & vbNewLine & "Column headings required: "
                sTxt = sTxt & vbNewLine & "'Number'..'Name'.. 'Apr'..'May'..'Jun' ..etc"
                sTxt = sTxt & " " & vbNewLine

                sX = "External file for Budgets"
            End If

            If sTxt <> "" Then
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)
            End If

        End If

        ' Releases the sheet, then closes and releases the workbook, then quits and releases
        ' Excel, so the Excel process can end.
        If Marshal.IsComObject(XLWS) Then Marshal.ReleaseComObject(XLWS)

        XLWB.Close()
        If Marshal.IsComObject(XLWB) Then Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing

        XLAPP.Quit()
        If Marshal.IsComObject(XLAPP) Then Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

        Exit Sub

    End Sub

End Module
