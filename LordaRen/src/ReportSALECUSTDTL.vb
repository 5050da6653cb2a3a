' Builds an Excel workbook of item sales lines grouped by customer, with the customer's card
' details, list and field values repeated on every line. SalesWithItemDetail asks for a date
' range, loads customers and items if they are not already cached, and reads the item sales
' entries into the shared Invce* arrays. It then asks the user to confirm the sales total, filters
' by customer list, and sorts the entries by customer name, date and entry index. It writes one
' row per entry, calling DoNewPage for headings, PrintCustTotals at each customer change and
' PrintSummary at the end. All four routines share the column letters held in this module and the
' worksheet, row counter and totals held in globals, so the column letters must be assigned before
' any of the other routines run.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportSALECUSTDTL
    ''' <summary>
    ''' CreditLimitV holds the customer's credit limit after rounding to whole units. sLimit is its
    ''' text form: it becomes "Hold 5000" when credit is on hold, and blank when the limit is 0 and
    ''' credit is not on hold.
    ''' </summary>
    Dim CreditLimitV As Decimal
    Dim sItemList2, sLimit As String
    ''' <summary>
    ''' Single-letter worksheet column names, assigned in SalesWithItemDetail and read by DoNewPage,
    ''' PrintCustTotals and PrintSummary. They stay empty until that assignment has run.
    ''' </summary>
    Dim NameCol, CardIDCol, SPCol, CityCol, CreditCol, IdentifierCol, PriceLevelCol, CustL1Col, CustL2Col, CustL3Col, CustF1Col As String
    Dim CustF2Col, TypeCol, IncomeCol, LocnCol As String
    Dim ItemL2Col, COSCol, GMCol As String

    ''' <summary>
    ''' Drives the whole report: dialogs, data loads, filtering, sorting and the Excel output. It
    ''' leaves early, with nothing written, if any dialog is cancelled or no sales are found.
    ''' </summary>
    Public Sub SalesWithItemDetail(ByRef RptNo As String)
        'this is a report of sales by Customer, with item detail lines below them

        NeedHdg = True
        NewPage = False
        NbrWdth = 11 : PageNbr = 0 : PrtCancelled = False
        ShowPrtDialog = True : SomethingPrinted = False

        ' Customer subtotals are reset here and again at every customer change, while the grand
        ' totals accumulate over all written rows. An empty sLastCustName means no customer row
        ' has been written yet.
        TotCustSales = 0 : TotCustCost = 0 : TotCustProfit = 0 : TotItemlines = 0
        TotQty = 0 : TotSales = 0 : TotCost = 0 : TotProfit = 0 : sLastCustName = "" 'grand totals
        ' DatefromKeys decides which date dialog is shown. Both dialogs supply from/to dates and
        ' financial-year bounds, and ExitOkay = False means the user cancelled.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed = True Then Exit Sub
        ' Converts the chosen dates into the ODBC, YMD and flipped forms that the later reads
        ' depend on, so these calls must come before any data is read.
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Customers are read once and then reused. The loop retries while TimeOutError is set and
        ' gives up if the user escapes or cancels.
        If CustomersHaveBeenReadByID = False Then
            Do
                Call ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If

        InventoryOnly = False
        ' Items are read only when the full item set has not been cached yet. InventoryOnly is
        ' cleared first so that the read is not limited to inventory items.
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If

        'filter will have no effect on this report - just used if the user specifies the accounting method
        FilterSALEDTL.ShowDialog()
        If ExitOkay = False Then Exit Sub
        sInvoiceType = "I" : TargetTable = "INV"

        '***start: set values for call to ReadAPI_Item_Sales_Entries
        DontNeedSP = True : IncludeNoSP = True : SalesByDate = True : SalesBySource = False : TotInvceSub = 0
        '***end: set values for call to ReadAPI_Item_Sales_Entries
        Call ReadAPI_Item_Sales_Entries()
        ' TotInvceSub is the number of entries loaded into the Invce* arrays, which are indexed
        ' from 1. Zero means there is nothing to report.
        If TotInvceSub = 0 Then
            sTxt = "No Sales found in the date range for the Report " : iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report") : Exit Sub
        End If

        ' Sums ex-tax sales over every loaded entry, before the customer-list filter, so the user
        ' can check the figure against the accounting system's own sales total. For example,
        ' entries of 100, 250.50 and 49.50 give 400.00.
        TotalSalesV = 0
        For ArySub = 1 To TotInvceSub
            TotalSalesV = TotalSalesV + InvceExclSales(ArySub)
        Next ArySub

        FmtStr = TotalSalesV
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtName = "Sales - Analyse Sales [Item]"
        sTxt = "Total Sales = $" & LTrim(FmtStr) & vbCrLf & vbCrLf
        sTxt = sTxt & "This should match the total from the MYOB report:" & vbCrLf
        sTxt = sTxt & "        " & sCrtName & vbCrLf
        sTxt = sTxt & "Do you want to proceed with the report?"
        N = MsgBox(sTxt, vbYesNo, "Sales Total") : If N = vbNo Then Exit Sub

        ' Columns are handed out in order from A, so the 24 columns run Name = A through Date = M,
        ' Qty = U, Amount = V, COS = W and GM = X. Only 26 letters exist, so a 27th column would
        ' get an empty letter.
        sX = "ABCDEFGHIJKLMNOPQRSTUVWXYZ" : NextCol = 1

        NameCol = Mid(sX, NextCol, 1) : NextCol += 1
        CardIDCol = Mid(sX, NextCol, 1) : NextCol += 1
        SPCol = Mid(sX, NextCol, 1) : NextCol += 1
        CityCol = Mid(sX, NextCol, 1) : NextCol += 1
        CreditCol = Mid(sX, NextCol, 1) : NextCol += 1
        IdentifierCol = Mid(sX, NextCol, 1) : NextCol += 1
        PriceLevelCol = Mid(sX, NextCol, 1) : NextCol += 1
        CustL1Col = Mid(sX, NextCol, 1) : NextCol += 1
        CustL2Col = Mid(sX, NextCol, 1) : NextCol += 1
        CustL3Col = Mid(sX, NextCol, 1) : NextCol += 1
        CustF1Col = Mid(sX, NextCol, 1) : NextCol += 1
        CustF2Col = Mid(sX, NextCol, 1) : NextCol += 1
        DateCol = Mid(sX, NextCol, 1) : NextCol += 1
        RefCol = Mid(sX, NextCol, 1) : NextCol += 1
        TypeCol = Mid(sX, NextCol, 1) : NextCol += 1
        IncomeCol = Mid(sX, NextCol, 1) : NextCol += 1
        LocnCol = Mid(sX, NextCol, 1) : NextCol += 1
        ItemCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
        ItemNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        ItemL2Col = Mid(sX, NextCol, 1) : NextCol += 1
        QtyCol = Mid(sX, NextCol, 1) : NextCol += 1
        AmountCol = Mid(sX, NextCol, 1) : NextCol += 1
        COSCol = Mid(sX, NextCol, 1) : NextCol += 1
        GMCol = Mid(sX, NextCol, 1) : NextCol += 1
        ' sRightCol marks the last column for the border and bold ranges used in the totals and
        ' headings.
        sRightCol = GMCol

        If BodyFont = 0 Then BodyFont = 9

        ' Line counts come from the settings when they are set. Otherwise they default to 66/48,
        ' but only for a 9-point body font; other fonts keep their earlier values. The report
        ' always uses the portrait count.
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
        End If
        RptLines = PtrtLines : PrnOrient = 1 '1 = portrait

        '************ sort and print

        ReDim SortArray(TotInvceSub)
        ' Each sort key is 41 characters: positions 1-30 hold the customer name (cut or padded to
        ' 30), 31-36 hold the date as rewritten by FlipDateNZ, and 37-41 hold the entry index.
        ' Sorting the keys therefore orders rows by name, then date, then entry.
        SortSub = 0 : SortLen = 41

        For InvceSub = 1 To TotInvceSub
            CustSub = InvceCustSub(InvceSub)
            sXCustName = DT_CustName(CustSub)

            Okay = True
            ' A customer-list filter is active when SelectedCustListID > 0. SelectedCustList picks
            ' which of the customer's three list IDs must match it.
            If SelectedCustListID > 0 Then
                If SelectedCustList = 1 Then
                    If DT_CustList1ID(CustSub) <> SelectedCustListID Then Okay = False
                ElseIf SelectedCustList = 2 Then
                    If DT_CustList2ID(CustSub) <> SelectedCustListID Then Okay = False
                ElseIf SelectedCustList = 3 Then
                    If DT_CustList3ID(CustSub) <> SelectedCustListID Then Okay = False
                End If
            End If
            If Okay = False Then Continue For

            sXDate = InvceDate(InvceSub) : Call FlipDateNZ(sXDate)
            sXSub = InvceSub
            ' Left-pads the entry index with zeros to five characters, so entry 42 becomes "00042"
            ' and sorts correctly as text.
            Do Until Len(sXSub) = 5
                sXSub = "0" & sXSub
            Loop
            ' Keys are stored from index 1. SortArray is sized to TotInvceSub, which covers the
            ' case where every entry passes the filter.
            SortSub = SortSub + 1 : SortArray(SortSub) = Space(SortLen)
            Mid$(SortArray(SortSub), 1, 30) = sXCustName
            Mid$(SortArray(SortSub), 31, 6) = sXDate
            Mid$(SortArray(SortSub), 37, 5) = sXSub

        Next InvceSub

        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found for selected Customers") : Exit Sub
        End If

        QSort(SortArray, 1, TotSortSub, sSortOrder)
        OutputFileType = "EXCEL"
        ' Output is always an Excel file. If the user cancels the file name, the routine exits
        ' before any workbook is opened.
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
        Else
            Exit Sub
        End If
        sX = "L"
        Call OpenExcelFile(XLAPP, XLWB, XLWS, sX) : XLRow = 1 : ExcelFile = True

        ShowPrtDialog = False
        TotItemlines = 0
        For SortSub = 1 To TotSortSub
            If SortSub = 1 Then
                ' The progress bar is set up and shown once, on the first sorted row.
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotArySub : Progress.Text = "Writing to Excel ..." : Progress.Show() : ProgressShowing = True
            End If

            ' Recovers the entry index from the last five characters of the sorted key.
            InvceSub = Val(Right(SortArray(SortSub), 5))
            CustSub = InvceCustSub(InvceSub)
            sCrtCustName = DT_CustName(CustSub)
            sCrtJobCode = InvceJob(InvceSub)

            sCrtInvNo = InvceInvNo(InvceSub) : sCrtDate = InvceDate(InvceSub)

            ' A customer break is detected by a change of name. The previous customer gets a
            ' subtotal row only if more than one line was counted; otherwise just a blank row is
            ' left. The first customer triggers no output because sLastCustName is still empty.
            If sCrtCustName <> sLastCustName Then
                If sLastCustName <> "" Then
                    If IncludeSubTotals Then
                        If TotItemlines > 1 Then Call PrintCustTotals() Else XLRow = XLRow + 1
                    End If
                End If
                TotCustSales = 0 : TotCustCost = 0 : TotCustProfit = 0 : TotItemlines = 0
            End If

            sCrtList1Text = "" : sCrtList2Text = "" : sCrtList3Text = ""
            ' Each of the customer's three list IDs is turned into its text by a linear search of
            ' CustomListID. An ID with no match leaves the text blank.
            For I = 1 To 3
                If I = 1 Then XListID = DT_CustList1ID(CustSub)
                If I = 2 Then XListID = DT_CustList2ID(CustSub)
                If I = 3 Then XListID = DT_CustList3ID(CustSub)
                For L = 1 To TotListSub
                    If CustomListID(L) = XListID Then
                        If I = 1 Then sCrtList1Text = CustomListText(L)
                        If I = 2 Then sCrtList2Text = CustomListText(L)
                        If I = 3 Then sCrtList3Text = CustomListText(L)
                        Exit For
                    End If
                Next L
            Next I

            ' The credit limit is rounded to whole units before display. A limit of 0 shows blank
            ' unless credit is on hold, in which case it shows "Hold 0".
            CreditLimitV = DT_CustCreditLimit(CustSub) : Call Roundup(CreditLimitV, 0)
            sLimit = CreditLimitV
            If DT_CustCreditOnHold(CustSub) = "Y" Then
                sLimit = "Hold " & sLimit
            Else
                If CreditLimitV = 0 Then sLimit = ""
            End If

            ItemSub = InvceItemSub(InvceSub)
            sIncomeAcCode = InvItemIncAcCode(ItemSub)

            ' Looks up the item's second custom list value the same way. It stays blank when no
            ' list entry matches.
            XListID = InvItemList2ID(ItemSub) : sItemList2 = ""
            For L = 1 To TotListSub
                If CustomListID(L) = XListID Then
                    sItemList2 = CustomListText(L) : Exit For
                End If
            Next L

            ' The cost is the entry's own cost of sales unless UseStandardCost is set and the
            ' item's standard cost is positive; then it is standard cost times quantity. For
            ' example, a standard cost of 12.50 and a quantity of 4 give 50.00. A zero standard
            ' cost falls back to the entry cost.
            XQty = InvceQty(InvceSub)
            AmtV = InvItemStdCost(ItemSub)
            XCOS = InvceCOS(InvceSub) 'if not using std. cost 
            If UseStandardCost Then
                If AmtV > 0 Then XCOS = AmtV * XQty 'if using std. cost
            End If
            Call Roundup(XCOS, 2)

            ' Reaching the page line limit sets NewPage and clears NeedHdg. Once something has
            ' been printed, DoNewPage then only clears NewPage, so no repeat heading is written.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
            If NeedHdg Or NewPage Then Call DoNewPage()

            If PrtCancelled Then Continue For
            ' In Demo run mode, once TotLines passes 30 and Lorlaro is not set, the sCeasePrinting
            ' text is written and PrtCancelled skips every remaining row.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
            Else
                XLWS.Cells(XLRow, NameCol).Value = sCrtCustName : XLWS.Cells(XLRow, CardIDCol).Value = DT_CustDisplayID(CustSub)
                XLWS.Cells(XLRow, SPCol).Value = DT_CustSalesPerson(CustSub) : XLWS.Cells(XLRow, CityCol).Value = DT_CustCity(CustSub)
                XLWS.Cells(XLRow, CreditCol).Value = sLimit : XLWS.Cells(XLRow, IdentifierCol).Value = DT_CustIdents(CustSub)
                XLWS.Cells(XLRow, PriceLevelCol).Value = DT_CustItemPriceLevel(CustSub) : XLWS.Cells(XLRow, CustL1Col).Value = sCrtList1Text
                XLWS.Cells(XLRow, CustL2Col).Value = sCrtList2Text : XLWS.Cells(XLRow, CustL3Col).Value = sCrtList3Text
                XLWS.Cells(XLRow, CustF1Col).Value = DT_CustField1(CustSub) : XLWS.Cells(XLRow, CustF2Col).Value = DT_CustField2(CustSub)
                ' The leading apostrophe makes Excel keep the date and the income account code as
                ' text rather than converting them.
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate : XLWS.Cells(XLRow, RefCol).Value = sCrtInvNo : XLWS.Cells(XLRow, TypeCol).Value = "Item"
                XLWS.Cells(XLRow, IncomeCol).Value = "'" & sIncomeAcCode : XLWS.Cells(XLRow, LocnCol).Value = InvceLocnName(InvceSub)
                XLWS.Cells(XLRow, ItemCodeCol).Value = InvceItemCode(InvceSub) : XLWS.Cells(XLRow, ItemNameCol).Value = InvceItemName(InvceSub)
                XLWS.Cells(XLRow, ItemL2Col).Value = sItemList2 : XLWS.Cells(XLRow, QtyCol).Value = InvceQty(InvceSub) : XLWS.Cells(XLRow, AmountCol).Value = InvceExclSales(InvceSub)
                XLWS.Cells(XLRow, COSCol).Value = CStr(XCOS)

                ' Margin is ex-tax sales less the chosen cost, rounded to 2 places. For example,
                ' 200.00 - 50.00 gives 150.00.
                ProfitV = InvceExclSales(InvceSub) - XCOS : Call Roundup(ProfitV, 2) : XLWS.Cells(XLRow, GMCol).Value = CStr(ProfitV)

                XLRow += 1 : SomethingPrinted = True : sLastCustName = sCrtCustName
                ' Per-customer subtotals build up only when IncludeSubTotals is set. The grand
                ' totals below always build up.
                If IncludeSubTotals Then
                    TotCustSales += InvceExclSales(InvceSub) : TotCustCost += XCOS : TotCustProfit += ProfitV
                    TotItemlines += 1
                End If
                TotQty += InvceQty(InvceSub) : TotSales += InvceExclSales(InvceSub) : TotCost += XCOS
                TotProfit += ProfitV
            End If
        Next SortSub

        ' The last customer's subtotal has to be written here, because subtotals are otherwise
        ' written only when the customer changes.
        If SomethingPrinted Then
            If IncludeSubTotals And TotItemlines > 1 Then Call PrintCustTotals()
            Call PrintSummary()
        Else
            sTxt = "No Sales found in the date range for the Report " : iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
        End If
        Call MainWrapup()
    End Sub
    ''' <summary>
    ''' Writes a subtotal row for the customer just finished. It draws a line under the last detail
    ''' row from Amount to the right column, rounds and formats the three totals, writes them, and
    ''' moves on two rows so one blank row follows.
    ''' </summary>
    Private Sub PrintCustTotals()
        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        Call Roundup(TotCustSales, 2)
        FmtStr = TotCustSales : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtSales = FmtStr
        Call Roundup(TotCustCost, 2)
        FmtStr = TotCustCost : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtCost = FmtStr
        Call Roundup(TotCustProfit, 2)
        FmtStr = TotCustProfit : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtMargin = FmtStr
        ' Applies a currency format to Amount through GM on the subtotal row. The values written
        ' there are the strings produced by PrepareFigs.
        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, GMCol)).NumberFormat = "$##,###,###.00"
        XLWS.Cells(XLRow, AmountCol).Value = sCrtSales : XLWS.Cells(XLRow, COSCol).Value = sCrtCost : XLWS.Cells(XLRow, GMCol).Value = sCrtMargin
        XLRow += 2
    End Sub
    ''' <summary>
    ''' Writes the grand totals row with a single line above it and a double line and fill colour on
    ''' it. When a customer list was selected, it adds a note line naming the list and its value.
    ''' </summary>
    Private Sub PrintSummary()
        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        Call Roundup(TotSales, 2)
        FmtStr = TotSales : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtSales = FmtStr
        Call Roundup(TotCost, 2)
        FmtStr = TotCost : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtCost = FmtStr
        Call Roundup(TotProfit, 2)
        FmtStr = TotProfit : FmtDecimals = 2 : FmtLen = NbrWdth + 2 : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : sCrtMargin = FmtStr
        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, GMCol)).NumberFormat = "$##,###,###.00"
        XLWS.Cells(XLRow, AmountCol).Value = sCrtSales : XLWS.Cells(XLRow, COSCol).Value = sCrtCost : XLWS.Cells(XLRow, GMCol).Value = sCrtMargin
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, GMCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        If SelectedCustList > 0 Then
            sX = "Note: The report includes Customers with " & SelectedCustListName & " = " & SelectedCustListText
            XLWS.Cells(XLRow, "A").Value = sX : XLRow += 1
        End If
    End Sub

    ''' <summary>
    ''' Starts a page and writes the column headings. Before anything is printed, it clears page
    ''' breaks, sets a vertical break at column K and fits the sheet to one page wide. After
    ''' printing has started, it writes a heading only when NeedHdg is set, adding a horizontal page
    ''' break and resetting PageNbr if NewPageFlag is on.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Sales by Customer (Item Detail) "

        MergeCols = "DG"

        If SomethingPrinted Then
            If NeedHdg = False Then NewPage = False : Exit Sub
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) : NeedHdg = True : PageNbr = 0
            End If
        Else
            XLCol = 1
            XLWS.ResetAllPageBreaks() : XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
            XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        End If
        ' ReportHeading writes the title rows and advances XLRow and TotLines. If PrtCancelled
        ' comes back set, no column headings are written.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub

        ' Widths, number format and right alignment are set on whole columns, from Qty through GM.
        XLWS.Columns("A:A").ColumnWidth = 20 : XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, GMCol)).ColumnWidth = 12
        XLWS.Columns(QtyCol & ":" & GMCol).Numberformat = "###,###,##0.00"
        XLWS.Columns(QtyCol & ":" & GMCol).HorizontalAlignment = Excel.Constants.xlRight

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        ' The headings span two rows: "Customer" sits above List1-3 and Field1-2, and "Standard"
        ' sits above Cost when standard cost is used.
        XLWS.Cells(XLRow, CustL1Col).Value = "Customer" : XLWS.Cells(XLRow, CustL2Col).Value = "Customer" : XLWS.Cells(XLRow, CustL3Col).Value = "Customer"
        XLWS.Cells(XLRow, CustF1Col).Value = "Customer" : XLWS.Cells(XLRow, CustF2Col).Value = "Customer"
        If UseStandardCost Then XLWS.Cells(XLRow, COSCol).Value = "Standard"
        XLRow += 1

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True : XLWS.Cells(XLRow, NameCol).Value = "Customer"
        XLWS.Cells(XLRow, CardIDCol).Value = "Card ID" : XLWS.Cells(XLRow, SPCol).Value = "Salesperson" : XLWS.Cells(XLRow, CityCol).Value = "City"
        XLWS.Cells(XLRow, CreditCol).Value = "Credit" : XLWS.Cells(XLRow, IdentifierCol).Value = "Identifiers"
        XLWS.Cells(XLRow, PriceLevelCol).Value = "Base Price" : XLWS.Cells(XLRow, CustL1Col).Value = "List1"
        XLWS.Cells(XLRow, CustL2Col).Value = "List2" : XLWS.Cells(XLRow, CustL3Col).Value = "List3"
        XLWS.Cells(XLRow, CustF1Col).Value = "Field1" : XLWS.Cells(XLRow, CustF2Col).Value = "Field2"
        XLWS.Cells(XLRow, DateCol).Value = "Date" : XLWS.Cells(XLRow, RefCol).Value = "Inv No" : XLWS.Cells(XLRow, TypeCol).Value = "Type"
        XLWS.Cells(XLRow, IncomeCol).Value = "Income Ac" : XLWS.Cells(XLRow, LocnCol).Value = "Location"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No" : XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
        XLWS.Cells(XLRow, ItemL2Col).Value = "Item List2" : XLWS.Cells(XLRow, QtyCol).Value = "Qty" : XLWS.Cells(XLRow, AmountCol).Value = "Amount"
        If UseStandardCost Then
            XLWS.Cells(XLRow, COSCol).Value = "Cost"
        Else
            XLWS.Cells(XLRow, COSCol).Value = "Cost Of Sales"
        End If

        ' Bold is turned off for the first data row. Two lines are counted for the heading rows,
        ' and the second heading row is underlined.
        XLWS.Cells(XLRow, GMCol).Value = "Margin" : XLRow += 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

        TotLines += 2
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub
End Module
