' Starts each page of the salesperson commission report on the Excel worksheet. It resets the line
' count and heading, manages page breaks depending on whether anything has been printed yet, and
' calls ReportHeading. When printing to file, it writes a two-row column header whose cells vary
' with CommissionBasis ("I", "C" or "P"), CommissionSource and NbrRates, then sets column formats
' and freezes panes. XLWS, XLRow, NeedHdg and the column-letter variables are module state shared
' with the rest of ReportSPSN, and XLRow finishes on the first data row.
Imports BUSObjDLL.RegMain
Imports BUSObjDLL.News
Imports BUSObjDLL.GUIFormatting
Imports LordaRen.AllCommonStuff
Imports LordaRen.ProgressBarCYVINOR
Imports MYOB.AccountRight.SDK.Contracts.Version201901
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Constants = Microsoft.Office.Interop.Excel.Constants

Partial Module ReportSPSN

    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Salesperson Commission"
        MergeCols = "CF"
        ' After output has started, a page that needs no heading just clears NewPage; otherwise,
        ' if NewPageFlag is set, a horizontal break goes in at the current row, NeedHdg becomes -1
        ' (True) and PageNbr restarts at 0.
        If SomethingPrinted Then
            If Not NeedHdg Then
                NewPage = False
            ElseIf NewPageFlag Then
                XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
                NeedHdg = -1
                PageNbr = 0
            End If
        Else
            ' On the first page the sheet is fitted one page wide with unlimited height; Zoom must
            ' be False for Excel to apply the FitToPages settings.
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancelled print leaves before any header rows or formats are written.
        If PrtCancelled Then Exit Sub
        XLCol = 1
        ' Breaks are reset only before anything is printed, so breaks added on later pages are
        ' kept.
        If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
        ' Splits the print width before column N at row 52, keeping columns A to M together.
        XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 14))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        If PrintToFile Then
            ' Header text is written only for file output; this first header row is right-aligned
            ' across B to J.
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "J")).HorizontalAlignment = Constants.xlRight
            XLWS.Columns("A:A").ColumnWidth = 30
            XLWS.Columns("B:B").ColumnWidth = 10
            XLWS.Columns("C:E").ColumnWidth = 8
            ' Column E is set twice here, and the later width of 12 is the one that stays.
            XLWS.Columns("E:K").ColumnWidth = 12
            XLWS.Cells(XLRow, "B").Value = "Invoice"
            XLWS.Cells(XLRow, "C").Value = "Order"
            XLWS.Cells(XLRow, "D").Value = "Invoice"
            XLWS.Cells(XLRow, "E").Value = "Invoice"
            ' Each basis fills its own top-row columns, with "Items" over the rate columns when
            ' items are the source; the second rate column is used only when NbrRates is 2.
            If CommissionBasis = "I" Then
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                End If
            End If
            If CommissionBasis = "C" Then
                XLWS.Cells(XLRow, sPmtDateCol).Value = "Payment"
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                End If
            End If
            If CommissionBasis = "P" Then
                XLWS.Cells(XLRow, sPmtDateCol).Value = "Payment"
                XLWS.Cells(XLRow, sAppCol).Value = V
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                End If
            End If
            XLWS.Cells(XLRow, sTaxCol).Value = GSTName
            XLWS.Cells(XLRow, sFgtCol).Value = "Freight"
            XLWS.Cells(XLRow, sNetCol).Value = "Net"
            XLRow += 1
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "J")).HorizontalAlignment = Constants.xlRight
            XLWS.Cells(XLRow, "A").Value = "Name"
            XLWS.Cells(XLRow, "B").Value = "Date"
            XLWS.Cells(XLRow, "C").Value = "Number"
            XLWS.Cells(XLRow, "D").Value = "Number"
            XLWS.Cells(XLRow, "E").Value = V
            If CommissionBasis = "I" Then
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                    ' With two rates, for example ItemRate(1)=5 and ItemRate(2)=10, the cells read
                    ' "5%" and "10%"; otherwise one column reads "All Rates". The leading
                    ' apostrophe makes Excel keep the value as text, and it overwrites the "Items"
                    ' just written in that cell.
                    If NbrRates <> 2 Then
                        sX = "All Rates"
                    Else
                        sX = ItemRate(1) & "%" : sTxt = ItemRate(2) & "%"
                    End If
                    XLWS.Cells(XLRow, sRate1Col).Value = "'" & sX
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "'" & sTxt
                End If
            End If
            If CommissionBasis = "C" Then
                XLWS.Cells(XLRow, sPmtDateCol).Value = "Date"
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                    If NbrRates <> 2 Then
                        sX = "All Rates"
                    Else
                        sX = ItemRate(1) & "%" : sTxt = ItemRate(2) & "%"
                    End If
                    XLWS.Cells(XLRow, sRate1Col).Value = "'" & sX
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "'" & sTxt
                End If
            End If
            ' Under basis "P" the second row gets only the "Items" labels, not the rate
            ' percentages.
            If CommissionBasis = "P" Then
                XLWS.Cells(XLRow, sPmtDateCol).Value = "Date"
                XLWS.Cells(XLRow, sAppCol).Value = "Applied"
                If CommissionSource = "I" Then
                    XLWS.Cells(XLRow, sRate1Col).Value = "Items"
                    If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = "Items"
                End If
            End If
            XLWS.Cells(XLRow, sTaxCol).Value = V
            XLWS.Cells(XLRow, sFgtCol).Value = V
            XLWS.Cells(XLRow, sNetCol).Value = V
            XLWS.Cells(XLRow, sComCol).Value = "Commission"
            ' The bottom border runs from A to the commission column and closes off the header.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sComCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLRow += 1
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "J")).HorizontalAlignment = Constants.xlRight
            ' Formats are applied to whole columns, so the detail rows written later inherit them.
            XLWS.Columns("B:B").NumberFormat = "dd/mm/yyyy;@"
            XLWS.Columns("C:C").HorizontalAlignment = Constants.xlRight
            XLWS.Columns("E:E").NumberFormat = "#,##0.00"
            If CommissionBasis = "C" Or CommissionBasis = "P" Then XLWS.Columns(sPmtDateCol & ":" & sPmtDateCol).NumberFormat = "dd/mm/yyyy;@"
            ' Under basis "P", F to K are all amounts; otherwise amounts start at the first rate
            ' column when items are the source, and at the tax column if not.
            If CommissionBasis = "P" Then
                XLWS.Columns("F:K").NumberFormat = "#,##0.00"
            ElseIf CommissionSource = "I" And CommissionBasis <> "P" Then
                XLWS.Columns(sRate1Col & ":K").NumberFormat = "#,##0.00"
            Else
                XLWS.Columns(sTaxCol & ":K").NumberFormat = "#,##0.00"
            End If
            XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow + 1, "K")).HorizontalAlignment = Constants.xlRight
        End If
        ' Selecting column A on the first data row before freezing keeps every row above it
        ' visible while scrolling.
        sX = "A" & XLRow : XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub

End Module
