' Builds the header row of an Excel report on worksheet XLWS at row XLRow, shaping it by
' ReportFormat and, for one layout, by CompanySerialNumber. The fixed-letter layouts set widths,
' alignment and fill on named columns. The generic STD and WPR layouts address columns through the
' module's column-number fields, which must already hold valid numbers. The captions in ColName
' are then written, and XLRow moves to the first data row. WSP gets an AutoFilter on its header,
' and the window is frozen below the header except for one serial number.
Partial Module ToolRawData

    ''' <summary>
    ''' Header captions indexed by column number; only elements 1 to TotalCols are read, so the
    ''' array needs at least TotalCols + 1 slots.
    ''' </summary>
    Dim ColName() As String
    Dim TotalCols As Short
    ''' <summary>
    ''' Worksheet column numbers used by the STD and WPR layouts; they must be assigned before
    ''' SetupExcelColumns runs, since 0 is not a valid Cells column.
    ''' </summary>
    Dim CategoryCol As Short
    Dim CustomerCol As Short
    Dim DiscCol As Short
    Dim GrossPriceCol As Short
    Dim RDGSTAmtCol As Short
    Dim GSTRateCol As Short
    Dim DateNumericCol As Short
    Dim InclAmtCol As Short
    Dim RDItemCodeCol As Short
    Dim RDItemDescrCol As Short
    Dim RDJobCodeCol As Short
    Dim RDJobNameCol As Short
    Dim LitresCol As Short
    Dim NetPriceCol As Short
    Dim RDQtyCol As Short
    Dim PerUnitCol As Short
    Dim RDSalesCol As Short

    Private Sub SetupExcelColumns()

        If ReportFormat = "GLT" Then
            ' ColumnWidth set through one cell changes the whole column, so these widths also hold
            ' for the data rows written later; column L gets no width here and keeps its current
            ' one.
            XLWS.Cells(XLRow, "A").ColumnWidth = 12
            XLWS.Cells(XLRow, "B").ColumnWidth = 12
            XLWS.Cells(XLRow, "C").ColumnWidth = 12
            XLWS.Cells(XLRow, "D").ColumnWidth = 15
            XLWS.Cells(XLRow, "E").ColumnWidth = 15
            XLWS.Cells(XLRow, "F").ColumnWidth = 9
            XLWS.Cells(XLRow, "G").ColumnWidth = 15
            XLWS.Cells(XLRow, "H").ColumnWidth = 10
            XLWS.Cells(XLRow, "I").ColumnWidth = 10
            XLWS.Cells(XLRow, "J").ColumnWidth = 10
            XLWS.Cells(XLRow, "K").ColumnWidth = 10
            XLWS.Cells(XLRow, "M").ColumnWidth = 10
            XLWS.Cells(XLRow, "N").ColumnWidth = 12
            XLWS.Cells(XLRow, "O").ColumnWidth = 12
            XLWS.Cells(XLRow, "P").ColumnWidth = 12
            XLWS.Cells(XLRow, "Q").ColumnWidth = 12
            ' Alignment set through a single cell affects only that header cell, not the column
            ' below it.
            XLWS.Cells(XLRow, "P").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight

            ' The fill spans A to S, wider than the columns sized above.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "S")).Interior.Color = RGB(153, 255, 255)

        Else
            ' This exact STD and serial combination takes its own fixed A to L layout and skips
            ' the generic STD formatting in the Else part.
            If ReportFormat = "STD" And CompanySerialNumber = "616033120093" Then
                XLWS.Cells(XLRow, "A").ColumnWidth = 15
                XLWS.Cells(XLRow, "B").ColumnWidth = 15
                XLWS.Cells(XLRow, "C").ColumnWidth = 15
                XLWS.Cells(XLRow, "D").ColumnWidth = 10
                XLWS.Cells(XLRow, "E").ColumnWidth = 15
                XLWS.Cells(XLRow, "F").ColumnWidth = 25
                XLWS.Cells(XLRow, "G").ColumnWidth = 10
                XLWS.Cells(XLRow, "H").ColumnWidth = 10
                XLWS.Cells(XLRow, "I").ColumnWidth = 8
                XLWS.Cells(XLRow, "J").ColumnWidth = 12
                XLWS.Cells(XLRow, "K").ColumnWidth = 12
                XLWS.Cells(XLRow, "L").ColumnWidth = 12
                XLWS.Cells(XLRow, "H").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                XLWS.Cells(XLRow, "J").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                XLWS.Cells(XLRow, "K").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                XLWS.Cells(XLRow, "L").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                ' The fill colour comes from RGBC1, RGBC2 and RGBC3, which must be set before this
                ' runs.
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "L")).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            Else
                ' The STD, WPR and WSP checks are separate Ifs, but at most one matches because
                ' ReportFormat holds one value; any other format gets only the captions.
                If ReportFormat = "STD" Then
                    XLWS.Cells(XLRow, CustomerCol).ColumnWidth = 20
                    XLWS.Cells(XLRow, DateNumericCol).ColumnWidth = 11
                    XLWS.Cells(XLRow, CategoryCol).ColumnWidth = 10
                    XLWS.Cells(XLRow, RDJobCodeCol).ColumnWidth = 10
                    XLWS.Cells(XLRow, RDJobNameCol).ColumnWidth = 15
                    XLWS.Cells(XLRow, RDItemDescrCol).ColumnWidth = 15
                    XLWS.Cells(XLRow, RDSalesCol).ColumnWidth = 11
                    XLWS.Cells(XLRow, RDGSTAmtCol).ColumnWidth = 11
                    XLWS.Cells(XLRow, InclAmtCol).ColumnWidth = 11

                    XLWS.Cells(XLRow, DateNumericCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    ' "dd/mm/yy;@" shows dates as day/month/two-digit year and leaves text as
                    ' typed; "#,##0.00" shows 1234.5 as 1,234.50.
                    XLWS.Cells(XLRow, DateNumericCol).NumberFormat = "dd/mm/yy;@"
                    XLWS.Cells(XLRow, UnitPriceCol).NumberFormat = "#,##0.00"

                    XLWS.Cells(XLRow, RDQtyCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Cells(XLRow, UnitPriceCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Cells(XLRow, RDSalesCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Cells(XLRow, RDGSTAmtCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Cells(XLRow, InclAmtCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Cells(XLRow, GSTRateCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                End If
                If ReportFormat = "WPR" Then
                    XLWS.Cells(XLRow, RDItemCodeCol).ColumnWidth = 12
                    XLWS.Cells(XLRow, RDItemDescrCol).ColumnWidth = 15

                    XLWS.Cells(XLRow, DateNumericCol).ColumnWidth = 11

                    XLWS.Cells(XLRow, DateNumericCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    XLWS.Cells(XLRow, RDItemCodeCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    XLWS.Cells(XLRow, RDItemDescrCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
                    XLWS.Cells(XLRow, DateNumericCol).NumberFormat = "dd/mm/yy;@"
                    XLWS.Cells(XLRow, GrossPriceCol).NumberFormat = "#,##0.00"
                    XLWS.Cells(XLRow, RDQtyCol).NumberFormat = "#,##0.00"
                    ' "##0.00" has no thousands separator, so 1234.5 shows as 1234.50.
                    XLWS.Cells(XLRow, PerUnitCol).NumberFormat = "##0.00"
                    XLWS.Cells(XLRow, LitresCol).NumberFormat = "#,##0.00"
                    XLWS.Cells(XLRow, DiscCol).NumberFormat = "#,##0.00"
                    XLWS.Cells(XLRow, NetPriceCol).NumberFormat = "#,##0.00"
                End If
                If ReportFormat = "WSP" Then

                    XLWS.Cells(XLRow, "A").ColumnWidth = 10

                    XLWS.Cells(XLRow, "B").ColumnWidth = 20
                    XLWS.Cells(XLRow, "C").ColumnWidth = 20
                    XLWS.Cells(XLRow, "D").ColumnWidth = 15
                    XLWS.Cells(XLRow, "E").ColumnWidth = 20
                    XLWS.Cells(XLRow, "F").ColumnWidth = 9
                    XLWS.Cells(XLRow, "G").ColumnWidth = 10
                    XLWS.Cells(XLRow, "H").ColumnWidth = 10
                    XLWS.Cells(XLRow, "I").ColumnWidth = 9
                    XLWS.Cells(XLRow, "J").ColumnWidth = 9

                    XLWS.Range(XLWS.Cells(XLRow, "G"), XLWS.Cells(XLRow, "J")).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "J")).Interior.Color = RGB(153, 255, 255)
                    ' Records the last header column for the AutoFilter below, which also runs
                    ' only for WSP.
                    sRightCol = "J"
                Else
                End If
            End If
        End If

        ' Captions go into columns 1 to TotalCols of the header row; with TotalCols at 0 nothing
        ' is written.
        For I = 1 To TotalCols
            XLWS.Cells(XLRow, I).Value = ColName(I)
        Next
        ' From here XLRow points at the first data row, so the header is at XLRow - 1.
        XLRow = XLRow + 1


        If ReportFormat = "WSP" Then
            ' Turns on filter drop-downs across header cells A to sRightCol.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).AutoFilter(1)
        End If

        If CompanySerialNumber <> "642490059041" Then

            ' Freezing with column A of the first data row selected keeps the rows above visible
            ' and freezes no columns; with the header on row 1, A2 is selected and row 1 stays
            ' fixed. Select acts on the active sheet, so XLWS must be active in XLAPP's window.
            sX = "A" & XLRow
            XLWS.Range(sX, sX).Select()

            XLAPP.ActiveWindow.FreezePanes = True
        End If
    End Sub


End Module
