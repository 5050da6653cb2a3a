' Builds an Excel report of invoiced item sales grouped by supplier. SaleBySupplierModule first
' gets a date range and filter options from dialogs. It then loads customers, employees,
' suppliers, items and sales lines into shared arrays, links each sale line to a supplier and a
' ship-to customer, and asks which suppliers to include. Finally it sorts fixed-width keys and
' writes one worksheet row per sale. DoNewPage writes the heading and column titles, and
' PrintTotals writes subtotal, supplier and grand total rows. Both helpers read and advance the
' shared XLRow and use the column letters chosen before output starts, so those letters must be
' set before either is called.
Imports Excel = Microsoft.Office.Interop.Excel
Module ReportSaleSuppl

    Private CustSales() As Decimal
    Private CustDisplayed() As Short
    ''' <summary>
    ''' Flag per supplier subscript, set when at least one sale line in the range uses that
    ''' supplier; only flagged suppliers are offered in the tick-box list.
    ''' </summary>
    Private SupplSold() As Short
    Private CustLine As Short
    ''' <summary>
    ''' Running totals for the current customer group, the whole report, the current item group and
    ''' the current supplier; the three group totals are zeroed each time their group is closed.
    ''' </summary>
    Private CustSaleTot, GTSaleTot, ItemSaleTot, SupplSaleTot As Decimal
    ''' <summary>
    ''' Value PrintTotals writes, copied from whichever running total is being closed.
    ''' </summary>
    Private SaleTot As Decimal
    Private SubTotDescr As String
    Private FoundSuppl, FoundSale As Short
    ''' <summary>
    ''' Per sale line, the display ID of the customer matched from the ship-to address, indexed like
    ''' the invoice arrays.
    ''' </summary>
    Private ShipCustDisplayID() As String, sShipCustDisplayID As String
    Private sBranch, sRemember As String
    Private BranchCol As String

    Public Sub SaleBySupplierModule(ByRef RptNo As String)

        ' Clears module fields and shared globals so a second run does not carry totals, page
        ' counts or last-seen group names over from the previous one.
        CustLine = 0 : CustSaleTot = 0 : FoundSale = 0
        GTSaleTot = 0 : ItemSaleTot = 0
        LinesPrinted = 0 : NbrCustomers = 0 : NeedHdg = -1 : NewPage = 0
        NbrWdth = 11
        PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = -1
        SomethingPrinted = 0 : TotInvceSub = 0 : MaxInvceSub = 0
        sLastCustName = "" : sLastItemCode = "" : sLastSupplName = ""
        SupplSaleTot = 0 : SubTotDescr = ""
        'OK to continue
        If Not DatefromKeys Then
            ' Which date dialog is shown depends on DatefromKeys; a cancel in either ends the
            ' report before anything is read.
            DateRangeMth.ShowDialog() : If Not ExitOkay Then Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog() : If Not ExitOkay Then Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        ' Converts the chosen dates into the ODBC and flipped forms used by the reads below.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate,
            sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        FilterSALSPL.ShowDialog() : If Not ExitOkay Then Exit Sub
        FilterSALSPL.Dispose()
        ' Customers are read only once per session. A timeout jumps back to WarnReadCust and
        ' repeats the read with no retry limit, while Escape or a failed read ends the report.
        If CustomersHaveBeenReadByID = False Then
WarnReadCust:
            Call ODBCRoutines.ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            If TimeOutError Then GoTo WarnReadCust
        End If
        ' These arrays are sized from MaxCustSub, so they can only be redimensioned after the
        ' customer read has set it.
        ReDim CustSales(MaxCustSub)
        ReDim CustDisplayed(MaxCustSub)
        Call ODBCRoutines.ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        If SuppliersHaveBeenReadByID = False Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
        End If
        ' Sized to TotSupplSub so every subscript BinarySearch can return fits; assigning True to
        ' these Short elements stores -1.
        ReDim SupplSold(TotSupplSub)
        InventoryOnly = False
        If FullItemsHaveBeenRead = False Then
WarnReadItem:
            Call ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            If TimeOutError Then GoTo WarnReadItem
        End If
        ' With no items there is nothing to link sales to, so the run stops after MainWrapup.
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            Call MainWrapup() : Exit Sub
        End If
        IncludeNoSP = True : ShowProgress = True : TargetTable = "INV"
WarnReadig:
        ' Fills the sale-line arrays and TotInvceSub for the chosen range; timeouts retry the same
        ' way as the customer read.
        Call ODBCRoutines.ReadAPI_Item_Sales_Invoices()
        If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
        If TimeOutError Then GoTo WarnReadig
        ' An empty range ends the run here without calling MainWrapup.
        If TotInvceSub = 0 Then
            N = MsgBox("No Sales found in the date range specified", , "No Sales") : Exit Sub
        End If
        'Use Ship-To-address to identify Branch
        ReDim ShipCustDisplayID(TotInvceSub)
        For InvceSub = 1 To TotInvceSub
            sX = InvceShipAddress(InvceSub)
            ' Takes the ship-to address up to its first comma, or the whole address when there is
            ' no comma.
            N = InStr(sX, ",") : If N > 0 Then sX1 = Left(sX, N - 1) Else sX1 = sX
            Found = False
            For CustSub = 1 To TotCustSub
                N = InStr(DT_CustName(CustSub), ",")
                If N > 0 Then
                    ' Rewrites a "Last, First" customer name as "First Last" for the comparison,
                    ' e.g. "Smith, John" gives N=6, Mid from position 8 = "John", Left 5 =
                    ' "Smith", so "John Smith"; the N+2 assumes one space after the comma.
                    sX2 = Mid(DT_CustName(CustSub), N + 2) & " " & Left(DT_CustName(CustSub), N - 1)
                Else
                    sX2 = DT_CustName(CustSub)
                End If
                ' The loop does not stop at a match, so when several customers match, the last one
                ' wins.
                If sX2 = sX1 Then ShipCustDisplayID(InvceSub) = DT_CustDisplayID(CustSub) : Found = True
            Next CustSub
            ' With no name match, the display ID of the invoice's own customer is used.
            If Not Found Then
                CustSub = InvceCustSub(InvceSub)
                ShipCustDisplayID(InvceSub) = DT_CustDisplayID(CustSub)
            End If
        Next InvceSub

        ' Links each sale line and its item to a supplier by looking up the item's supplier UID. A
        ' result of 0 means not found and leaves that line's InvceSupplierSub as it was.
        For InvceSub = 1 To TotInvceSub
            ItemSub = InvceItemSub(InvceSub)
            sCrtUID = InvItemSupplierUID(ItemSub)
            SupplSub = BinarySearch(ArySupplUID, sCrtUID, TotSupplSub)
            If SupplSub > 0 Then
                SupplSold(SupplSub) = True
                InvItemSupplierSub(ItemSub) = SupplSub
                InvceSupplierSub(InvceSub) = SupplSub
            End If
            CustSub = InvceCustSub(InvceSub)
        Next InvceSub
        'Set up list of Suppliers that sold something
        ReDim AryTBItemSelected(TotSupplSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        FoundSuppl = 0
        ' Lists only suppliers with sales; each entry carries its supplier subscript alongside the
        ' name.
        For SupplSub = 1 To TotSupplSub
            If SupplSold(SupplSub) Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySupplName(SupplSub), SupplSub))
                FoundSuppl = True
            End If
        Next SupplSub
        If FoundSuppl = False Then N = MsgBox("No Suppliers found for the Item Sales", , "No Suppliers") : Exit Sub
        FilterTickBoxes.TotTBSub = TotSupplSub
        FilterTickBoxes.CurrentArray = "SALSPL"
        FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
        ' All listed suppliers start ticked.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next I
        ' Shows the tick-box dialog again until at least one supplier is selected; cancelling ends
        ' the report.
        Do
            FilterTickBoxes.Showing = True
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then Call MainWrapup() : Exit Sub
            If NbrSelected > 0 Then Exit Do
            N = MsgBox("Please select a Supplier", , "No Suppliers selected")
        Loop

        ' Each key is 60 characters: supplier name in 1-30, a 25-character secondary field in
        ' 31-55 and the sale-line subscript in 56-60. Sorting therefore groups lines by supplier
        ' first, then by the chosen secondary field.
        SortSub = 0 : SortLen = 30 + 25 + 5
        ReDim SortArray(TotInvceSub)
        For InvceSub = 1 To TotInvceSub
            SupplSub = InvceSupplierSub(InvceSub)
            If AryTBItemSelected(SupplSub) = True Then
                sCrtSupplName = Left(ArySupplName(SupplSub), 30)
                CustSub = InvceCustSub(InvceSub)
                sCrtCustName = DT_CustName(CustSub)
                ItemSub = InvceItemSub(InvceSub)
                sCrtItemCode = InvItemCode(ItemSub) : sCrtItemName = InvItemName(ItemSub)
                SortSub = SortSub + 1
                sXSub = CStr(InvceSub)
                SortArray(SortSub) = Space(SortLen)
                Mid$(SortArray(SortSub), 1, 30) = sCrtSupplName
                ' If more than one sort flag is set, later assignments overwrite positions 31-55,
                ' so item name takes precedence over item code, which takes precedence over
                ' customer.
                If SortbyCustomer Then Mid$(SortArray(SortSub), 31, 25) = Left(sCrtCustName, 25)
                If SortbyItemCode Then Mid$(SortArray(SortSub), 31, 25) = Left(sCrtItemCode, 25)
                If SortbyItemName Then Mid$(SortArray(SortSub), 31, 25) = Left(sCrtItemName, 25)
                ' Mid$ writes only as many characters as the subscript has, e.g. 123 fills 56-58
                ' and leaves 59-60 blank, and Val later reads "123  " back as 123. A subscript
                ' with more than five digits would be cut to its first five.
                Mid$(SortArray(SortSub), 56, 5) = sXSub
            End If
        Next InvceSub
        TotSortSub = SortSub
        If TotSortSub = 0 Then N = MsgBox("No entries found for selected Suppliers") : Exit Sub
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        ' Column letters are handed out left to right in the order below, so the layout depends on
        ' the options. For example, a customer sort with address and no category or barcode gives
        ' A ID, B name, C branch, D address, E item, F quantity, G currency, H total.
        sX = "ABCDEFGHIJKLMNOPQ"
        NextCol = 1
        If SortbyCustomer Then
            CustCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
            CustNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        If SortbyItem Then
            ItemCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
            ItemNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            ' In item order the customer name follows the item code and name.
            CustNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        If CategoryListNbr > 0 Then
            CatgyCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        If IncludeAddress Then
            BranchCol = Mid(sX, NextCol, 1) : NextCol += 1
            AddressCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        If SortbyCustomer Then
            ItemCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        If BarCodeFieldNbr > 0 Then
            BarCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        QtyCol = Mid(sX, NextCol, 1) : NextCol += 1
        CurrencyCol = Mid(sX, NextCol, 1) : NextCol += 1
        TotalCol = Mid(sX, NextCol, 1) : NextCol += 1
        sRightCol = TotalCol
        ' With a 9-point body and no stored line counts, pages are 66 lines portrait and 48
        ' landscape; RptLines takes the portrait figure in every case.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
        End If
        RptLines = PtrtLines
        PrnOrient = 1
        OutputFileType = "EXCEL"
        ' A cancel while choosing the output file ends the report before Excel is opened.
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = True : ExcelOutputFile = True Else Exit Sub
        sX = "L"
        'Orientation is Landscape if barcode and category are both included otherwise Portrait
        If CategoryListNbr = 0 Or BarCodeFieldNbr = 0 Then sX = "P"
        ' From here XLRow is the next worksheet row to write, both in the loop and in the two
        ' helpers.
        OpenExcelFile(XLAPP, XLWB, XLWS, sX) : XLRow = 1 : ExcelFile = True : ShowPrtDialog = False
        For SortSub = 1 To TotSortSub
            ' Recovers the sale-line subscript from the last five key characters.
            InvceSub = Val(Right(SortArray(SortSub), 5))
            CustSub = InvceCustSub(InvceSub) : ItemSub = InvceItemSub(InvceSub)
            SupplSub = InvceSupplierSub(InvceSub)
            sCrtDisplayID = DT_CustDisplayID(CustSub)
            sCrtCustName = DT_CustName(CustSub)
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)
            sCrtSupplName = ArySupplName(SupplSub)
            sCrtCatgy = ""
            ' Finds the customer's category text by its ID in the chosen custom list; with no
            ' match it stays blank.
            If CategoryListNbr > 0 Then
                If CategoryListNbr = 1 Then XListID = DT_CustList1ID(CustSub)
                If CategoryListNbr = 2 Then XListID = DT_CustList2ID(CustSub)
                If CategoryListNbr = 3 Then XListID = DT_CustList3ID(CustSub)
                For I = 1 To TotListSub
                    If CustomListID(I) = XListID Then sCrtCatgy = CustomListText(I) : Exit For
                Next I
            End If
            sCrtBarCode = ""
            If BarCodeFieldNbr > 0 Then
                If BarCodeFieldNbr = 1 Then sCrtBarCode = InvItemField1(ItemSub)
                If BarCodeFieldNbr = 2 Then sCrtBarCode = InvItemField2(ItemSub)
                If BarCodeFieldNbr = 3 Then sCrtBarCode = InvItemField3(ItemSub)
            End If
            'Branch is left of comma in address
            sShipAddress = InvceShipAddress(InvceSub)
            sBranch = sShipAddress
            sCrtCity = ""
            N = InStr(sShipAddress, ",")
            ' e.g. "Depot, Hilltown" gives branch "Depot" and city "Hilltown"; with no comma the
            ' whole address is the branch and the city is blank.
            If N > 0 Then sBranch = Left(sShipAddress, N - 1) : sCrtCity = LTrim(Mid(sShipAddress, N + 1))
            ' Replaces the invoice customer's ID with the ship-to match from the first pass.
            sCrtDisplayID = ShipCustDisplayID(InvceSub)
            sCrtQty = InvceQty(InvceSub)
            'CurrencyCoded.. hard code it to NZD if country = NZ
            If UserCountry = "NZ" Then
                sCrtCurrencyCode = "NZD"
            Else
                sCrtCurrencyCode = "AUD"
            End If
            sCrtAmount = InvceExclSales(InvceSub)
            ' When the line count reaches the page length, DoNewPage is called with NeedHdg False.
            ' Once something has been printed, that call only restarts TotLines and clears
            ' NewPage, without writing a new heading.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False

            If NeedHdg Or NewPage Then Call DoNewPage()

            If PrtCancelled Then Exit For
            ' In Demo mode, unless Lorlaro is set, output stops after more than 30 counted lines
            ' and writes the sCeasePrinting message in column A.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                If OutputFileType = "EXCEL" Then XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True : Exit For
            End If

            ' A group closes when the customer or supplier changes (customer order) or when the
            ' item code changes (item order).
            If IncludeSubTotals Then
                If SortbyCustomer Then
                    If sCrtCustName <> sLastCustName Or sCrtSupplName <> sLastSupplName Then
                        If sLastCustName <> "" Then
                            ' Only groups of two or more lines get a subtotal row. Either way, a
                            ' blank row follows and the group's total and line count restart.
                            If LinesPrinted > 1 Then
                                SaleTot = CustSaleTot : Call PrintTotals()
                            End If
                            XLRow += 1 : CustSaleTot = 0 : LinesPrinted = 0
                        End If
                    End If
                Else 'Item level
                    If sCrtItemCode <> sLastItemCode Then
                        If sLastItemCode <> "" Then
                            If LinesPrinted > 1 Then
                                SaleTot = ItemSaleTot : Call PrintTotals()
                            End If
                            XLRow += 1 : ItemSaleTot = 0 : LinesPrinted = 0
                        End If
                    End If
                End If
            End If
            ' On a supplier change, the previous supplier's total is written before anything for
            ' the new supplier.
            If sCrtSupplName <> sLastSupplName Then
                If sLastSupplName <> "" Then
                    XLRow += 1 : sSummaryType = "SPL" : SaleTot = SupplSaleTot
                    Call PrintTotals() : SupplSaleTot = 0
                End If
                ' With NewPageFlag, each new supplier gets a heading, a page break once output has
                ' started, and page numbering from zero.
                If NewPageFlag And sLastSupplName <> "" Then
                    NeedHdg = True : If SomethingPrinted Then NewPage = True
                    PageNbr = 0
                End If
                ' Fewer than ten remaining lines also restarts the line count through DoNewPage.
                If TotLines >= RptLines - 10 Then NewPage = True : NeedHdg = False
                If NeedHdg Or NewPage Then Call DoNewPage()
                ' When several suppliers share pages, a bold supplier-name row introduces each
                ' block.
                If Not NewPageFlag And NbrSelected > 1 Then
                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    XLWS.Cells(XLRow, "A").Value = sCrtSupplName : XLRow += 1
                    XLWS.Cells(XLRow, "A").Font.Bold = False
                End If
            End If
            'Font 10 for ALL entries
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Size = 10

            If IncludeSubTotals Then
                ' With subtotals, the customer or item identity is written once, on its own row at
                ' the start of each group, and the detail rows below it carry only the remaining
                ' columns; without subtotals every row repeats it.
                If LinesPrinted = 0 Then
                    If SortbyCustomer Then
                        XLWS.Cells(XLRow, CustCodeCol).Value = sCrtDisplayID
                        XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                    Else
                        XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                        XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
                        XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                    End If
                    XLRow += 1
                End If
            Else
                If SortbyCustomer Then
                    XLWS.Cells(XLRow, CustCodeCol).Value = sCrtDisplayID
                    XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                Else
                    XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                End If
            End If
            If CategoryListNbr > 0 Then XLWS.Cells(XLRow, CatgyCol).Value = sCrtCatgy
            If IncludeAddress Then
                XLWS.Cells(XLRow, BranchCol).Value = sBranch
                XLWS.Cells(XLRow, AddressCol).Value = sCrtCity
            End If
            If SortbyCustomer Then XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
            ' The leading apostrophe makes Excel store the barcode as text, so leading zeros are
            ' kept.
            If BarCodeFieldNbr > 0 Then XLWS.Cells(XLRow, BarCodeCol).Value = "'" & sCrtBarCode
            XLWS.Cells(XLRow, QtyCol).Value = sCrtQty
            XLWS.Cells(XLRow, CurrencyCol).Value = sCrtCurrencyCode : XLWS.Cells(XLRow, TotalCol).Value = sCrtAmount
            XLRow += 1 : SomethingPrinted = True : LinesPrinted += 1
            ' Each sale adds to all four running totals; each group total is printed and zeroed
            ' only when its group closes.
            CustSaleTot += InvceExclSales(InvceSub) : ItemSaleTot += InvceExclSales(InvceSub)
            SupplSaleTot += InvceExclSales(InvceSub) : GTSaleTot += InvceExclSales(InvceSub)

            ' These remembered values are what the next row is compared against to detect group
            ' changes.
            sLastCustName = sCrtCustName : sLastItemCode = sCrtItemCode : sLastSupplName = sCrtSupplName
        Next SortSub
        ' After the last sale, the open customer or item group and the last supplier are closed as
        ' in the loop. A grand total follows when several suppliers share the sheet without page
        ' breaks. A cancelled run writes no totals.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If sLastSupplName <> "" Then
                    If IncludeSubTotals Then
                        If SortbyCustomer Then
                            If sLastCustName <> "" And LinesPrinted > 1 Then
                                SaleTot = CustSaleTot : Call PrintTotals() : CustSaleTot = 0
                            End If
                            XLRow += 1
                        Else
                            If sLastItemCode <> "" And LinesPrinted > 1 Then
                                SaleTot = ItemSaleTot : Call PrintTotals() : ItemSaleTot = 0
                            End If
                            XLRow += 1
                        End If
                    End If
                    sSummaryType = "SPL" : SaleTot = SupplSaleTot : XLRow += 1 : Call PrintTotals() : SupplSaleTot = 0
                End If
                If Not NewPageFlag And NbrSelected > 1 Then
                    XLRow += 1 : NeedRGB = True : SaleTot = GTSaleTot
                    sSummaryType = "GT"
                    SubTotDescr = "Grand Total"
                    Call PrintTotals()
                End If
            End If
        End If
        Call MainWrapup()
    End Sub
    ''' <summary>
    ''' Writes a total row at XLRow: a single rule under the total cell above, SubTotDescr in the
    ''' customer-name column, and SaleTot as text over a double rule. It then moves XLRow down one
    ''' row, or two for summary reports.
    ''' </summary>
    Private Sub PrintTotals()
        XLWS.Range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, CustNameCol).Value = SubTotDescr
        XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        XLWS.Cells(XLRow, TotalCol).Value = CStr(SaleTot)
        ' NeedRGB is set only for the grand total and is cleared after each call. One specific
        ' CompanySerialNumber instead gets the RGBGR fill on every total row.
        If NeedRGB And CompanySerialNumber <> "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        If CompanySerialNumber = "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBGR1, RGBGR2, RGBGR3)
        NeedRGB = False : XLRow += 1
        If SummaryReport Then XLRow += 1
    End Sub
    ''' <summary>
    ''' Restarts the page line count and, when a heading is due, writes the report heading and a
    ''' bold column-title row using the column letters chosen in SaleBySupplierModule.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0 : HdgText = "Sales by Supplier "
        ' The supplier name becomes the second heading line only when each supplier has its own
        ' pages or only one supplier is selected.
        If NewPageFlag Or NbrSelected = 1 Then HdgText2 = sCrtSupplName
        MergeCols = "CE"
        ' After output has started, a call without NeedHdg only clears NewPage, and with
        ' NewPageFlag a horizontal page break is inserted at the current row. Before anything is
        ' printed, the sheet is set up once: breaks cleared, a vertical break at column K, and
        ' printing one page wide with unlimited height.
        If SomethingPrinted Then
            If NeedHdg = False Then NewPage = False : Exit Sub
            If NewPageFlag Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) : NeedHdg = True : PageNbr = 0
        Else
            XLCol = 1 : XLWS.ResetAllPageBreaks() : XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancel in ReportHeading leaves without writing column titles.
        If PrtCancelled Then Exit Sub

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlLeft

        ' Alignments apply to whole columns, so they also cover the rows written later.
        XLWS.Columns(QtyCol & ":" & CurrencyCol).HorizontalAlignment = Excel.Constants.xlCenter
        XLWS.Columns(TotalCol & ":" & TotalCol).HorizontalAlignment = Excel.Constants.xlRight

        If SortbyCustomer Then 'CustomerCode & CustomerName
            XLWS.Columns(CustCodeCol & ":" & CustCodeCol).ColumnWidth = 12
            XLWS.Cells(XLRow, CustCodeCol).Value = "Customer ID"
        Else 'ItemCode & ItemName
            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 12
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 20
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No."
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
        End If
        XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 25
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, CurrencyCol)).ColumnWidth = 10
        XLWS.Columns(TotalCol & ":" & TotalCol).ColumnWidth = 12
        ' The total column is formatted as a number with two decimals, including totals written as
        ' text by PrintTotals.
        XLWS.Columns(TotalCol & ":" & TotalCol).Numberformat = "###,###,##0.00"

        XLWS.Cells(XLRow, CustNameCol).Value = "Customer Name"
        If CategoryListNbr > 0 Then
            XLWS.Range(XLWS.Cells(XLRow, CatgyCol), XLWS.Cells(XLRow, CatgyCol)).ColumnWidth = 15
            XLWS.Cells(XLRow, CatgyCol).Value = "   Customer Category"
        End If
        If IncludeAddress Then
            ' Sets width 15 on the columns spanned from the branch column to the item code column.
            XLWS.Range(XLWS.Cells(XLRow, BranchCol), XLWS.Cells(XLRow, ItemCodeCol)).ColumnWidth = 15
            XLWS.Cells(XLRow, BranchCol).Value = "Branch"
            XLWS.Cells(XLRow, AddressCol).Value = "Address"
        End If
        If SortbyCustomer Then XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
        If BarCodeFieldNbr > 0 Then XLWS.Range(XLWS.Cells(XLRow, BarCodeCol), XLWS.Cells(XLRow, BarCodeCol)).ColumnWidth = 15 : XLWS.Cells(XLRow, BarCodeCol).Value = "Barcode"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity" : XLWS.Cells(XLRow, CurrencyCol).Value = "Currency"
        XLWS.Cells(XLRow, TotalCol).Value = "Sales Value"
        ' An AutoFilter is added on the title row only when no subtotal rows are mixed into the
        ' data.
        If Not IncludeSubTotals Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).AutoFilter(Field:=1)
        End If
        ' Moves past the title row, counts it in TotLines and draws a rule under it.
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False : TotLines += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

End Module
