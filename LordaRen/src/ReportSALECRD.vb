Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

''' <summary>
''' Sales by Currency (Details) SALCRD: the item lines of the foreign currency sales of the date
''' range, by currency and customer, with the foreign value, the local value at the sale, the local
''' value at today's rate and the difference. FilterCRYFormat chooses one row
''' per item line ("D", with date and invoice) or per customer and item ("S"), and a new page for
''' each currency. The summary by customer is SALCRY (ReportSALECRY).
''' </summary>
Module ReportSALECRD

    ''' <summary>
    ''' Runs the whole report: asks for the dates, the format and the currencies, reads customers,
    ''' items and sale lines, merges the lines into rows, sorts the rows by a fixed-width key, then
    ''' writes one block per currency to an Excel sheet. After each dialog a false ExitOkay leaves
    ''' through MainWrapup.
    ''' </summary>
    Public Sub SALECRDReport(ByRef RptNo As String)
        Dim L, L2, R, K, TotRows As Integer
        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0

        ' DatefromKeys picks which date dialog is shown; both give the same four values, which the
        ' two calls after them turn into the other date forms.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
        End If
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        FilterCRYFormat.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub

        ' Customers and items are read only once and then reused. A read is repeated while
        ' TimeOutError is set, and Escape or a false ExitOkay leaves without calling MainWrapup.
        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        InventoryOnly = False
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If

        ' Sets up the read of sales invoices ("I") from INV by date; the loops below then go
        ' through the Invce arrays from 1 to TotInvceSub.
        TotInvceSub = 0 : MaxInvceSub = 0
        sInvoiceType = "I" : TargetTable = "INV" : DontNeedSP = True : IncludeNoSP = True
        SalesByDate = True : SalesBySource = False
        ReadAPI_Item_Sales_Entries()

        ' The currencies of the foreign sales, all ticked, to choose from (as SALCRY).
        ReDim AryTBItemSelected(TotCurrencySub) : ReDim TickBoxUID(TotCurrencySub)
        ' Found keeps each currency to one list entry. Lines with no foreign code, or with the
        ' local code, are skipped, and so is a CurrencySub of 0 after GetCurrencyValues. Each
        ' entry carries CurrencySub, the same index at which the row loop reads AryTBItemSelected.
        Dim Found(TotCurrencySub) As Boolean
        FilterTickBoxes.LstGroup.Items.Clear()
        For L = 1 To TotInvceSub
            sCrtForeignCode = InvceForeignCode(L)
            If sCrtForeignCode = "" Or sCrtForeignCode = LocalCurrencyCode Then Continue For
            GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)
            If CurrencySub = 0 OrElse Found(CurrencySub) Then Continue For
            Found(CurrencySub) = True
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(CurrencyCode(CurrencySub) & "  " & CurrencyName(CurrencySub), CurrencySub))
        Next
        ' An empty list means no line had a foreign currency, so there is nothing to report.
        If FilterTickBoxes.LstGroup.Items.Count = 0 Then
            iMsgR = MsgBox("No Foreign Sales found for the Report ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If
        With FilterTickBoxes
            For K = 0 To .LstGroup.Items.Count - 1
                .LstGroup.SetItemChecked(K, True)
            Next
            .TotTBSub = TotCurrencySub : .CurrentArray = "SALECRY" : .CanPreSelect = 0
            .Text = "Currencies" : .LblHeading.Text = "Select your Currencies"
            .Showing = True
            .FilterTickBoxes_Load(Nothing, New EventArgs())
            .ShowDialog()
        End With
        If Not ExitOkay Then MainWrapup() : Exit Sub

        ' Rows: the first line of each, with the values of the lines merged into it.
        Dim RowLine(TotInvceSub) As Integer, RowQty(TotInvceSub), RowForeign(TotInvceSub), RowLocal(TotInvceSub) As Decimal
        ' Each line makes at most one row, so TotInvceSub slots are enough; slot 0 is not used.
        ReDim SortArray(TotInvceSub)
        For L = 1 To TotInvceSub
            sCrtForeignCode = InvceForeignCode(L)
            If sCrtForeignCode = "" Or sCrtForeignCode = LocalCurrencyCode Then Continue For
            GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)
            If CurrencySub = 0 OrElse Not AryTBItemSelected(CurrencySub) Then Continue For
            ' In format "S" a line joins an earlier row that has the same currency, customer and
            ' item code, found by a linear search of the rows so far. In "D" every line starts its
            ' own row.
            R = 0
            If ReportFormat = "S" Then
                For K = 1 To TotRows
                    L2 = RowLine(K)
                    If InvceForeignCode(L2) = sCrtForeignCode And InvceCustSub(L2) = InvceCustSub(L) And InvceItemCode(L2) = InvceItemCode(L) Then R = K : Exit For
                Next
            End If
            If R = 0 Then
                TotRows += 1 : R = TotRows : RowLine(R) = L
                sXDate = InvceDate(L) : FlipDateNZ(sXDate)
                ' The sort key pads the currency code to 5, the upper-case customer name to 40,
                ' and in "D" the date as FlipDateNZ leaves it to 10 and the invoice number to 12.
                ' It then adds the item code padded to 30 and the row number as 5 digits, so row 7
                ' ends in "00007". Left cuts off longer values.
                SortArray(R) = Left(sCrtForeignCode & Space(5), 5) & Left(UCase(DT_CustName(InvceCustSub(L))) & Space(40), 40)
                If ReportFormat <> "S" Then SortArray(R) &= Left(sXDate & Space(10), 10) & Left(InvceInvNo(L) & Space(12), 12)
                SortArray(R) &= Left(InvceItemCode(L) & Space(30), 30) & Format(R, "00000")
            End If
            ' Units and both values add up over the merged lines; in "D" each row holds only its
            ' own line.
            RowQty(R) += InvceQty(L) : RowForeign(R) += InvceForeignExclAmt(L) : RowLocal(R) += InvceExclSales(L)
        Next
        If TotRows = 0 Then
            iMsgR = MsgBox("No Foreign Sales found for the Report ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If
        TotSortSub = TotRows
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then MainWrapup() : Exit Sub
        PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
        ' Output goes only to an Excel file.
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1 : ShowPrtDialog = 0
        HdgText = "Sales by Currency (Details)" : HdgText2 = "" : MergeCols = "CE"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        XLRow += 1

        ' Columns: customer, (date, invoice,) item, units, foreign, local then, local now, difference.
        Dim Titles As New List(Of String) From {"Customer"}
        If ReportFormat <> "S" Then Titles.AddRange({"Date", "Invoice No"})
        Titles.AddRange({"Item", "Units", "Foreign Value", "Local Then", "Local Now", "Difference"})
        ' "D" has 9 titles, so FirstFig = 6 (Foreign Value) and Units is column 5. "S" has 7
        ' titles, so FirstFig = 4. Units is always FirstFig - 1 and Difference is LastCol.
        Dim FirstFig = Titles.Count - 3, LastCol = Titles.Count
        XLWS.Columns("A:A").ColumnWidth = 25
        ' The number format covers the figure columns for 401 rows from the title row down.
        XLWS.Range(XLWS.Cells(XLRow, FirstFig), XLWS.Cells(XLRow + 400, LastCol)).NumberFormat = "#,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, LastCol)).Font.Bold = True
        For K = 1 To LastCol
            XLWS.Cells(XLRow, K).Value = Titles(K - 1)
        Next
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, LastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1

        ' Slot 0 of the totals is the current currency, slot 1 the whole report (local values only).
        Dim TF(1), TT(1), TN(1) As Decimal, LastCode As String = "", Rate As Decimal = 1, Name As String = ""
        For SortSub = 1 To TotSortSub
            ' In Demo mode without Lorlaro, output stops once more than 30 lines or rows are
            ' written. PrtCancelled is set, so the final totals are skipped.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            ' Gets the row number back from the last five characters of the key.
            R = CInt(Val(Right(SortArray(SortSub), 5)))
            L = RowLine(R)
            sCrtForeignCode = InvceForeignCode(L)
            ' Currency leads the sort key, so each currency's rows come together. On a change, the
            ' previous currency's total is written, a row is left blank, and a page break follows
            ' if NewPageFlag is set.
            If sCrtForeignCode <> LastCode Then
                If LastCode <> "" Then
                    WriteCurrencyTotal("Total " & LastCode, TF(0), TT(0), TN(0), FirstFig)
                    XLRow += 1
                    If NewPageFlag Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 1))
                End If
                GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)
                CurrencyToForeign = True : CurrencytoLocal = False : GetCurrencyRate(2)
                ' A zero rate is taken as 1, so the division below does not fail and the foreign
                ' value is shown unconverted.
                Rate = XExchRate : If Rate = 0 Then Rate = 1
                XLWS.Cells(XLRow, 1).Value = sXCurrCode & "   " & sXCurrName & "  " & Rate
                XLWS.Cells(XLRow, 1).Font.Bold = True
                XLRow += 1
                TF(0) = 0 : TT(0) = 0 : TN(0) = 0
                LastCode = sCrtForeignCode
            End If
            K = 1
            XLWS.Cells(XLRow, K).Value = DT_CustName(InvceCustSub(L))
            If ReportFormat <> "S" Then
                ' The leading apostrophe makes Excel keep the date and invoice number as text.
                XLWS.Cells(XLRow, 2).Value = "'" & InvceDate(L)
                XLWS.Cells(XLRow, 3).Value = "'" & InvceInvNo(L)
                K = 3
            End If
            XLWS.Cells(XLRow, K + 1).Value = InvceItemCode(L)
            ' The local value now is the foreign value at today's rate, as in Sales by Currency.
            AmtV = Math.Round(RowForeign(R) / Rate, 2)
            WriteCurrencyFigures(RowForeign(R), RowLocal(R), AmtV, FirstFig)
            XLWS.Cells(XLRow, FirstFig - 1).Value = RowQty(R)
            XLRow += 1
            ' Slot 0 is cleared at each new currency, while slot 1 keeps running for the whole
            ' report.
            For K = 0 To 1
                TF(K) += RowForeign(R) : TT(K) += RowLocal(R) : TN(K) += AmtV
            Next
            TotLines += 1
        Next
        ' The last currency's total is still pending after the loop. The report total passes
        ' Nothing, so its foreign cell stays empty, because the total covers several currencies.
        If Not PrtCancelled Then
            WriteCurrencyTotal("Total " & LastCode, TF(0), TT(0), TN(0), FirstFig)
            XLRow += 1
            WriteCurrencyTotal("Total Foreign Sales", Nothing, TT(1), TN(1), FirstFig)
        End If
        SomethingPrinted = True
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Writes foreign, local then, local now and then minus now in the four columns starting at
    ''' FirstFig on XLRow, without moving XLRow. Foreign is an Object so that a total can leave it
    ''' out.
    ''' </summary>
    Private Sub WriteCurrencyFigures(Foreign As Object, LocalThen As Decimal, LocalNow As Decimal, FirstFig As Integer)
        If Foreign IsNot Nothing Then XLWS.Cells(XLRow, FirstFig).Value = Foreign
        XLWS.Cells(XLRow, FirstFig + 1).Value = LocalThen
        XLWS.Cells(XLRow, FirstFig + 2).Value = LocalNow
        XLWS.Cells(XLRow, FirstFig + 3).Value = LocalThen - LocalNow
    End Sub

    ''' <summary>
    ''' Underlines the figures of the row above, bolds the whole label row and fills it, then moves
    ''' XLRow down one. The callers' own step after this leaves a blank row.
    ''' </summary>
    Private Sub WriteCurrencyTotal(Label As String, Foreign As Object, LocalThen As Decimal, LocalNow As Decimal, FirstFig As Integer)
        XLWS.Range(XLWS.Cells(XLRow - 1, FirstFig), XLWS.Cells(XLRow - 1, FirstFig + 3)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, FirstFig + 3)).Font.Bold = True
        XLWS.Cells(XLRow, 1).Value = Label
        WriteCurrencyFigures(Foreign, LocalThen, LocalNow, FirstFig)
        XLRow += 1
    End Sub

End Module
