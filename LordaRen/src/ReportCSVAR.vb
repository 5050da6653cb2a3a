' Builds an Excel variance report of sales by customer ("CSVAR") or by item ("ITMVAR"), comparing
' a selected period and the year to date against the same spans one and, optionally, two years
' earlier. SalesVarModule asks for dates and filters and derives the three yyyymmdd period and YTD
' windows. It then loads the card or item list and calls ReadCustSales or ReadItemTotals to fill
' the module arrays. After that it sorts the rows, writes each one, and calls PrintSummary.
' DoNewPage writes the column headings and DrawExcelLine rules off the data. All of these share
' the module arrays, totals and column letters, so the reads must finish before any writing
' starts.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module ReportCSVAR
    ''' <summary>
    ''' Sales arrays are indexed by the 1-based card or item index of the main lists. Prd holds the
    ''' selected period and Ytd the year to date. Suffix 3 is the current year, 2 the year before
    ''' and 1 two years before. ArySalesTotal sums every bucketed amount and is used only to drop
    ''' entries that net to zero.
    ''' </summary>
    Dim ArySalesTotal() As Decimal
    Dim ArySalesPrd1() As Decimal
    Dim ArySalesPrd2() As Decimal
    Dim ArySalesPrd3() As Decimal
    Dim ArySalesYtd1() As Decimal
    Dim ArySalesYtd2() As Decimal
    Dim ArySalesYtd3() As Decimal

    ''' <summary>
    ''' Quantity buckets use the same indexing as the sales arrays, but only ReadItemTotals adds to
    ''' them, so they stay zero for the customer report.
    ''' </summary>
    Dim AryQtyPrd1() As Decimal
    Dim AryQtyPrd2() As Decimal
    Dim AryQtyPrd3() As Decimal
    Dim AryQtyYtd1() As Decimal
    Dim AryQtyYtd2() As Decimal
    Dim AryQtyYtd3() As Decimal

    ''' <summary>
    ''' SalesSub is the current card or item index while filling the sort array and writing rows;
    ''' TotSalesSub is the size of the list being scanned.
    ''' </summary>
    Dim SalesSub As Short
    Dim TotSalesSub As Short
    ''' <summary>
    ''' Grand totals are added only for rows actually written and are printed by PrintSummary.
    ''' </summary>
    Dim TotMth1 As Decimal
    Dim TotMth2 As Decimal
    Dim TotMth3 As Decimal
    Dim TotYtd1 As Decimal
    Dim TotYtd2 As Decimal
    Dim TotYtd3 As Decimal

    Dim TotQtyMth1 As Decimal
    Dim TotQtyMth2 As Decimal
    Dim TotQtyMth3 As Decimal
    Dim TotQtyYtd1 As Decimal
    Dim TotQtyYtd2 As Decimal
    Dim TotQtyYtd3 As Decimal

    ''' <summary>
    ''' Period and YTD bounds are yyyymmdd strings, so the fixed-width text comparisons in the read
    ''' routines order them the same as dates.
    ''' </summary>
    Dim EndPeriod1 As String
    Dim EndPeriod2 As String
    Dim EndPeriod3 As String
    Dim MthPeriod1 As String
    Dim MthPeriod2 As String
    Dim MthPeriod3 As String
    Dim StartPeriod1 As String
    Dim StartPeriod2 As String
    Dim StartPeriod3 As String
    Dim EndYTD1 As String
    Dim EndYTD2 As String
    Dim EndYTD3 As String
    ''' <summary>
    ''' Financial-year labels used in the "FY" heading row; Period3Year is the year of the financial
    ''' year end.
    ''' </summary>
    Dim Period1Year As String
    Dim Period2Year As String
    Dim Period3Year As String
    Dim StartYTD1 As String
    Dim StartYTD2 As String
    Dim StartYTD3 As String

    Dim sPd1Year As String
    Dim sPd2Year As String
    Dim sPd3Year As String

    ''' <summary>
    ''' ShowQtyCols is -1 when quantity columns are written and 0 when they are not; it is tested as
    ''' a boolean throughout.
    ''' </summary>
    Dim ShowQtyCols As Short

    ''' <summary>
    ''' sSavedFrom keeps the user's from date (dd/mm/yyyy) because sFromDate is replaced by the
    ''' start of an earlier financial year before the read.
    ''' </summary>
    Dim sSavedFrom As String
    Dim SyreLinStartDate As String
    Dim VarV As Decimal
    ''' <summary>
    ''' Each of these holds one sheet column letter, assigned left to right in SalesVarModule;
    ''' columns that are switched off keep whatever value they had before.
    ''' </summary>
    Dim ItemCodeCol As String, NameCol As String
    Dim Mth1Col As String, Mth2Col As String, Mth3Col As String, MthDiffVLCol As String,
        MthDiffPCCol As String
    Dim Ytd1Col As String, Ytd2Col As String, Ytd3Col As String, YtdDiffVLCol As String,
        YtdDiffPCCol As String
    Dim QtyMth1Col As String, QtyMth2Col As String, QtyMth3Col As String
    Dim QtyYtd1Col As String, QtyYtd2Col As String, QtyYtd3Col As String

    Sub SalesVarModule(ByRef RptNo As String)
        ' Resets the account arrays to a single element before the report starts.
        MaxAcSub = 0 : ReDim AcCode(MaxAcSub) : ReDim AcName(MaxAcSub) : ReDim AcType(MaxAcSub) : ReDim AcLevel(MaxAcSub)

        PrintAcNbrs = 0 : PrintToPrinter = 0 : PrintToFile = 1 : OutputFileType = "EXCEL"
        sLastJobCode = "" : sLastLD = "" : EscapeKeyPressed = False : ExcelFile = 0 : FmtBrktFound = 0 : NoMore = 0
        NeedHdg = -1 : NewPage = 0 : NbrWdth = 12 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = -1 : SomethingPrinted = 0
        TotAcSub = 0 : TotArySub = 0 : TotLines = 0 : TotMth1 = 0 : TotMth2 = 0 : TotMth3 = 0 : TotYtd1 = 0 : TotYtd2 = 0 : TotYtd3 = 0
        TotQtyMth1 = 0 : TotQtyMth2 = 0 : TotQtyMth3 = 0 : TotQtyYtd1 = 0 : TotQtyYtd2 = 0 : TotQtyYtd3 = 0
        CompanySerialNumber = "COMPANY_SERIAL_NUMBER"

        ' Both date dialogs fill the same from, to and financial-year globals; ExitOkay False
        ' means the user cancelled, so the report stops.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog() : If ExitOkay = False Then Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX : sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog() : If ExitOkay = False Then Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX : sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' The customer report always hides quantity columns; the item report takes the choice from
        ' IncludeQty after its filter dialog.
        If RptNo = "CSVAR" Then
            FilterCSVAR.ShowDialog()
            If ExitOkay = False Then Exit Sub
            ShowQtyCols = 0
        Else
            If IncludeQty Then ShowQtyCols = -1
        End If
        If RptNo = "ITMVAR" Then
            FilterITMVAR.ShowDialog()
            If ExitOkay = False Then Exit Sub
            If IncludeQty Then ShowQtyCols = -1 Else ShowQtyCols = 0
        End If
        ' N is the number of years to reach back: 1, or 2 when three years are shown. For example,
        ' sStartFY 01/07/2023 with N = 1 gives sFromDate 01/07/2022, so last year's YTD invoices
        ' are inside the fetched range.
        N = 1
        If ShowThreeYears Then N = 2
        sSavedFrom = sFromDate
        sMM = Mid(sStartFY, 4, 2) : sYY = Right(sStartFY, 4)
        YY = Val(sYY) - N
        sFromDate = "01/" & sMM & "/" & YY
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        ' SetDatesForODBC built ReportDate from the widened from date, so it is set again to show
        ' the range the user actually chose.
        ReportDate = sSavedFrom & " to " & sToDate  'overwrite the heading date display
        'setup the 3 reporting periods first for Monthly analysis
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        ' Worked example: from 01/03/2024, to 31/03/2024, financial year 01/07/2023 to 30/06/2024.
        ' Period 3 is 20240301 to 20240331, YTD 3 is 20230701 to 20240331 and Period3Year is 2024.
        StartPeriod3 = Mid(sSavedFrom, 7, 4) & Mid(sSavedFrom, 4, 2) & Left(sSavedFrom, 2) 'CustomerFrom
        MthPeriod3 = Left(sToYMD, 8) : EndPeriod3 = Left(sToYMD, 8) 'CustomerTo
        sPd3Year = Left(sEndYMD, 4) : Period3Year = sPd3Year 'add variables for heading
        StartYTD3 = Left(sStartYMD, 8) : EndYTD3 = Left(sToYMD, 8)
        sMM = Mid(sToYMD, 5, 2) : sDD = Mid(sToYMD, 7, 2) : sYY = Left(sToYMD, 4)
        ' Each earlier window is built by cutting the yyyymmdd string into parts and taking 1 (or
        ' below, 2) off the year. With the example, period 2 is 20230301 to 20230331, YTD 2 is
        ' 20220701 to 20230331 and the label is 2023.
        YY = Val(sYY) : YY = YY - 1 : MthPeriod2 = YY & sMM & sDD : EndPeriod2 = MthPeriod2
        YY = Val(sPd3Year) : YY = YY - 1 : sPd2Year = YY : Period2Year = sPd2Year
        sMM = Mid(StartPeriod3, 5, 2) : sDD = Mid(StartPeriod3, 7, 2) : sYY = Left(StartPeriod3, 4)
        YY = Val(sYY) : YY = YY - 1 : sYY = YY : StartPeriod2 = sYY & sMM & sDD
        sMM = Mid(sStartYMD, 5, 2) : sDD = Mid(sStartYMD, 7, 2) : sYY = Left(sStartYMD, 4)
        YY = Val(sYY) : YY = YY - 1 : sYY = YY : StartYTD2 = sYY & sMM & sDD
        sMM = Mid(EndYTD3, 5, 2) : sDD = Mid(EndYTD3, 7, 2) : sYY = Left(EndYTD3, 4)
        YY = Val(sYY) : YY = YY - 1 : sYY = YY : EndYTD2 = sYY & sMM & sDD
        sMM = Mid(sToYMD, 5, 2) : sDD = Mid(sToYMD, 7, 2) : sYY = Left(sToYMD, 4)
        ' Two years back, the example gives period 1 as 20220301 to 20220331 and YTD 1 as 20210701
        ' to 20220331. A 29 Feb end becomes a non-existent date such as 20230229, but as a string
        ' it still sorts after every real February date.
        YY = Val(sYY) : YY = YY - 2 : MthPeriod1 = YY & sMM & sDD : EndPeriod1 = MthPeriod1
        YY = Val(sPd2Year) : YY = YY - 1 : sPd1Year = YY : Period1Year = sPd1Year
        sMM = Mid(StartPeriod3, 5, 2) : sDD = Mid(StartPeriod3, 7, 2) : sYY = Left(StartPeriod3, 4)
        YY = Val(sYY) : YY = YY - 2 : sYY = YY : StartPeriod1 = sYY & sMM & sDD
        sMM = Mid(sStartYMD, 5, 2) : sDD = Mid(sStartYMD, 7, 2) : sYY = Left(sStartYMD, 4)
        YY = Val(sYY) : YY = YY - 2 : sYY = YY : StartYTD1 = sYY & sMM & sDD
        sMM = Mid(EndYTD3, 5, 2) : sDD = Mid(EndYTD3, 7, 2) : sYY = Left(EndYTD3, 4)
        YY = Val(sYY) : YY = YY - 2 : sYY = YY : EndYTD1 = sYY & sMM & sDD
        If RptNo = "CSVAR" Then
            ' The card list is read only once per session; later runs reuse it, guarded by the
            ' MainCardsHaveBeenRead flag.
            If MainCardsHaveBeenRead = False Then
                ReadMainCards(TotMainCrdSub) : If EscapeKeyPressed = True Then Exit Sub
                If ExitOkay = False Then Exit Sub
            End If
            ' ReDim sizes each array to the list count so indices 1..count line up with the card
            ' list, and clears any amounts left from an earlier run.
            ReDim ArySalesTotal(TotMainCrdSub)
            ReDim ArySalesPrd1(TotMainCrdSub)
            ReDim ArySalesPrd2(TotMainCrdSub)
            ReDim ArySalesPrd3(TotMainCrdSub)
            ReDim ArySalesYtd1(TotMainCrdSub)
            ReDim ArySalesYtd2(TotMainCrdSub)
            ReDim ArySalesYtd3(TotMainCrdSub)

            ReDim AryQtyPrd1(TotMainCrdSub)
            ReDim AryQtyPrd2(TotMainCrdSub)
            ReDim AryQtyPrd3(TotMainCrdSub)
            ReDim AryQtyYtd1(TotMainCrdSub)
            ReDim AryQtyYtd2(TotMainCrdSub)
            ReDim AryQtyYtd3(TotMainCrdSub)
        End If
        If RptNo = "ITMVAR" Then
            ' The item list is loaded once in the same way, and the arrays are sized to it.
            If MainItemsHaveBeenRead = False Then
                ReadMainItems() : If EscapeKeyPressed = True Then Exit Sub
                If ExitOkay = False Then Exit Sub
            End If
            ReDim ArySalesTotal(TotMainItemSub)
            ReDim ArySalesPrd1(TotMainItemSub)
            ReDim ArySalesPrd2(TotMainItemSub)
            ReDim ArySalesPrd3(TotMainItemSub)
            ReDim ArySalesYtd1(TotMainItemSub)
            ReDim ArySalesYtd2(TotMainItemSub)
            ReDim ArySalesYtd3(TotMainItemSub)

            ReDim AryQtyPrd1(TotMainItemSub)
            ReDim AryQtyPrd2(TotMainItemSub)
            ReDim AryQtyPrd3(TotMainItemSub)
            ReDim AryQtyYtd1(TotMainItemSub)
            ReDim AryQtyYtd2(TotMainItemSub)
            ReDim AryQtyYtd3(TotMainItemSub)
        End If

        If RptNo = "CSVAR" Then
            ReadCustSales()
            ' RecCount counts the invoices that the read routine processed; zero, including after
            ' a read error, ends the report with this message.
            If RecCount = 0 Then N = MsgBox("No sales found In the Date range specified", vbOKOnly, "No Sales") : Exit Sub
        End If
        If RptNo = "ITMVAR" Then
            ReadItemTotals()
            If RecCount = 0 Then N = MsgBox("No sales found In the Date range specified", vbOKOnly, "No Sales") : Exit Sub
        End If

        ' When PTLines is unset, both line counts are chosen from the body font size of 8, 9 or
        ' 10; any other size leaves them at 0.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines = 0 Then
            If BodyFont = 8 Then PTLines = 75 : LSLines = 58
            If BodyFont = 9 Then PTLines = 70 : LSLines = 53
            If BodyFont = 10 Then PTLines = 65 : LSLines = 48
        End If
        RptLines = LSLines : PrnOrient = 2
        ' Columns are given out in order from this letter string. With the customer report, no
        ' quantities and two years, the columns are Name A, Mth2 B, Mth3 C, value and percent
        ' variance D and E, Ytd2 F, Ytd3 G, and variances H and I. The widest layout reaches
        ' column R.
        sX = "ABCDEFGHIJKLMNOPQRST" : NextCol = 1
        If RptNo = "ITMVAR" Then
            ItemCodeCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1 : sLeftCol = ItemCodeCol
            NameCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        Else
            NameCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1 : sLeftCol = NameCol
        End If

        If ShowQtyCols Then
            ' In a single-line If both statements after Then are conditional, so NextCol moves on
            ' only when the year-1 column is actually allocated.
            If ShowThreeYears Then QtyMth1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            QtyMth2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            QtyMth3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        End If
        If ShowThreeYears Then Mth1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        Mth2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        Mth3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        MthDiffVLCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        MthDiffPCCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        If ShowQtyCols Then
            If ShowThreeYears Then QtyYtd1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            QtyYtd2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
            QtyYtd3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        End If
        If ShowThreeYears Then Ytd1Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        Ytd2Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        Ytd3Col = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        YtdDiffVLCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        YtdDiffPCCol = Mid(sX, NextCol, 1) : NextCol = NextCol + 1
        sRightCol = YtdDiffPCCol
        ' Each sort entry is 46 characters. Positions 1–40 hold the sort key and positions 41–46
        ' hold the card or item index that the writing loop reads back.
        SortLen = 46 : TotSortSub = 0
        If RptNo = "CSVAR" Then TotSalesSub = TotMainCrdSub
        If RptNo = "ITMVAR" Then TotSalesSub = TotMainItemSub
        ReDim SortArray(TotSalesSub)
        For SalesSub = 1 To TotSalesSub
            ' Entries whose bucketed sales net to zero are left out of the report entirely.
            If ArySalesTotal(SalesSub) = 0 Then Continue For
            If RptNo = "ITMVAR" Then
                ' With a list filter chosen, only items whose list 1, 2 or 3 ID matches
                ' SelectedListID are kept.
                If SelectedList > 0 Then
                    If SelectedList = 1 Then If MainItemList1ID(SalesSub) <> SelectedListID Then Continue For
                    If SelectedList = 2 Then If MainItemList2ID(SalesSub) <> SelectedListID Then Continue For
                    If SelectedList = 3 Then If MainItemList3ID(SalesSub) <> SelectedListID Then Continue For
                End If
            End If
            'setup the sort array here
            TotSortSub = TotSortSub + 1 : SortArray(TotSortSub) = Space(SortLen)
            If RptNo = "CSVAR" Then sCrtName = Left(MainCrdName(SalesSub), 30)
            If RptNo = "ITMVAR" Then sCrtName = Left(MainItemName(SalesSub), 30)

            ' Name sort uses the first 30 characters of the name, followed by blanks.
            If SortbyName Then
                If RptNo = "CSVAR" Then Mid(SortArray(TotSortSub), 1, 30) = Left(MainCrdName(SalesSub), 30)
                If RptNo = "ITMVAR" Then Mid(SortArray(TotSortSub), 1, 30) = Left(MainItemName(SalesSub), 30)
                Mid(SortArray(TotSortSub), 31, 10) = Space(10)
            End If
            ' The key is 999999999 minus the increase, zero-padded to 10 characters, so an
            ' ascending sort puts the largest increase first. For example, current 1500 and prior
            ' 1000 give 500, so the key is 0999999499. The name in positions 11–40 breaks ties.
            If SortbyIncrease Then
                If UseMonthly Then TotV = ArySalesPrd3(SalesSub) - ArySalesPrd2(SalesSub) Else TotV = ArySalesYtd3(SalesSub) - ArySalesYtd2(SalesSub)
                TotV = 999999999 - TotV : sX = TotV
                Do Until Len(sX) = 10 : sX = "0" & sX : Loop
                Mid(SortArray(TotSortSub), 1, 10) = sX
                Mid(SortArray(TotSortSub), 11, 30) = sCrtName
            End If
            If SortbyDecrease Then
                ' For a decrease the difference is prior minus current, so the largest fall gives
                ' the smallest key and comes first.
                If UseMonthly Then TotV = ArySalesPrd2(SalesSub) - ArySalesPrd3(SalesSub) Else TotV = ArySalesYtd2(SalesSub) - ArySalesYtd3(SalesSub)
                TotV = 999999999 - TotV : sX = TotV
                Do Until Len(sX) = 10 : sX = "0" & sX : Loop
                Mid(SortArray(TotSortSub), 1, 10) = sX
                Mid(SortArray(TotSortSub), 11, 30) = sCrtName
            End If
            ' The Mid statement writes only as many characters as the index has, leaving trailing
            ' blanks that Val ignores when the index is read back.
            Mid(SortArray(TotSortSub), 41, 6) = SalesSub
        Next
        ' QSort is called with "A" over entries 1..TotSortSub; if nothing qualified, the report
        ' stops here with a message.
        If TotSortSub > 0 Then
            QSort(SortArray, 1, TotSortSub, "A")
        Else
            If RptNo = "CSVAR" Then MsgBox("No Customers found with sales in the date range")
            If RptNo = "ITMVAR" Then MsgBox("No Items found with sales in the date range")
            Exit Sub
        End If

        PrintToFile = -1 : PrintToPrinter = 0 : OutputFileType = "EXCEL"
        ' Output always goes to an Excel file; cancelling the file choice wraps up without writing
        ' anything.
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1
        Else
            MainWrapup()
            Exit Sub
        End If
        '---------------------------------------------------------------------------------------------
        If PrintToFile Then
            ' The sheet is set to portrait and fitted one page wide with any height, and writing
            ' starts at row 1.
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLWS.PageSetup.Orientation = XlPageOrientation.xlPortrait
            XLWS.PageSetup.Zoom = False : XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1
            XLRow = 1
            ExcelFile = -1 : ShowPrtDialog = 0
        End If
        For SortSub = 1 To TotSortSub
            '-------- Loop starts here --------------------------------------------------------------

            If RptNo = "CSVAR" Then
                ' The last six characters of the sorted entry give back the list index, so each
                ' row reads its figures from the arrays in sorted order. An index of 0 skips to
                ' L4, which still advances the progress bar.
                CustSub = Val(Right(SortArray(SortSub), 6))
                If CustSub > 0 Then
                    sCrtCustName = MainCrdName(CustSub) : SalesSub = CustSub
                Else
                    GoTo L4
                End If
            End If
            If RptNo = "ITMVAR" Then
                ItemSub = Val(Right(SortArray(SortSub), 6))
                If ItemSub > 0 Then
                    sCrtItemCode = MainItemCode(ItemSub) : sCrtItemName = MainItemName(ItemSub) : SalesSub = ItemSub
                Else
                    GoTo L4
                End If
            End If

            ' The progress bar is set up on the first pass and counts sorted entries.
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..." : Progress.Show() : ProgressShowing = True
            End If

            ' Unless Lorlaro is set or the run mode is "Reg", output stops after 15 rows with a
            ' note in column A and PrtCancelled set.
            If Not Lorlaro Then
                If SKRunMode <> "Reg" Then
                    If SortSub > 15 Then
                        sX = ("Printing ceased for unregistered version")
                        XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sX : PrtCancelled = -1
                        Exit For
                    End If
                End If
            End If

            ' NeedHdg starts at -1, so headings are written before the first data row.
            If NeedHdg Or NewPage Then DoNewPage()
            If RptNo = "CSVAR" Then sX = sCrtCustName
            ' The leading apostrophe makes Excel keep the item code as text, so codes such as
            ' leading-zero numbers are not turned into numbers.
            If RptNo = "ITMVAR" Then XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode : sX = sCrtItemName
            'This is where we fill in the details
            XLWS.Cells(XLRow, NameCol).Value = sX
            If ShowQtyCols Then
                If ShowThreeYears Then XLWS.Cells(XLRow, QtyMth1Col).Value = CStr(AryQtyPrd1(SalesSub))
                XLWS.Cells(XLRow, QtyMth2Col).Value = CStr(AryQtyPrd2(SalesSub))
                XLWS.Cells(XLRow, QtyMth3Col).Value = CStr(AryQtyPrd3(SalesSub))
            End If
            If ShowThreeYears Then XLWS.Cells(XLRow, Mth1Col).Value = CStr(ArySalesPrd1(SalesSub))
            XLWS.Cells(XLRow, Mth2Col).Value = CStr(ArySalesPrd2(SalesSub))
            XLWS.Cells(XLRow, Mth3Col).Value = CStr(ArySalesPrd3(SalesSub))
            ' Value variance is current minus prior year for the period; the two variance cells
            ' are shaded light yellow.
            VarV = ArySalesPrd3(SalesSub) - ArySalesPrd2(SalesSub)
            XLWS.Cells(XLRow, MthDiffVLCol).Value = CStr(VarV)
            XLWS(XLWS.Cells(XLRow, MthDiffVLCol), XLWS.Cells(XLRow, MthDiffVLCol)).Interior.Color = Color.LightYellow
            ' Percent is left blank when either period is zero, which avoids dividing by zero. For
            ' example, 1500 against 1000 gives (500 / 1000) × 100 = 50, which PreparePercent then
            ' formats.
            If ArySalesPrd3(SalesSub) <> 0 And ArySalesPrd2(SalesSub) <> 0 Then
                AmtV = ((ArySalesPrd3(SalesSub) - ArySalesPrd2(SalesSub)) / ArySalesPrd2(SalesSub)) * 100
                FmtStr = Str$(AmtV) : PreparePercent(FmtStr)
            Else
                FmtStr = ""
            End If

            XLWS.Cells(XLRow, MthDiffPCCol).Value = FmtStr
            XLWS(XLWS.Cells(XLRow, MthDiffPCCol), XLWS.Cells(XLRow, MthDiffPCCol)).Interior.Color = Color.LightYellow
            If ShowQtyCols Then
                If ShowThreeYears Then XLWS.Cells(XLRow, QtyYtd1Col).Value = CStr(AryQtyYtd1(SalesSub))
                XLWS.Cells(XLRow, QtyYtd2Col).Value = CStr(AryQtyYtd2(SalesSub))
                XLWS.Cells(XLRow, QtyYtd3Col).Value = CStr(AryQtyYtd3(SalesSub))
            End If
            If ShowThreeYears Then XLWS.Cells(XLRow, Ytd1Col).Value = CStr(ArySalesYtd1(SalesSub))
            XLWS.Cells(XLRow, Ytd2Col).Value = CStr(ArySalesYtd2(SalesSub))
            XLWS.Cells(XLRow, Ytd3Col).Value = CStr(ArySalesYtd3(SalesSub))
            ' YTD variance uses the same rule as the period columns, comparing year 3 with year 2.
            VarV = ArySalesYtd3(SalesSub) - ArySalesYtd2(SalesSub)
            XLWS.Cells(XLRow, YtdDiffVLCol).Value = CStr(VarV)
            XLWS(XLWS.Cells(XLRow, YtdDiffVLCol), XLWS.Cells(XLRow, YtdDiffVLCol)).Interior.Color = Color.LightYellow
            If ArySalesYtd3(SalesSub) <> 0 And ArySalesYtd2(SalesSub) <> 0 Then
                AmtV = ((ArySalesYtd3(SalesSub) - ArySalesYtd2(SalesSub)) / ArySalesYtd2(SalesSub)) * 100
                FmtStr = Str$(AmtV) : PreparePercent(FmtStr)
            Else
                FmtStr = ""
            End If

            XLWS.Cells(XLRow, YtdDiffPCCol).Value = FmtStr
            XLWS(XLWS.Cells(XLRow, YtdDiffPCCol), XLWS.Cells(XLRow, YtdDiffPCCol)).Interior.Color = Color.LightYellow

            ' Row, line count and the printed flag move on only after a full row has been written.
            XLRow += 1 : TotLines = TotLines + 1 : SomethingPrinted = -1
            'only increment totals for those lines actually printed, otherwise hidden things show in the totals
            TotMth1 = TotMth1 + ArySalesPrd1(SalesSub) : TotMth2 = TotMth2 + ArySalesPrd2(SalesSub) : TotMth3 = TotMth3 + ArySalesPrd3(SalesSub)
            TotYtd1 = TotYtd1 + ArySalesYtd1(SalesSub) : TotYtd2 = TotYtd2 + ArySalesYtd2(SalesSub) : TotYtd3 = TotYtd3 + ArySalesYtd3(SalesSub)
            TotQtyMth1 = TotQtyMth1 + AryQtyPrd1(SalesSub) : TotQtyMth2 = TotQtyMth2 + AryQtyPrd2(SalesSub) : TotQtyMth3 = TotQtyMth3 + AryQtyPrd3(SalesSub)
            TotQtyYtd1 = TotQtyYtd1 + AryQtyYtd1(SalesSub) : TotQtyYtd2 = TotQtyYtd2 + AryQtyYtd2(SalesSub) : TotQtyYtd3 = TotQtyYtd3 + AryQtyYtd3(SalesSub)
' Jump target for skipped entries; DoEvents keeps the window responsive during the long Excel
' write.
L4:         Progress.PBar.Value = SortSub : System.Windows.Forms.Application.DoEvents()
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        PrintSummary()
        MainWrapup()
    End Sub
    ''' <summary>
    ''' Writes the totals row under the data, then footnotes for the sort order, any list filter and
    ''' the selected months; it relies on XLRow pointing just below the last data row.
    ''' </summary>
    Private Sub PrintSummary()
        PageNbr = 0 : NeedHdg = -1 : NewPage = -1
        DrawExcelLine() : XLWS.Cells(XLRow, NameCol).Value = "Totals"
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyMth1Col).Value = CStr(TotQtyMth1)
            XLWS.Cells(XLRow, QtyMth2Col).Value = CStr(TotQtyMth2)
            XLWS.Cells(XLRow, QtyMth3Col).Value = CStr(TotQtyMth3)
        End If
        ' PrepareFigs formats the value totals in place in FmtStr; the quantity and variance
        ' totals are written as plain strings.
        If ShowThreeYears Then FmtStr = TotMth1 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Mth1Col).Value = FmtStr
        FmtStr = TotMth2 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Mth2Col).Value = FmtStr
        FmtStr = TotMth3 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Mth3Col).Value = FmtStr
        VarV = TotMth3 - TotMth2 : XLWS.Cells(XLRow, MthDiffVLCol).Value = CStr(VarV)
        ' The percent total follows the row rule: blank unless both the current and prior totals
        ' are nonzero.
        If TotMth3 <> 0 And TotMth2 <> 0 Then
            AmtV = ((TotMth3 - TotMth2) / TotMth2) * 100 : FmtStr = Str$(AmtV) : PreparePercent(FmtStr)
        Else
            FmtStr = ""
        End If
        XLWS.Cells(XLRow, MthDiffPCCol).Value = FmtStr
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyYtd1Col).Value = CStr(TotQtyYtd1)

            XLWS.Cells(XLRow, QtyYtd2Col).Value = CStr(TotQtyYtd2)
            XLWS.Cells(XLRow, QtyYtd3Col).Value = CStr(TotQtyYtd3)
        End If

        If ShowThreeYears Then FmtStr = TotYtd1 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Ytd1Col).Value = FmtStr
        FmtStr = TotYtd2 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Ytd2Col).Value = FmtStr
        FmtStr = TotYtd3 : PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound) : XLWS.Cells(XLRow, Ytd3Col).Value = FmtStr
        VarV = TotYtd3 - TotYtd2 : XLWS.Cells(XLRow, YtdDiffVLCol).Value = CStr(VarV)
        If TotYtd3 <> 0 And TotYtd2 <> 0 Then
            AmtV = ((TotYtd3 - TotYtd2) / TotYtd2) * 100 : FmtStr = Str$(AmtV) : PreparePercent(FmtStr)
        Else
            FmtStr = ""
        End If
        XLWS.Cells(XLRow, YtdDiffPCCol).Value = FmtStr
        XLRow += 1
        ' Shading and the double underline run from the first numeric column, which depends on
        ' which quantity and year columns exist, to the last column.
        If ShowQtyCols Then
            If ShowThreeYears Then sX = QtyMth1Col Else sX = QtyMth2Col
        Else
            If ShowThreeYears Then sX = Mth1Col Else sX = Mth2Col
        End If
        XLWS(XLWS.Cells(XLRow - 1, sX), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        XLWS(XLWS.Cells(XLRow - 1, sX), XLWS.Cells(XLRow - 1, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLRow += 1
        ' Only the sort mode that is set adds its text; with none set the note reads just "Sorted
        ' by: ".
        sX = "Sorted by: " : If SortbyName And RptNo = "CSVAR" Then sX = sX & "Customer"
        If SortbyName And RptNo = "ITMVAR" Then sX = sX & "Item name"
        If SortbyIncrease Then
            If UseMonthly Then sX = sX & "Selected period Increase" Else sX = sX & "Year to Date value Increase"
        End If
        If SortbyDecrease Then
            If UseMonthly Then sX = sX & "Selected period value Decrease" Else sX = sX & "Year to Date value Decrease"
        End If
        XLWS.Cells(XLRow, "A").Value = sX : XLRow += 1
        If SelectedList > 0 Then
            sX = "Selected Items:  " & SelectedListName & " = " & SelectedListText : XLWS.Cells(XLRow, "A").Value = sX : XLRow += 1
        End If
        ' When the selected period starts and ends in the same yyyymm, one month name is shown;
        ' otherwise the from and to months are shown.
        If Left(StartPeriod3, 6) = Left(EndPeriod3, 6) Then
            MM = Val(Mid(sToDate, 4, 2)) : sX = Months(MM) : sTxt = "Selected period = " & sX : sX = sTxt
        Else
            MM = Val(Mid(sSavedFrom, 4, 2)) : sX1 = Months(MM) : MM = Val(Mid(sToDate, 4, 2)) : sX2 = Months(MM) : sX = "Selected period = " & sX1 & " to " & sX2
        End If
        XLWS.Cells(XLRow, "A").Value = sX : XLRow += 1
    End Sub
    ''' <summary>
    ''' Underlines the numeric columns of the last data row (XLRow - 1) so the totals written on
    ''' XLRow sit below a rule.
    ''' </summary>
    Private Sub DrawExcelLine()
        If ShowQtyCols Then
            If ShowThreeYears Then sX = QtyMth1Col Else sX = QtyMth2Col
        Else
            If ShowThreeYears Then sX = Mth1Col Else sX = Mth2Col
        End If

        XLWS(XLWS.Cells(XLRow - 1, sX), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Sets up the page (fit one page wide, a vertical break at column P) and calls ReportHeading,
    ''' which moves XLRow past the report title. It then writes two bold, right-aligned heading rows
    ''' for the numeric columns and underlines the second one.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        If RptNo = "CSVAR" Then HdgText = "Sales by Customer (Variance)"
        If RptNo = "ITMVAR" Then HdgText = "Sales by Item (Variance)"
        MergeCols = "DF" : XLWS.ResetAllPageBreaks() : XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
        XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        XLRow += 1
        ' For the item report, columns from the code column to the name column are first set to
        ' 12; the next line then widens the name column to 25.
        If RptNo = "ITMVAR" Then XLWS.Columns(NameCol & ":" & ItemCodeCol).ColumnWidth = 12
        XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 25
        If ShowQtyCols Then
            If ShowThreeYears Then
                sX1 = QtyMth1Col : sX2 = QtyYtd1Col
            Else
                sX1 = QtyMth2Col : sX2 = QtyYtd2Col
            End If
        Else
            If ShowThreeYears Then
                sX1 = Mth1Col : sX2 = Ytd1Col
            Else
                sX1 = Mth2Col : sX2 = Ytd2Col
            End If
        End If
        ' Currency format is applied from the first numeric column through each value-variance
        ' column. Quantity columns fall inside these ranges, so for the item report they are
        ' formatted again without the currency sign.
        XLWS.Columns(sX1 & ":" & sRightCol).ColumnWidth = 10
        XLWS.Columns(sX1 & ":" & MthDiffVLCol).Numberformat = "$###,##0"
        XLWS.Columns(sX2 & ":" & YtdDiffVLCol).Numberformat = "$###,##0"
        If RptNo = "ITMVAR" Then
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
            If ShowQtyCols Then
                XLWS.Columns(sX1 & ":" & QtyMth3Col).Numberformat = "###,##0"
                XLWS.Columns(sX2 & ":" & QtyYtd3Col).Numberformat = "###,##0"
            End If
        End If
        ' The first heading row shows the month abbreviation when the period is a single month;
        ' otherwise it shows "Period".
        If Left(StartPeriod3, 6) = Left(EndPeriod3, 6) Then MM = Val(Mid(sToDate, 4, 2)) : sX = Mths(MM) Else sX = "Period"
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyMth1Col).Value = sX & " Qty"
            XLWS.Cells(XLRow, QtyMth2Col).Value = sX & " Qty"
            XLWS.Cells(XLRow, QtyMth3Col).Value = sX & " Qty"
        End If
        If ShowThreeYears Then XLWS.Cells(XLRow, Mth1Col).Value = sX
        XLWS.Cells(XLRow, Mth2Col).Value = sX
        XLWS.Cells(XLRow, Mth3Col).Value = sX
        XLWS.Cells(XLRow, MthDiffVLCol).Value = "Value"
        XLWS.Cells(XLRow, MthDiffPCCol).Value = "Percent"
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyYtd1Col).Value = "YTD Qty"

            XLWS.Cells(XLRow, QtyYtd2Col).Value = "YTD Qty"
            XLWS.Cells(XLRow, QtyYtd3Col).Value = "YTD Qty"
        End If
        If ShowThreeYears Then XLWS.Cells(XLRow, Ytd1Col).Value = "YTD"
        XLWS.Cells(XLRow, Ytd2Col).Value = "YTD"
        XLWS.Cells(XLRow, Ytd3Col).Value = "YTD"
        XLWS.Cells(XLRow, YtdDiffVLCol).Value = "Value"
        XLWS.Cells(XLRow, YtdDiffPCCol).Value = "Percent"

        If ShowQtyCols Then
            If ShowThreeYears Then sX3 = QtyMth1Col Else sX3 = QtyMth2Col
        Else
            If ShowThreeYears Then sX3 = Mth1Col Else sX3 = Mth2Col
        End If
        XLWS(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS(XLWS.Cells(XLRow, sX3), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight

        XLRow += 1
        If RptNo = "ITMVAR" Then
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Number" : sX = "Name"
        Else
            sX = "Customer"
        End If
        'Here is where the text for the headings goes

        XLWS.Cells(XLRow, NameCol).Value = sX
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyMth1Col).Value = "FY " & Period1Year
            XLWS.Cells(XLRow, QtyMth2Col).Value = "FY " & Period2Year
            XLWS.Cells(XLRow, QtyMth3Col).Value = "FY " & Period3Year
        End If
        If ShowThreeYears Then XLWS.Cells(XLRow, Mth1Col).Value = "FY " & Period1Year
        XLWS.Cells(XLRow, Mth2Col).Value = "FY " & Period2Year
        XLWS.Cells(XLRow, Mth3Col).Value = "FY " & Period3Year
        XLWS.Cells(XLRow, MthDiffVLCol).Value = "Variance"
        XLWS.Cells(XLRow, MthDiffPCCol).Value = "Variance"
        If ShowQtyCols Then
            If ShowThreeYears Then XLWS.Cells(XLRow, QtyYtd1Col).Value = "FY " & Period1Year
            XLWS.Cells(XLRow, QtyYtd2Col).Value = "FY " & Period2Year
            XLWS.Cells(XLRow, QtyYtd3Col).Value = "FY " & Period3Year
        End If
        If ShowThreeYears Then XLWS.Cells(XLRow, Ytd1Col).Value = "FY " & Period1Year
        XLWS.Cells(XLRow, Ytd2Col).Value = "FY " & Period2Year
        XLWS.Cells(XLRow, Ytd3Col).Value = "FY " & Period3Year
        XLWS.Cells(XLRow, YtdDiffVLCol).Value = "Variance"
        XLWS.Cells(XLRow, YtdDiffPCCol).Value = "Variance"

        XLWS(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS(XLWS.Cells(XLRow, sX3), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLRow += 1
        XLWS(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

        ' Data rows after the headings are not bold; TotLines is set to 10 to count the lines the
        ' heading used.
        XLWS(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False : TotLines = 10
    End Sub
    ''' <summary>
    ''' Fetches all sales invoices in the widened date range and, for the customer report, adds each
    ''' invoice's amount, less tax and freight, to that customer's period and YTD buckets. Failures
    ''' show the interpreted error and leave RecCount at 0.
    ''' </summary>
    Private Sub ReadCustSales()
        'Read the sales totals
        'All we are interested in is :
        'Invoice total include freight (TotalAmount)
        '     Less GST in Invoice (TotalTax) and Freight

        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..." : ReadingDBase.Show()
        Dim InvoiceService1 As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim ACollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)
        Dim ACollectionItems As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice()
        Dim InvoiceList As New Collection
        Dim CardRecord As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
        Try
            ' The filter is date ≥ the widened from date and date < the day after the to date, so
            ' the whole last day is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ACollection = InvoiceService1.GetRange(APIDataFile, sX, APICredentials)
            ACollectionItems = ACollection.Items
            For Each CardRecord In ACollectionItems
                InvoiceList.Add(CardRecord)
            Next
            ' Follows NextPageLink until the service returns no further page, collecting every
            ' page into InvoiceList before any processing starts.
            Do Until ACollection.NextPageLink Is Nothing
                ACollection = InvoiceService1.GetRange(APIDataFile, ACollection.NextPageLink.Query, APICredentials)
                ACollectionItems = ACollection.Items
                For Each CardRecord In ACollectionItems
                    InvoiceList.Add(CardRecord)
                Next
            Loop
        Catch ex As Exception
            sX = "Error while reading Sales Invoices: " & vbNewLine
            sX = sX & InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False : ReadingDBase.Close() : Exit Sub
        End Try

        If InvoiceList.Count = 0 Then ReadingDBase.Close()
        For Each CardRecord In InvoiceList

            ' RecCount stays 0 while invoices are being skipped, so this setup block runs again on
            ' each skipped invoice until one is counted.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = InvoiceList.Count
                Progress.Text = "Reading Sales Invoices ..." : Progress.Show() : ProgressShowing = True

            End If
            sX = CardRecord.Number
            ' The invoice date is written as dd/mm/yyyy, the positions read below.
            sXDate = Format(CardRecord.Date, "dd/MM/yyyy")
            sSaleUID = CardRecord.UID.ToString
            sCardUID = CardRecord.Customer.UID.ToString

            'then find the card uid and update the card table for the sales.. do not use an accumulator
            If RptNo = "CSVAR" Then
                ' An index below 1 means the customer is not in the loaded card list, so the
                ' invoice is skipped and not counted.
                CustSub = BinarySearch(MainCrdRecordUID, sCardUID, TotMainCrdSub)
                If CustSub < 1 Then Continue For
                ' Example: total 1100, tax 100, freight 0 gives 1000, which is passed through
                ' Roundup with 0 places.
                AmtV = CardRecord.TotalAmount - CardRecord.TotalTax - CardRecord.Freight : Roundup(AmtV, 0)
                sX = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & Mid(sXDate, 1, 2)
                ' Invoices outside the earliest YTD start and the latest YTD end are skipped.
                ' Inside that range, an invoice can land in both a period bucket and a YTD bucket,
                ' because each period lies within its year to date.
                If sX < StartYTD1 Or sX > EndYTD3 Then Continue For
                Okay = False
                If sX >= StartPeriod1 And sX <= EndPeriod1 Then ArySalesPrd1(CustSub) = ArySalesPrd1(CustSub) + AmtV : Okay = True
                If sX >= StartPeriod2 And sX <= EndPeriod2 Then ArySalesPrd2(CustSub) = ArySalesPrd2(CustSub) + AmtV : Okay = True
                If sX >= StartPeriod3 And sX <= EndPeriod3 Then ArySalesPrd3(CustSub) = ArySalesPrd3(CustSub) + AmtV : Okay = True
                If sX >= StartYTD1 And sX <= EndYTD1 Then ArySalesYtd1(CustSub) = ArySalesYtd1(CustSub) + AmtV : Okay = True
                If sX >= StartYTD2 And sX <= EndYTD2 Then ArySalesYtd2(CustSub) = ArySalesYtd2(CustSub) + AmtV : Okay = True
                If sX >= StartYTD3 And sX <= EndYTD3 Then ArySalesYtd3(CustSub) = ArySalesYtd3(CustSub) + AmtV : Okay = True
                ' The total receives the amount once however many buckets matched, and only if at
                ' least one did.
                If Okay Then ArySalesTotal(CustSub) = ArySalesTotal(CustSub) + AmtV
            End If
            RecCount = RecCount + 1 : Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
            ' Escape stops the loop and keeps the amounts gathered so far.
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub
    ''' <summary>
    ''' Fetches item invoices in the same date range and, line by line, adds the tax-exclusive line
    ''' total and ship quantity to each item's period and YTD buckets. RecCount counts invoices, not
    ''' lines.
    ''' </summary>
    Private Sub ReadItemTotals()
        'Read the sales totals
        'All we are interested in is :
        'Invoice total include freight (TotalAmount)
        '     Less GST in Invoice (TotalTax) and Freight

        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..." : ReadingDBase.Show()
        Dim InvoiceService1 As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim ACollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
        Dim ACollectionItems As MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice()
        Dim InvoiceList As New Collection
        Dim CardRecord As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ACollection = InvoiceService1.GetRange(APIDataFile, sX, APICredentials)
            ACollectionItems = ACollection.Items
            For Each CardRecord In ACollectionItems
                InvoiceList.Add(CardRecord)
            Next
            Do Until ACollection.NextPageLink Is Nothing
                ACollection = InvoiceService1.GetRange(APIDataFile, ACollection.NextPageLink.Query, APICredentials)
                ACollectionItems = ACollection.Items
                For Each CardRecord In ACollectionItems
                    InvoiceList.Add(CardRecord)
                Next
            Loop
        Catch ex As Exception
            sX = "Error while reading Item Sales: " & vbNewLine
            sX = sX & InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False : ReadingDBase.Close()
            Exit Sub
        End Try


        If InvoiceList.Count = 0 Then ReadingDBase.Close()
        For Each CardRecord In InvoiceList

            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = InvoiceList.Count
                Progress.Text = "Reading Item Sales Invoices ..." : Progress.Show() : ProgressShowing = True
            End If
            sXDate = Format(CardRecord.Date, "dd/MM/yyyy")

            ' Continue For inside this loop moves to the next line of the same invoice, so a line
            ' without an item, or with a date out of range, drops only that line.
            For LineNbr = 0 To CardRecord.Lines.Count - 1
                sCrtRef = CardRecord.Number
                Try
                    sCrtItemUID = CardRecord.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                ' Zero-total lines are skipped unless IncludeZeroLines is set.
                If CardRecord.Lines(LineNbr).Total = 0 And Not IncludeZeroLines Then
                Else
                    ' Lines whose item is not in the loaded item list add nothing.
                    ItemSub = BinarySearch(MainItemUID, sCrtItemUID, TotMainItemSub)
                    If ItemSub < 1 Then

                    Else
                        sXItemCode = MainItemCode(ItemSub) : sXItemName = MainItemName(ItemSub)
                        ' If the line has no tax code or the lookup fails, the rate is treated as
                        ' 0, so inclusive and exclusive amounts are equal.
                        Try
                            sCrtTaxCode = CardRecord.Lines(LineNbr).TaxCode.Code
                            GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                        Catch ex As Exception
                            sCrtTaxCode = "" : XTaxRate = 0
                        End Try

                        TrnTotal = CardRecord.Lines(LineNbr).Total
                        ' For a tax-inclusive invoice, the exclusive amount is total / (100 +
                        ' rate) × 100; for example, 110 at 10% gives 100. Otherwise the inclusive
                        ' amount is total × (100 + rate) / 100.
                        If CardRecord.IsTaxInclusive = True Then
                            TrnInclAmt = TrnTotal : TrnExclAmt = (TrnTotal / (100 + XTaxRate)) * 100 : TotV = (TotV / (100 + XTaxRate)) * 100 : XPrice = (XPrice / (100 + XTaxRate)) * 100
                        Else
                            TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100 : TrnExclAmt = TrnTotal
                        End If
                        Roundup(TrnInclAmt, 2) : Roundup(TrnExclAmt, 2)
                        ' Only the exclusive amount, passed through Roundup with 0 places, is
                        ' added to the sales buckets.
                        AmtV = TrnExclAmt : Roundup(AmtV, 0)
                        XQty = CardRecord.Lines(LineNbr).ShipQuantity
                        sX = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & Mid(sXDate, 1, 2)
                        ' Same window and bucket rules as the customer read, with the quantity
                        ' added alongside the amount in each matching bucket.
                        If sX < StartYTD1 Or sX > EndYTD3 Then Continue For
                        Okay = False
                        If sX >= StartPeriod1 And sX <= EndPeriod1 Then ArySalesPrd1(ItemSub) = ArySalesPrd1(ItemSub) + AmtV : AryQtyPrd1(ItemSub) = AryQtyPrd1(ItemSub) + XQty : Okay = True
                        If sX >= StartPeriod2 And sX <= EndPeriod2 Then ArySalesPrd2(ItemSub) = ArySalesPrd2(ItemSub) + AmtV : AryQtyPrd2(ItemSub) = AryQtyPrd2(ItemSub) + XQty : Okay = True
                        If sX >= StartPeriod3 And sX <= EndPeriod3 Then ArySalesPrd3(ItemSub) = ArySalesPrd3(ItemSub) + AmtV : AryQtyPrd3(ItemSub) = AryQtyPrd3(ItemSub) + XQty : Okay = True
                        If sX >= StartYTD1 And sX <= EndYTD1 Then ArySalesYtd1(ItemSub) = ArySalesYtd1(ItemSub) + AmtV : AryQtyYtd1(ItemSub) = AryQtyYtd1(ItemSub) + XQty : Okay = True
                        If sX >= StartYTD2 And sX <= EndYTD2 Then ArySalesYtd2(ItemSub) = ArySalesYtd2(ItemSub) + AmtV : AryQtyYtd2(ItemSub) = AryQtyYtd2(ItemSub) + XQty : Okay = True
                        If sX >= StartYTD3 And sX <= EndYTD3 Then ArySalesYtd3(ItemSub) = ArySalesYtd3(ItemSub) + AmtV : AryQtyYtd3(ItemSub) = AryQtyYtd3(ItemSub) + XQty : Okay = True
                        If Okay Then ArySalesTotal(ItemSub) = ArySalesTotal(ItemSub) + AmtV
                    End If
                End If
            Next
            ' Counted once per invoice after all its lines are processed, including invoices whose
            ' lines all added nothing.
            RecCount = RecCount + 1 : Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False

    End Sub
End Module
