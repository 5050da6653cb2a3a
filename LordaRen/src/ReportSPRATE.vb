' Builds a salesperson strike-rate workbook in Excel. The user first picks a twelve-month range
' that starts at the first reporting month, plus the report options. The code then loads employee
' cards and pulls sale invoices, orders and quotes in the requested span from the accounting API
' into module-level arrays, one bucket per salesperson per calendar month. Invoices and orders
' feed last-year and this-year values, while quotes feed only this year. For each ticked
' salesperson it writes twelve month rows in reporting order, then a totals row through
' PrintTotals and optionally a chart through AddTheChart, with DoNewPage writing headings and page
' breaks. The readers must run after the arrays are sized, and the combining step must run after
' all three readers.
Imports Microsoft.Office.Interop

Module ReportSPRATE
    ''' <summary>
    ''' Monthly net values per salesperson, indexed by (employee subscript, calendar month 1-12).
    ''' The GST twin arrays hold the matching tax so it can be added back when GSTInclusive is set.
    ''' The readers never fill index 0 in either dimension.
    ''' </summary>
    Private AryLastYrSalesVal(,) As Decimal
    Private AryLastYrSalesGST(,) As Decimal
    Private AryThisYrSalesVal(,) As Decimal
    Private AryThisYrSalesGST(,) As Decimal
    ''' <summary>
    ''' Order values are split by year the same way as sales values, and each printed row adds the
    ''' two together.
    ''' </summary>
    Private AryLastYrOrdersVal(,) As Decimal
    Private AryLastYrOrdersGST(,) As Decimal
    Private AryThisYrOrdersVal(,) As Decimal
    Private AryThisYrOrdersGST(,) As Decimal
    ''' <summary>
    ''' Quote arrays are filled only from this year's dates and supply the pending Quotes Value
    ''' column.
    ''' </summary>
    Private AryQuotesVal(,) As Decimal
    Private AryQuotesGST(,) As Decimal
    ''' <summary>
    ''' Document counts per salesperson and month. Only this year's documents with a non-zero net
    ''' value are counted, and these counts drive the strike rate.
    ''' </summary>
    Private ArySalesQty(,) As Short
    Private AryOrdersQty(,) As Short
    Private AryQuotesQty(,) As Short
    ''' <summary>
    ''' EmplFound is set for any employee matched as salesperson on a fetched document, whatever its
    ''' date or value, and only such employees are offered in the tick list. EmplCombined marks
    ''' cards whose figures were merged into another card, so those cards are left out of the list.
    ''' </summary>
    Private EmplFound() As Short
    Private EmplCombined() As Short
    ''' <summary>
    ''' Up to ten combine pairs, 1-based. A holds a first name taken from a card whose name contains
    ''' BLENHEIM, together with that card's subscript. B holds the upper-cased first name and the
    ''' subscript of the other card it is merged into.
    ''' </summary>
    Private CombineNameA(10) As String
    Private CombineNameASub(10) As Short
    Private CombineNameB(10) As String
    Private CombineNameBSub(10) As Short
    Private QuoteCardID() As String
    Private QuoteType() As String
    Private QuoteQty(,) As Short
    Private QuoteVal(,) As Decimal
    Private CombineSub As Short
    Private TotCombineSub As Short
    Private BlenheimSub As Short
    Private SalesVal As Decimal
    Private SalesGST As Decimal
    Private SalesQty As Short
    Private OrdersVal As Decimal
    Private OrdersGST As Decimal
    Private OrdersQty As Short
    Private QuotesVal As Decimal
    Private QuotesGST As Decimal
    Private QuotesQty As Short
    Private LastYrSalePlusQuoteVal As Decimal
    Private SalePlusQuoteVal As Decimal
    Private TotalQuoteVal As Decimal
    Private TotalQty As Short
    Private ConfirmedQty As Short
    Private PendingVal As Decimal
    Private ThisYr As Short
    Private LastYr As Short
    Private sCrtSalesPerson As String
    ''' <summary>
    ''' Running totals for the salesperson block being written. The totals row is taken from them,
    ''' and they are zeroed after each block.
    ''' </summary>
    Private GrInvQty As Short
    Private GrOrdQty As Short
    Private GrQuoteQty As Short
    Private GrOrdVal As Decimal
    Private GrTotalQty As Short
    Private GrSalePlusQuoteVal As Decimal
    Private GrLastYrSalePlusQuoteVal As Decimal
    Private GrConfirmedQty As Decimal
    Private GrPendingVal As Decimal

    ''' <summary>
    ''' Worksheet column letters, assigned A to J in order inside SPRateReport before any row is
    ''' written.
    ''' </summary>
    Private MthCol As String
    Private LastYrValCol As String
    Private ThisYrValCol As String
    Private InvQtyCol As String
    Private OrdQtyCol As String
    Private ConfirmedCol As String
    Private QuoteQtyCol As String
    Private TotQtyCol As String
    Private PendingCol As String

    ''' <summary>
    ''' Drives the whole report: it checks the date range, reads and merges the data, lets the user
    ''' pick salespersons, then writes one block per salesperson into a new Excel workbook.
    ''' Cancelling a dialog leaves early.
    ''' </summary>
    Public Sub SPRateReport(ByRef RptNo As String)
        ChartNbr = 0
        NewPage = 0
        NeedHdg = True
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        SomethingPrinted = 0
        TotLines = 0
        ' Block accumulators are module fields that keep their values between runs, so they are
        ' zeroed here before any block is built.
        GrInvQty = 0
        GrOrdQty = 0
        GrQuoteQty = 0
        GrOrdVal = 0
        GrSalePlusQuoteVal = 0
        GrLastYrSalePlusQuoteVal = 0
        GrConfirmedQty = 0
        GrPendingVal = 0

        ' Repeats until the chosen range starts in FirstMonthForReporting and NbrMthsYtd is 12.
        ' The month is read from characters 4-5 of the from-date, so a from-date whose characters
        ' 4-5 are 04 gives month 4. Choosing Cancel on the message box leaves the report.
        Do
            ' DatefromKeys picks which range dialog is shown; both dialogs supply the same four
            ' values.
            If Not DatefromKeys Then
                DateRangeMth.ShowDialog()
                If Not ExitOkay Then MainWrapup() : Exit Sub
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
            Else
                DateRange.ShowDialog()
                If Not ExitOkay Then MainWrapup() : Exit Sub
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
            End If
            ' Derives the date strings in the other formats from the chosen range before anything
            ' is read.
            SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
            GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
            MM = Val(Mid(sFromDate, 4, 2))
            If MM = FirstMonthForReporting And NbrMthsYtd = 12 Then Exit Do
            sX = Months(FirstMonthForReporting)
            L = MsgBox("Please enter a 12 month date range starting with " & sX, MsgBoxStyle.OkCancel)
            If L = MsgBoxResult.Cancel Then Exit Sub
        Loop

        ' Report options come first. When IncludeChart is set, the chart-type dialog follows, with
        ' COLUMN preset.
        FilterSPRate.ShowDialog()
        If Not ExitOkay Then Exit Sub
        If IncludeChart Then
            ChartType = "COLUMN"
            ChartTypes.ShowDialog()
            If Not ExitOkay Then Exit Sub
        End If

        ' Employees are loaded first because the readers map each document's salesperson UID to a
        ' subscript in EmplCardUID.
        TotEmplSub = 0
        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        If TotEmplSub = 0 Then
            sTxt = "No Employees found for Salespersons "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup() : Exit Sub
        End If
        ' Arrays are sized from the employee count on each run, which also clears figures from an
        ' earlier run. The second dimension runs 0-12, so calendar months 1-12 index directly.
        ReDim EmplAdded(TotEmplSub)
        ReDim EmplFound(TotEmplSub)
        ReDim EmplCombined(TotEmplSub)
        ReDim AryLastYrSalesVal(TotEmplSub, 12)
        ReDim AryLastYrSalesGST(TotEmplSub, 12)
        ReDim AryThisYrSalesVal(TotEmplSub, 12)
        ReDim AryThisYrSalesGST(TotEmplSub, 12)
        ReDim AryLastYrOrdersVal(TotEmplSub, 12)
        ReDim AryLastYrOrdersGST(TotEmplSub, 12)
        ReDim AryThisYrOrdersVal(TotEmplSub, 12)
        ReDim AryThisYrOrdersGST(TotEmplSub, 12)
        ReDim ArySalesQty(TotEmplSub, 12)
        ReDim AryOrdersQty(TotEmplSub, 12)
        ReDim AryQuotesVal(TotEmplSub, 12)
        ReDim AryQuotesGST(TotEmplSub, 12)
        ReDim AryQuotesQty(TotEmplSub, 12)

        ' Order matters here: each reader sets EmplFound and adds into the arrays sized above, and
        ' the combining step below needs all three readers done.
        ReadSaleInvoices()
        ReadSaleOrders()
        ReadSaleQuotes()
        ' For one specific company serial number, figures on cards whose name contains BLENHEIM
        ' are merged into the matching salesperson card.
        If CompanySerialNumber = "644214014009" Then
            ReDim CombineNameA(10)
            ReDim CombineNameASub(10)
            ReDim CombineNameB(10)
            ReDim CombineNameBSub(10)
            TotCombineSub = 0
            ' Collects distinct first names of BLENHEIM cards, compared case-sensitively, up to
            ' ten; further names are ignored.
            For EmplSub = 1 To TotEmplSub
                If UCase(EmplName(EmplSub)).Contains("BLENHEIM") Then
                    sX = EmplFirstName(EmplSub)
                    N = 0
                    For I = 1 To 10
                        If CombineNameA(I) = sX Then N = I : Exit For
                    Next
                    If N = 0 And TotCombineSub < 10 Then
                        TotCombineSub += 1
                        If Not TotCombineSub > 10 Then
                            CombineNameA(TotCombineSub) = sX
                            CombineNameASub(TotCombineSub) = EmplSub
                        End If
                    End If
                End If
            Next
            ' For each collected first name, finds a card whose upper-cased name contains it but
            ' not BLENHEIM. If several cards match, the last one in employee order is kept, and a
            ' name with no match leaves its B subscript at 0.
            For CombineSub = 1 To TotCombineSub
                sX = UCase(CombineNameA(CombineSub))
                For EmplSub = 1 To TotEmplSub
                    If UCase(EmplName(EmplSub)).Contains(sX) And Not UCase(EmplName(EmplSub)).Contains("BLENHEIM") Then
                        CombineNameB(CombineSub) = sX
                        CombineNameBSub(CombineSub) = EmplSub
                    End If
                Next
            Next
            For CombineSub = 1 To TotCombineSub
                sX = CombineNameB(CombineSub)
                BlenheimSub = CombineNameASub(CombineSub)
                EmplSub = CombineNameBSub(CombineSub)
                ' Unmatched pairs are skipped, so that BLENHEIM card keeps its own figures and
                ' stays in the list.
                If EmplSub = 0 Then Continue For
                ' Adds each of the thirteen monthly buckets of the BLENHEIM card into the target
                ' card; for example, 2 quotes plus 3 quotes gives 5 for that month.
                For MM = 1 To 12
                    AryLastYrSalesVal(EmplSub, MM) += AryLastYrSalesVal(BlenheimSub, MM)
                    AryLastYrSalesGST(EmplSub, MM) += AryLastYrSalesGST(BlenheimSub, MM)
                    AryThisYrSalesVal(EmplSub, MM) += AryThisYrSalesVal(BlenheimSub, MM)
                    AryThisYrSalesGST(EmplSub, MM) += AryThisYrSalesGST(BlenheimSub, MM)
                    AryLastYrOrdersVal(EmplSub, MM) += AryLastYrOrdersVal(BlenheimSub, MM)
                    AryLastYrOrdersGST(EmplSub, MM) += AryLastYrOrdersGST(BlenheimSub, MM)
                    AryThisYrOrdersVal(EmplSub, MM) += AryThisYrOrdersVal(BlenheimSub, MM)
                    AryThisYrOrdersGST(EmplSub, MM) += AryThisYrOrdersGST(BlenheimSub, MM)
                    AryQuotesVal(EmplSub, MM) += AryQuotesVal(BlenheimSub, MM)
                    AryQuotesGST(EmplSub, MM) += AryQuotesGST(BlenheimSub, MM)
                    ArySalesQty(EmplSub, MM) += ArySalesQty(BlenheimSub, MM)
                    AryOrdersQty(EmplSub, MM) += AryOrdersQty(BlenheimSub, MM)
                    AryQuotesQty(EmplSub, MM) += AryQuotesQty(BlenheimSub, MM)
                Next
                ' True stored in a Short becomes -1, which the tick-list test below reads as
                ' non-zero.
                EmplCombined(BlenheimSub) = True 'So we skip over them in printing
            Next
        End If

        ' Fills the shared tick-box dialog only with employees that have documents and were not
        ' merged away. Each item carries its employee subscript, and AryTBItemSelected, sized here
        ' by subscript, is read afterwards to choose which rows to build.
        FilterTickBoxes.CurrentArray = "SPRATE"
        FilterTickBoxes.Text = "Salespersons"
        FilterTickBoxes.LblHeading.Text = "Select your Salespersons "
        FilterTickBoxes.LstGroup.Items.Clear()
        ReDim AryTBItemSelected(TotEmplSub)
        ReDim TickBoxUID(TotEmplSub)
        For EmplSub = 1 To TotEmplSub
            If (EmplFound(EmplSub) And (EmplCombined(EmplSub) = 0)) Then
                sCrtSalesPerson = EmplName(EmplSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sCrtSalesPerson, EmplSub))
            End If
        Next
        FilterTickBoxes.TotTBSub = TotEmplSub
        FilterTickBoxes.CanPreSelect = 0
        FilterTickBoxes.Showing = True
        ' All listed entries start ticked.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        FilterTickBoxes.LblSel.Text = FilterTickBoxes.LstGroup.Items.Count & " entries selected"
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub

        ' Each sort key is 37 characters: the name in 1-30, the two-digit reporting-month position
        ' in 31-32 and the employee subscript in 33-37. A sort on the whole string therefore
        ' groups rows by name and runs the months in reporting order.
        SortLen = 37    'Salesperson name 30, MM 2, EmplSub 5 
        ReDim SortArray((TotEmplSub * 12))
        SortSub = 0
        For EmplSub = 1 To TotEmplSub
            ' Rows are built only when the And of the found flag and the tick flag is non-zero.
            If ((EmplFound(EmplSub) And AryTBItemSelected(EmplSub)) = 0) Then
            Else
                sCrtSalesPerson = EmplName(EmplSub)
                sXSub = EmplSub
                For I = 1 To 12
                    N = I - FirstMonthForReporting + 1
                    If N < 1 Then N = N + 12
                    sMM = N
                    ' Zero-padded so positions sort correctly as text, with 10 after 09.
                    If Len(sMM) = 1 Then sMM = "0" & sMM
                    SortSub += 1
                    SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, 30) = sCrtSalesPerson
                    Mid(SortArray(SortSub), 31, 2) = sMM
                    ' The subscript is left-aligned in its five characters; Val on the last five
                    ' characters reads it back despite the trailing spaces.
                    Mid(SortArray(SortSub), 33, 5) = sXSub
                Next
            End If
        Next
        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        sX = "ABCDEFGHIJKL"
        NextCol = 1
        MthCol = Mid(sX, NextCol, 1)
        NextCol += 1
        LastYrValCol = Mid(sX, NextCol, 1)
        NextCol += 1
        ThisYrValCol = Mid(sX, NextCol, 1)
        NextCol += 1
        InvQtyCol = Mid(sX, NextCol, 1)
        NextCol += 1
        OrdQtyCol = Mid(sX, NextCol, 1)
        NextCol += 1
        ConfirmedCol = Mid(sX, NextCol, 1)
        NextCol += 1
        QuoteQtyCol = Mid(sX, NextCol, 1)
        NextCol += 1
        TotQtyCol = Mid(sX, NextCol, 1)
        NextCol += 1
        RateCol = Mid(sX, NextCol, 1)
        NextCol += 1
        PendingCol = Mid(sX, NextCol, 1)
        NextCol += 1
        ' sRightCol sets where the heading underline and the totals underline end.
        sRightCol = PendingCol   'For the Print Heading  (Might not be set if doing Pending Quote Values report)

        ' Lines per page come from PTLines and LSLines when set. Otherwise a 9-point body uses 66
        ' portrait and 48 landscape, and RptLines takes the portrait figure.
        BodyFont = 9 'Will set Lines per page ...
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = PtrtLines
        ' The chart source range spans the month-label column to the this-year value column, A to
        ' C, which gives a label column and two series.
        sFirstCol = MthCol
        sLastCol = ThisYrValCol
        ' Output always goes to an Excel file; the user picks its name, and cancelling ends the
        ' report.
        PrintToFile = True
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then ExcelFile = True : ExcelOutputFile = True Else Exit Sub
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLCol = 1
        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = 0
        ' One pass per sort row, which is one salesperson month. The progress bar is set up on the
        ' first row and sized to the row count.
        For SortSub = 1 To TotSortSub
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Reaching the line limit flags a new page without a heading. Once data has been
            ' written, DoNewPage then only resets the line count.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then Continue For

            ' Demo runs without Lorlaro stop after 30 lines: a notice is written, PrtCancelled
            ' makes each later row skip, and the final totals are not written.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                GoTo NextFile
            End If

            ' The employee subscript comes from the last five key characters.
            EmplSub = Val(Right(SortArray(SortSub), 5))

            sCrtSalesPerson = EmplName(EmplSub)
            ' Rows are grouped by name, so a change of name closes the previous block. Its totals
            ' are written, the chart is added and the accumulators are zeroed. With NewPageFlag, a
            ' page break and heading are also started before the new name row.
            If sCrtSalesPerson = sLastCardName Then
            Else
                If sLastCardName <> "" Then
                    'gets the totals from the array
                    LastYrSalePlusQuoteVal = GrLastYrSalePlusQuoteVal
                    SalePlusQuoteVal = GrSalePlusQuoteVal
                    SalesQty = GrInvQty
                    OrdersVal = GrOrdVal
                    OrdersGST = 0
                    OrdersQty = GrOrdQty
                    QuotesVal = GrPendingVal
                    QuotesGST = 0
                    QuotesQty = GrQuoteQty
                    TotalQty = GrTotalQty
                    ConfirmedQty = CShort(GrConfirmedQty)
                    PendingVal = GrPendingVal
                    PrintTotals()
                    If IncludeChart Then AddTheChart()

                    GrSalePlusQuoteVal = 0
                    GrInvQty = 0
                    GrOrdQty = 0
                    GrQuoteQty = 0
                    GrTotalQty = 0
                    GrConfirmedQty = 0
                    GrPendingVal = 0
                    GrLastYrSalePlusQuoteVal = 0

                    If NewPageFlag Then
                        NeedHdg = True
                        NewPage = True
                        PageNbr = 0
                        DoNewPage()
                    End If
                End If

                ' The name row is bold. Bolding is switched off on the next row, which becomes
                ' sFirstRow, the first row of the chart range.
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, PendingCol)).Font.Bold = True
                XLWS.Cells(XLRow, "A").Value = sCrtSalesPerson
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, PendingCol)).Font.Bold = False
                sFirstRow = XLRow
            End If
            ' Reverses the earlier mapping: position 10 with FirstMonthForReporting 4 gives 13,
            ' which wraps to calendar month 1.
            iMth = Val(Mid(SortArray(SortSub), 31, 2))
            MM = FirstMonthForReporting + iMth - 1
            If MM > 12 Then MM -= 12
            sMM = Mths(MM)

            ' The confirmed value for the month is invoices plus orders, net of tax unless
            ' GSTInclusive adds their GST back. Last year and this year are built the same way.
            LastYrSalePlusQuoteVal = AryLastYrSalesVal(EmplSub, MM) + AryLastYrOrdersVal(EmplSub, MM)
            If GSTInclusive Then LastYrSalePlusQuoteVal += AryLastYrSalesGST(EmplSub, MM) + AryLastYrOrdersGST(EmplSub, MM)
            SalePlusQuoteVal = AryThisYrSalesVal(EmplSub, MM) + AryThisYrOrdersVal(EmplSub, MM)
            If GSTInclusive Then SalePlusQuoteVal += AryThisYrSalesGST(EmplSub, MM) + AryThisYrOrdersGST(EmplSub, MM)
            ' Quote value is kept apart and shown as the pending Quotes Value.
            TotalQuoteVal = AryQuotesVal(EmplSub, MM)
            If GSTInclusive Then TotalQuoteVal += AryQuotesGST(EmplSub, MM)
            ' Strike rate is the confirmed count over all counts: 3 invoices, 1 order and 4 quotes
            ' give 4 of 8, which is 50. The cell is left blank when either count is 0.
            ConfirmedQty = ArySalesQty(EmplSub, MM) + AryOrdersQty(EmplSub, MM)
            TotalQty = ArySalesQty(EmplSub, MM) + AryOrdersQty(EmplSub, MM) + AryQuotesQty(EmplSub, MM)
            If TotalQty <> 0 And ConfirmedQty <> 0 Then
                AmtV = CDec((ConfirmedQty / TotalQty) * 100)
                FmtStr = Str(AmtV)
                PreparePercent(FmtStr)
            Else
                FmtStr = ""
            End If
            XLWS.Cells(XLRow, MthCol).Value = sMM
            XLWS.Cells(XLRow, LastYrValCol).Value = LastYrSalePlusQuoteVal
            XLWS.Cells(XLRow, ThisYrValCol).Value = SalePlusQuoteVal
            XLWS.Cells(XLRow, InvQtyCol).Value = ArySalesQty(EmplSub, MM)
            XLWS.Cells(XLRow, OrdQtyCol).Value = AryOrdersQty(EmplSub, MM)
            XLWS.Cells(XLRow, ConfirmedCol).Value = ConfirmedQty
            XLWS.Cells(XLRow, QuoteQtyCol).Value = AryQuotesQty(EmplSub, MM)
            XLWS.Cells(XLRow, TotQtyCol).Value = TotalQty
            XLWS.Cells(XLRow, RateCol).Value = FmtStr
            XLWS.Cells(XLRow, PendingCol).Value = TotalQuoteVal
            XLRow += 1
            SomethingPrinted = True

            ' The month's figures are added into the block totals only after its row is written.
            GrLastYrSalePlusQuoteVal += LastYrSalePlusQuoteVal
            GrSalePlusQuoteVal += SalePlusQuoteVal
            GrInvQty += ArySalesQty(EmplSub, MM)
            GrOrdQty += AryOrdersQty(EmplSub, MM)
            GrConfirmedQty += ConfirmedQty
            GrQuoteQty += AryQuotesQty(EmplSub, MM)
            GrTotalQty += TotalQty
            GrPendingVal += TotalQuoteVal

            ' sLastRow tracks the last data row, so the chart range ends there.
            sLastCardName = sCrtSalesPerson
            sLastRow = XLRow - 1
NextFile:
        Next

        ' After the loop, the last block still needs its totals and chart unless the run was
        ' cancelled. With no rows at all, the user is told there is nothing to print.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                'gets the totals from the array
                LastYrSalePlusQuoteVal = GrLastYrSalePlusQuoteVal
                SalePlusQuoteVal = GrSalePlusQuoteVal
                SalesQty = GrInvQty
                OrdersVal = CDec(GrOrdQty)
                OrdersGST = 0
                OrdersQty = GrOrdQty
                QuotesVal = GrPendingVal
                QuotesGST = 0
                QuotesQty = GrQuoteQty
                ConfirmedQty = CShort(GrConfirmedQty)
                TotalQty = GrTotalQty
                PendingVal = GrPendingVal
                PrintTotals()
                If IncludeChart Then AddTheChart()
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Underlines the last written row as far as sRightCol, then writes the totals row from the
    ''' module fields set by the caller. The rate cell gets 0, and the pending cell reads
    ''' GrPendingVal directly, so this must run before the accumulators are zeroed. XLRow moves on
    ''' by two, leaving a blank row.
    ''' </summary>
    Private Sub PrintTotals()
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, LastYrValCol).Value = LastYrSalePlusQuoteVal
        XLWS.Cells(XLRow, ThisYrValCol).Value = SalePlusQuoteVal
        XLWS.Cells(XLRow, InvQtyCol).Value = SalesQty
        XLWS.Cells(XLRow, OrdQtyCol).Value = OrdersQty
        XLWS.Cells(XLRow, ConfirmedCol).Value = ConfirmedQty
        XLWS.Cells(XLRow, QuoteQtyCol).Value = QuotesQty
        XLWS.Cells(XLRow, TotQtyCol).Value = TotalQty
        XLWS.Cells(XLRow, RateCol).Value = 0
        XLWS.Cells(XLRow, PendingCol).Value = GrPendingVal
        XLRow += 2
    End Sub

    ''' <summary>
    ''' Adds a chart of the current block's month, last-year and this-year columns, embeds it in the
    ''' first worksheet and places it in points below the rows written so far. A failure shows a
    ''' message instead of stopping the report. The Finally block then deletes Sheet2, if present,
    ''' with alerts off so Excel does not ask for confirmation.
    ''' </summary>
    Private Sub AddTheChart()
        Dim ChartSheet As Object
        Try
            ChartSheet = XLWB.Sheets("Sheet1")
            XLWS = XLWB.Sheets("Sheet1")
            XLWS.Activate()
            ChartNbr += 1
            NHeight = 175
            NLeft = 20
            ' The top offset estimates 14 points per row plus 10 per chart already added: row 40
            ' with chart 2 gives 560 + 20 = 580.
            NTop = XLRow * 14 + (ChartNbr * 10)   'For 2 row spaces (10 points each) 
            ' For example, A5:C16 for a block whose data rows run from 5 to 16.
            sRange = sFirstCol & sFirstRow & ":" & sLastCol & sLastRow
            BarChart = XLWB.Charts.Add
            With BarChart
                .SetSourceData(XLWB.Worksheets("Sheet1").Range(sRange))
                ' Bar is the default chart type; COLUMN, LINE and PIE replace it.
                .ChartType = Excel.XlChartType.xlBarClustered
                If ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLine
                If ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie
                .HasTitle = True
                sX = sLastCardName & " Sales" & vbCrLf
                sX = sX & ReportDate      'has both date range and generated string
                .ChartTitle.Text = sX
                .ChartTitle.Font.Size = 12
                .ChartTitle.Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.BlueViolet)
                .HasLegend = True
                .Legend.Font.ColorIndex = 5
                .Legend.Font.Size = 12
                ' Plots each column as a series; the next lines name the two series Last Year and
                ' This Year.
                .PlotBy = Excel.XlRowCol.xlColumns

                .SeriesCollection(1).Name = "Last Year"
                .SeriesCollection(2).Name = "This Year"
                For I = 1 To 2
                    With .SeriesCollection(I)
                        If ChartType <> "COLUMN" Then .HasDataLabels = True
                    End With
                Next
                sX = XLWB.Worksheets(1).Name
                ' Moves the chart from its own chart sheet onto the first worksheet as an embedded
                ' object.
                .Location(Excel.XlChartLocation.xlLocationAsObject, sX)
            End With
            ' The embedded chart is found by the name Chart n, using ChartNbr, then sized to 460
            ' points wide and placed at the offsets computed above.
            With ChartSheet.ChartObjects("Chart " & ChartNbr).Chart        'The small chart in a page so can see it
                .Parent.Width = 460
                .Parent.Height = NHeight
                .Parent.Left = NLeft
                .parent.top = NTop
            End With
            ' Skips 15 rows so the next block starts below the chart.
            XLRow += 15     'leaves a gap  
        Catch ex As Exception
            N = MsgBox("We have a problem finalising the chart", MsgBoxStyle.OkCancel)
        Finally
            XLWB.Application.DisplayAlerts = False
            Try
                XLWB.Sheets("Sheet2").Delete
            Catch ex As Exception
            End Try
            XLWB.Application.DisplayAlerts = True
        End Try
    End Sub

    ''' <summary>
    ''' Resets the line count and writes the report heading plus two column-heading rows. Once data
    ''' has been written, a call with NeedHdg false only clears NewPage. With NewPageFlag set, a
    ''' horizontal page break is first added at the current row.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Salesperson Strike Rate"
        If PrintToFile Then
            MergeCols = "DG"
            If SomethingPrinted Then
                If NeedHdg = 0 Then NewPage = 0 : Exit Sub      ' a page break coming up
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        ' Before any data is written, the sheet is set to fit one page wide, with a vertical break
        ' at column P.
        If Not SomethingPrinted Then
            If ExcelFile Then
                If SomethingPrinted Then
                    'Dont want page width setting if cos it is printing data then
                Else
                    XLWS.ResetAllPageBreaks()
                    XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
                    XLWS.PageSetup.FitToPagesTall = False
                    XLWS.PageSetup.FitToPagesWide = 1
                    XLWS.PageSetup.Zoom = False
                End If
            End If
        End If
        ' Value columns get a thousands format with two decimals and a width of 12. The headings
        ' span two rows, and XLRow then skips a blank row.
        If PrintToFile Then
            XLWS.Columns(LastYrValCol & ":" & LastYrValCol).NumberFormat = "##,###,##0.00"
            XLWS.Columns(ThisYrValCol & ":" & ThisYrValCol).NumberFormat = "##,###,##0.00"
            XLWS.Columns(PendingCol & ":" & PendingCol).NumberFormat = "##,###,##0.00"

            XLWS.Columns(LastYrValCol & ":" & LastYrValCol).ColumnWidth = 12
            XLWS.Columns(ThisYrValCol & ":" & ThisYrValCol).ColumnWidth = 12
            XLWS.Columns(PendingCol & ":" & PendingCol).ColumnWidth = 12

            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, PendingCol)).Font.Bold = True
            XLWS.Cells(XLRow, MthCol).Value = ""
            XLWS.Cells(XLRow, LastYrValCol).Value = "Last Year"
            XLWS.Cells(XLRow, ThisYrValCol).Value = "This Year"
            XLWS.Cells(XLRow, InvQtyCol).Value = "Invoice"
            XLWS.Cells(XLRow, OrdQtyCol).Value = "Order"
            XLWS.Cells(XLRow, ConfirmedCol).Value = "Confirmed"
            XLWS.Cells(XLRow, QuoteQtyCol).Value = "Quotes"
            XLWS.Cells(XLRow, TotQtyCol).Value = "Total"
            XLWS.Cells(XLRow, RateCol).Value = "Strike"
            XLWS.Cells(XLRow, PendingCol).Value = "Quotes"
            XLWS.Range(XLWS.Cells(XLRow, LastYrValCol), XLWS.Cells(XLRow, PendingCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLRow += 1
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, PendingCol)).Font.Bold = True
            XLWS.Cells(XLRow, MthCol).Value = "Month"
            XLWS.Cells(XLRow, LastYrValCol).Value = "Value"
            XLWS.Cells(XLRow, ThisYrValCol).Value = "Value"
            XLWS.Cells(XLRow, InvQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, OrdQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, ConfirmedCol).Value = "Quantity"
            XLWS.Cells(XLRow, QuoteQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, TotQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, RateCol).Value = "Rate"
            XLWS.Cells(XLRow, PendingCol).Value = "Value"
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Range(XLWS.Cells(XLRow, LastYrValCol), XLWS.Cells(XLRow, PendingCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLRow += 2
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, PendingCol)).Font.Bold = False
            ' Gridlines are printed only for the same company serial number used for combining
            ' cards.
            If CompanySerialNumber = "644214014009" Then XLWS.PageSetup.PrintGridlines = True
        End If

        ' When no name row has set sFirstRow yet, it falls back to the row just above the next
        ' data row.
        If sFirstRow = "" Then sFirstRow = XLRow - 1

    End Sub

    ''' <summary>
    ''' Fetches every page of sale invoices in the date span from the API into a collection. It then
    ''' adds each invoice's net value and tax into its salesperson's month bucket for last year or
    ''' this year, counting it only for this year. An API failure shows the message, sets Okay false
    ''' and leaves the arrays untouched, and Escape stops the loop early with partial figures.
    ''' </summary>
    Private Sub ReadSaleInvoices()
        Dim SaleInvc As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
        Dim InvcSales As Collection

        ProgressShowing = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Invoice details ..."
        ReadingDBase.Show()

        Dim APIService As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim APIResponse As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)

        InvcSales = New Collection
        SaleInvc = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
        Try     'to get the URI
            ' OData filter with strict gt and lt, so the bound strings must lie one day outside
            ' the span for its end days to be included.
            sX = "?$filter=Date gt datetime'" & sAPIPrevFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            APIResponse = APIService.GetRange(APIDataFile, sX, APICredentials)
            For Each SaleInvc In APIResponse.Items
                InvcSales.Add(SaleInvc)
            Next
            ' Follows NextPageLink, reusing its query string, until the API returns no further
            ' page.
            Do While Not (APIResponse.NextPageLink Is Nothing)
                APIResponse = APIService.GetRange(APIDataFile, APIResponse.NextPageLink.Query, APICredentials)
                For Each SaleInvc In APIResponse.Items
                    InvcSales.Add(SaleInvc)
                Next
            Loop

        Catch ex As Exception
            sX = "Error reading Invoices: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each SaleInvc In InvcSales
            ' The first record closes the waiting form and switches to a progress bar sized to the
            ' collection count.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvcSales.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sX = SaleInvc.Number
            ' The month is taken from the dd/MM/yyyy text before it is flipped. The flipped text
            ' is then compared as a string against the flipped period bounds.
            sXDate = Format(SaleInvc.Date, "dd/MM/yyyy")
            MM = Val(Mid(sXDate, 4, 2))
            FlipDateNZ(sXDate)
            ' A date inside last year's period sets LastYr, and one inside this year's period sets
            ' ThisYr. Both flags are module fields that only these tests change.
            If sXDate >= sFlippedPrevFromDate And sXDate <= sFlippedPrevToDate Then
                LastYr = True : ThisYr = False
            End If
            If sXDate >= sFlippedFromDate And sXDate <= sFlippedToDate Then
                ThisYr = True : LastYr = False
            End If
            sSaleUID = SaleInvc.UID.ToString
            ' A document without a salesperson raises an exception here and is left unassigned.
            Try
                sCrtSPersonUID = SaleInvc.Salesperson.UID.ToString
            Catch ex As Exception
                sCrtSPersonUID = ""
            End Try
            EmplSub = 0
            ' BinarySearch finds the card subscript in EmplCardUID. A result of 0 means the
            ' salesperson is not among the loaded employees, and the document is ignored.
            If sCrtSPersonUID <> "" Then EmplSub = BinarySearch(EmplCardUID, sCrtSPersonUID, TotEmplSub)
            If EmplSub > 0 Then
                EmplFound(EmplSub) = True
                ' Net value is Subtotal, or total minus tax when the document is tax inclusive.
                ' Zero-value documents add nothing and are not counted.
                TotV = SaleInvc.Subtotal
                If SaleInvc.IsTaxInclusive Then TotV = SaleInvc.TotalAmount - SaleInvc.TotalTax
                If TotV <> 0 Then
                    If LastYr Then
                        AryLastYrSalesVal(EmplSub, MM) += TotV
                        AryLastYrSalesGST(EmplSub, MM) += SaleInvc.TotalTax
                    End If
                    If ThisYr Then
                        AryThisYrSalesVal(EmplSub, MM) += TotV
                        AryThisYrSalesGST(EmplSub, MM) += SaleInvc.TotalTax
                        ArySalesQty(EmplSub, MM) += 1
                    End If
                End If
            End If
            RecCount += 1
            Progress.PBar.Value = RecCount
            ' Lets the form repaint and lets a pressed Escape key register between records.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close()
    End Sub

    ''' <summary>
    ''' Uses the same fetch and bucketing as ReadSaleInvoices, applied to sale orders and filling
    ''' the order arrays.
    ''' </summary>
    Private Sub ReadSaleOrders()
        Dim SaleInvc As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Order
        Dim InvcSales As Collection

        ProgressShowing = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Order details ..."
        ReadingDBase.Show()

        Dim APIService As New MYOB.AccountRight.SDK.Services.Sale.OrderService(APIConfig, Nothing, APITokens)
        Dim APIResponse As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Order)

        InvcSales = New Collection
        SaleInvc = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Order
        Try
            sX = "?$filter=Date gt datetime'" & sAPIPrevFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            APIResponse = APIService.GetRange(APIDataFile, sX, APICredentials)
            For Each SaleInvc In APIResponse.Items
                InvcSales.Add(SaleInvc)
            Next
            Do While Not (APIResponse.NextPageLink Is Nothing)
                APIResponse = APIService.GetRange(APIDataFile, APIResponse.NextPageLink.Query, APICredentials)
                For Each SaleInvc In APIResponse.Items
                    InvcSales.Add(SaleInvc)
                Next
            Loop
        Catch ex As Exception
            sX = "Error reading Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each SaleInvc In InvcSales
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvcSales.Count
                Progress.Text = "Reading Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Orders already converted to invoices are skipped, so their value is counted once,
            ' through the invoice reader.
            sCrtStatus = SaleInvc.Status.ToString
            If sCrtStatus = "ConvertedToInvoice" Then Continue For

            sX = SaleInvc.Number
            sXDate = Format(SaleInvc.Date, "dd/MM/yyyy")
            MM = Val(Mid(sXDate, 4, 2))
            FlipDateNZ(sXDate)
            If sXDate >= sFlippedPrevFromDate And sXDate <= sFlippedPrevToDate Then
                LastYr = True : ThisYr = False
            End If
            If sXDate >= sFlippedFromDate And sXDate <= sFlippedToDate Then
                ThisYr = True : LastYr = False
            End If
            sSaleUID = SaleInvc.UID.ToString
            Try
                sCrtSPersonUID = SaleInvc.Salesperson.UID.ToString
            Catch ex As Exception
                sCrtSPersonUID = ""
            End Try
            EmplSub = 0
            If sCrtSPersonUID <> "" Then EmplSub = BinarySearch(EmplCardUID, sCrtSPersonUID, TotEmplSub)
            If EmplSub > 0 Then
                EmplFound(EmplSub) = True
                sX1 = EmplName(EmplSub)
                TotV = SaleInvc.Subtotal
                If SaleInvc.IsTaxInclusive Then TotV = SaleInvc.TotalAmount - SaleInvc.TotalTax
                If TotV <> 0 Then
                    If LastYr Then
                        AryLastYrOrdersVal(EmplSub, MM) += TotV
                        AryLastYrOrdersGST(EmplSub, MM) += SaleInvc.TotalTax
                    End If
                    If ThisYr Then
                        AryThisYrOrdersVal(EmplSub, MM) += TotV
                        AryThisYrOrdersGST(EmplSub, MM) += SaleInvc.TotalTax
                        AryOrdersQty(EmplSub, MM) += 1
                    End If
                End If
            End If
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close()
    End Sub

    ''' <summary>
    ''' Uses the same fetch as the other readers, for sale quotes, but adds only this year's quotes.
    ''' Any fetch failure is reported as no quotes found, and the quote arrays stay empty.
    ''' </summary>
    Private Sub ReadSaleQuotes()
        Dim SaleInvc As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Quote
        Dim InvcSales As Collection

        ProgressShowing = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Quote details ..."
        ReadingDBase.Show()

        Dim APIService As New MYOB.AccountRight.SDK.Services.Sale.QuoteService(APIConfig, Nothing, APITokens)
        Dim APIResponse As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Quote)

        InvcSales = New Collection
        SaleInvc = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Quote
        Try
            sX = "?$filter=Date gt datetime'" & sAPIPrevFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            APIResponse = APIService.GetRange(APIDataFile, sX, APICredentials)
            For Each SaleInvc In APIResponse.Items
                InvcSales.Add(SaleInvc)
            Next
            Do While Not (APIResponse.NextPageLink Is Nothing)
                APIResponse = APIService.GetRange(APIDataFile, APIResponse.NextPageLink.Query, APICredentials)
                For Each SaleInvc In APIResponse.Items
                    InvcSales.Add(SaleInvc)
                Next
            Loop
        Catch ex As Exception
            sX = "No Quotes found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each SaleInvc In InvcSales
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvcSales.Count
                Progress.Text = "Reading Sales Quotes ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sX = SaleInvc.Number
            sXDate = Format(SaleInvc.Date, "dd/MM/yyyy")
            MM = Val(Mid(sXDate, 4, 2))
            FlipDateNZ(sXDate)
            If sXDate >= sFlippedPrevFromDate And sXDate <= sFlippedPrevToDate Then
                LastYr = True : ThisYr = False
            End If
            If sXDate >= sFlippedFromDate And sXDate <= sFlippedToDate Then
                ThisYr = True : LastYr = False
            End If
            sSaleUID = SaleInvc.UID.ToString
            Try
                sCrtSPersonUID = SaleInvc.Salesperson.UID.ToString
            Catch ex As Exception
                sCrtSPersonUID = ""
            End Try
            EmplSub = 0
            If sCrtSPersonUID <> "" Then EmplSub = BinarySearch(EmplCardUID, sCrtSPersonUID, TotEmplSub)
            If EmplSub > 0 Then
                EmplFound(EmplSub) = True
                TotV = SaleInvc.Subtotal
                If SaleInvc.IsTaxInclusive Then TotV = SaleInvc.TotalAmount - SaleInvc.TotalTax
                If TotV <> 0 Then
                    ' Last year's quotes are read but not stored, since the report shows pending
                    ' quotes only for the current period.
                    If ThisYr Then
                        AryQuotesVal(EmplSub, MM) += TotV
                        AryQuotesGST(EmplSub, MM) += SaleInvc.TotalTax
                        AryQuotesQty(EmplSub, MM) += 1
                    End If
                End If
            End If
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close()
    End Sub
End Module
