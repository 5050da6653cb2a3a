' Writes the heading rows and the totals rows of a report sheet in Excel, using module state
' shared with the code that fills it: the sheet XLWS, the current row XLRow, the columns NbrCols,
' RptCol, ColumnCol and TotalCol, and the sort code SortText. PrintDays writes one row of weekday
' names, then the name heading with the column dates and "Total", and leaves XLRow on the first
' data row. SummarySubTotals draws a line under the last detail row and writes the labelled totals
' row. It also adds each column total into the GrTotBilled and GrTotHours arrays.
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Partial Module ReportTBTS

    ''' <summary>
    ''' Always bolds columns A to TotalCol on the current row. The label in column A follows the
    ''' first letter of SortText, so "CE" gives "Customer". Any other code, such as "GR", leaves
    ''' column A empty.
    ''' </summary>
    Private Sub PrintNameHdg(ByRef SortText As String)
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
        If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Then
            XLWS.Cells(XLRow, "A").Value = "Activity"
        ElseIf SortText = "CA" Or SortText = "CE" Then
            XLWS.Cells(XLRow, "A").Value = "Customer"
        ElseIf SortText = "EC" Or SortText = "EA" Then
            XLWS.Cells(XLRow, "A").Value = "Employee"
        ElseIf SortText = "JA" Then
            XLWS.Cells(XLRow, "A").Value = "Job"
        End If
    End Sub

    Private Sub PrintDays()
        For I = 1 To NbrCols
            If RptCol(I, 1) <> "" Then
                If WinDateFormat = "DMY" Then
                    ' RptCol(I, 1) is read as year, month and day digits (YYYYMMDD) and rearranged
                    ' into dd/mm/yyyy. Both branches build the same string.
                    sXDate = Right(RptCol(I, 1), 2) & "/" & Mid(RptCol(I, 1), 5, 2) & "/" & Left(RptCol(I, 1), 4)
                Else
                    sXDate = Right(RptCol(I, 1), 2) & "/" & Mid(RptCol(I, 1), 5, 2) & "/" & Left(RptCol(I, 1), 4)
                End If
                If sXDate <> "" Then
                    ' Reads the year, month and day back out of fixed places in the dd/mm/yyyy
                    ' string.
                    YY = Val(Mid(sXDate, 7, 4))
                    MM = Val(Mid(sXDate, 4, 2))
                    DD = Val(Mid(sXDate, 1, 2))
                    ' Step back to the day before the column date. A day of zero steps back into the
                    ' previous month, taking its day from MthDays; January steps back to December of
                    ' the previous year. Its weekday, counted from Sunday and named from Monday, is
                    ' the column date's own weekday.
                    DD = DD - 1
                    If DD = 0 Then
                        MM = MM - 1
                        If MM = 0 Then
                            MM = 12
                            YY = YY - 1
                        End If
                        ' MthDays is indexed by month number, so stepping back from day 1 of month
                        ' 3 gives day MthDays(2).
                        DD = MthDays(MM)
                    End If
                    sYY = CStr(YY)
                    sMM = CStr(MM)
                    If Len(sMM) = 1 Then sMM = "0" & sMM
                    sDD = CStr(DD)
                    If Len(sDD) = 1 Then sDD = "0" & sDD
                    sX = sDD & "/" & sMM & "/" & sYY
                    ' Takes the abbreviated name, and widens "Thu" to "Thurs".
                    sX1 = WeekdayName(Weekday(DateSerial(YY, MM, DD), FirstDayOfWeek.Sunday), True, FirstDayOfWeek.Monday)
                    If sX1 = "Thu" Then
                        sX1 = "Thurs"
                    End If
                    ' Columns with an empty RptCol entry are left blank on this row.
                    XLWS.Cells(XLRow, ColumnCol(I)).Value = sX1
                End If
            End If
        Next
        XLRow = XLRow + 1
        ' The name heading goes on the row after the weekday names.
        PrintNameHdg(SortText)

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
        For I = 1 To NbrCols
            If RptCol(I, 1) <> "" Then
                sXDate = Right(RptCol(I, 1), 2) & "/" & Mid(RptCol(I, 1), 5, 2) & "/" & Left(RptCol(I, 1), 4)
                If sXDate <> "" Then
                    If WinDateFormat = "DMY" Then
                        ' With DMY the heading reads dd/mm, otherwise mm/dd. The leading
                        ' apostrophe makes Excel store the text as typed rather than as a date.
                        sX = Left(sXDate, 2) & "/" & Mid(sXDate, 4, 2)
                    Else
                        sX = Mid(sXDate, 4, 2) & "/" & Mid(sXDate, 1, 2)
                    End If
                    XLWS.Cells(XLRow, ColumnCol(I)).Value = "'" & sX
                End If
            End If
        Next
        XLWS.Cells(XLRow, TotalCol).Value = "Total"
        XLRow = XLRow + 1
    End Sub
    Private Sub DrawExcelLine()
        ' Underlines the row above XLRow between sLeftCol and sRightCol. Because it is called with
        ' XLRow on the totals row, the line falls under the last detail row.
        XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
    End Sub

    Private Sub SummarySubTotals()
        DrawExcelLine()
        ' The grand total row ("GR") is labelled by period instead. If more than one period count
        ' is nonzero, the later test wins, so Monthly beats Weekly and Weekly beats Daily.
        If SortText <> "GR" Then
            If SortText = "CA" Or SortText = "CE" Then
                XLWS.Cells(XLRow, "A").Value = "Customer totals"
            End If
            If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Then
                XLWS.Cells(XLRow, "A").Value = "Activity totals"
            End If
            If SortText = "EA" Or SortText = "EC" Then
                XLWS.Cells(XLRow, "A").Value = "Employee totals"
            End If
            If SortText = "JA" Then
                ' SingleJobDefinition is joined straight onto the text, with no separator.
                XLWS.Cells(XLRow, "A").Value = SingleJobDefinition & "Job totals"
            End If
        Else
            If DailyCols <> 0 Then
                XLWS.Cells(XLRow, "A").Value = "Daily totals"
            End If
            If WeeklyCols <> 0 Then
                XLWS.Cells(XLRow, "A").Value = "Weekly totals"
            End If
            If MonthlyCols <> 0 Then
                XLWS.Cells(XLRow, "A").Value = "Monthly totals"
            End If
        End If
        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "#,###,##0.00"
        ' LineTot gathers every column figure added in the loop, for the Total column.
        LineTot = 0
        For ColNbr = 1 To NbrCols
            If ShowValue <> 0 Then
                ColV = TotBilled(ColNbr)
                GrTotBilled(ColNbr) = GrTotBilled(ColNbr) + ColV
                LineTot = LineTot + ColV
                FmtDecimals = 2
            End If
            If ShowHours <> 0 Then
                ColV = TotHours(ColNbr)
                GrTotHours(ColNbr) = GrTotHours(ColNbr) + ColV
                LineTot = LineTot + ColV
                FmtDecimals = 2
            End If
            FmtStr = CStr(ColV)
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, ColumnCol(ColNbr)).Value = FmtStr
        Next
        ' Only a grand total row showing values gets FmtDlsn -1 and a currency format, from the
        ' first report column through the total.
        If SortText = "GR" And ShowValue Then
            FmtDlsn = -1
            XLWS.Range(XLWS.Cells(XLRow, ColumnCol(1)), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "$#,###,##0.00"
        Else
            FmtDlsn = 0
        End If
        FmtStr = CStr(LineTot)
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, TotalCol).Value = FmtStr
        If SortText = "GR" Then
            ' Shading from RGBC1 to RGBC3 and a double bottom border mark the grand total row.
            XLWS.Range(XLWS.Cells(XLRow, ColumnCol(1)), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Range(XLWS.Cells(XLRow, ColumnCol(1)), XLWS.Cells(XLRow, TotalCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        End If
        ' Skips one blank row after the totals. TotLines is counted separately from XLRow, rising
        ' by 3.
        XLRow = XLRow + 2
        TotLines = TotLines + 3
    End Sub

End Module
