Option Strict Off
Option Explicit On

Partial Module ReportITP

    ''' <summary>
    ''' Sales by Customer (Item), ITSCIT, and Sales by Item (Customer), ITSITM. Asks for the dates
    ''' and the options (FilterITSC or FilterITSM), reads the item sales invoices and orders into
    ''' the Itm arrays, lets the user pick items or groups, sorts and writes the workbook.
    ''' </summary>
    Public Sub ITPReportModule(ByRef RptNo As String)
        ' Both the Integer j and the Integer loop variable J used below at 723 exist because VB is
        ' case-insensitive, so they are the same variable.
        Dim k, j As Integer
        Dim sKey, sLevel1, sPrevLevel1, sCrtCurrCode, sCurrencyText As String
        Dim Picked As Boolean
        Dim SortV As Object
        ' Each of these arrays is resized to a single element at index 0, so nothing from an
        ' earlier run of the report carries over.
        ReDim AryGroupID(0), AryGroupName(0), AryGroupSales(0), AryGroupFound(0), AryGroupType(0)
        ReDim AryCustGroupID(0), AryCustGroupName(0), AryItemGroupID(0), AryItemGroupName(0)
        ReDim ShipLine1(0), ShipLine2(0), ShipLine3(0), ShipLine4(0), ShipLine5(0), ShipPhone(0), ShipContact(0)
        ReDim ShipAddrTotal(0), ShipShipCustSub(0), ShipSaleCustSub(0), ShipLineAdded(0)
        ' IDFFound and IDFSelected hold 27 slots. Slot 0 stands for customers with no identifier,
        ' and slots 1 to 26 stand for the letters A to Z, indexed as Asc(letter) - 64 at 613.
        ReDim FirstShipAddr(5), IDFFound(26), IDFSelected(26)
        MaxGroupSub = 0 : TotGroupSub = 0 : MaxCustGroupSub = 0 : MaxItemGroupSub = 0 : MaxShipSub = 0
        sXIdentsFound = "" : ShipCustNotFound = 0 : LongestItemCode = 0 : GroupNameLen = 30
        ' NeedHdg and ShowPrtDialog start at -1, which is True, so the first call to DoNewPage
        ' writes a heading.
        RptItemNameLen = 30 : NbrWdth = 12 : TotLines = 0 : NewPage = 0 : NeedHdg = -1 : PageNbr = 0
        PrtCancelled = 0 : SomethingPrinted = 0 : ShowPrtDialog = -1 : sColA = "" : sColB = ""
        GrandTotSales = 0 : GrandTotCost = 0 : GrandTotProfit = 0 : GrandTotGST = 0 : GrandTotUnits = 0
        MixedGTCurrencies = 0 : MixedGroupCurrencies = 0 : MixedItemCurrencies = 0 : sLastCustCurr = ""
        ForeignTotSales = 0 : ForeignTotCost = 0 : ForeignTotProfit = 0 : ForeignTotUnits = 0 : ForeignTotGST = 0
        GroupTotSales = 0 : GroupTotCost = 0 : GroupTotProfit = 0 : GroupTotUnits = 0 : GroupTotGST = 0 : LinesPrinted = 0

        ' Either date dialog returns the same four values. ExitOkay being False means it was
        ' cancelled, and the report then ends through MainWrapup.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        ' These calls turn the chosen dates into the query and display forms read by the read
        ' passes and headings.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' The lists come before the cards, whose list values are looked up in them, and the cards
        ' before FilterITSC, which offers identifier grouping only when a card has one.
        AllEntries = True : sListType = ""
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed Then Exit Sub
        ' Do...Loop While runs the read at least once and repeats it only while TimeOutError stays
        ' set. Escape or a failed read leaves the report.
        If CustomersHaveBeenReadByID = False Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop While TimeOutError
        End If
        ' IDentsExist becomes -1 as soon as any of the 26 letter identifiers was found on a card.
        IDFDescr(0) = " No Identifier specified" : IDentsExist = 0
        For I = 1 To 26
            If IdentifierFound(I) Then IDentsExist = -1
        Next I

        If RptNo = "ITSCIT" Then FilterITSC.ShowDialog() Else FilterITSM.ShowDialog()
        If ExitOkay = False Then MainWrapup() : Exit Sub
        ' The Incl flags copy the dialog's choices, and the rest of the report reads only these
        ' copies.
        InclInvNo = IncludeInvNo : InclDate = IncludeInvNo : InclQty = IncludeQty : InclPrice = IncludePrice
        InclSales = IncludeSales : InclDebtor = IncludeDebtor : UnitSalePeriod = FilterITSC.UnitSalePeriod
        DeductionFormat = DefineDeduction.DeductionFormat : sDeductionName = DefineDeduction.DeductionName
        DeductionAmount = DefineDeduction.DeductionAmount : SummariseByLocn = SummariseByLocation
        ' Invoice-only totals apply just to the customer report. The item report always gets 0.
        If RptNo = "ITSCIT" Then InvoiceTotalsOnly = FilterITSC.InvoiceTotalsOnly Else InvoiceTotalsOnly = 0
        XCustListNbr = 0 : XItemListNbr = 0
        ' This finds the custom list number whose name matches the chosen group definition. Type
        ' "C" marks a customer list and "I" an item list. If no name matches, the number stays 0
        ' and later group ID lookups give 0.
        For I = 1 To TotListSub
            If CustomListType(I) = "C" And CustomListName(I) = GroupDefinitionCustomer Then XCustListNbr = CustomListNbr(I)
            If CustomListType(I) = "I" And CustomListName(I) = GroupDefinitionItem Then XItemListNbr = CustomListNbr(I)
        Next I

        InventoryOnly = False
        ' Items are read only once per session and use the same retry-on-timeout loop as the
        ' customers.
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop While TimeOutError
        End If
        ' Both arrays get one slot per customer. Only the phone is copied here, and the contact
        ' slots are left empty.
        ReDim AryCustContact(TotCustSub), AryCustPhone(TotCustSub)
        For CustSub = 1 To TotCustSub
            AryCustPhone(CustSub) = DT_CustPhone1(CustSub)
        Next CustSub

        ' The first pass loads the lists the selection is made from. A second pass, with the
        ' selection in DT_SelectedItem, follows only when a list was offered.
        LoadingLists = True : UseSelectionArray = False
        ITP_ReadPass()
        If EscapeKeyPressed Then MainWrapup() : Exit Sub
        ' An empty first pass ends the report before any picker or workbook is opened.
        If TotArySub = 0 Then
            iMsgR = MsgBox("No entries found in the date range. ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        LoadingLists = False
        Picked = False
        FilterTickBoxes.CanPreSelect = 0
        ' The item report always offers a picker, of items or of item groups. The customer report
        ' offers one only when filtering by customer group.
        If RptNo = "ITSITM" Then
            ' This sizes TickBoxUID for the larger of the item count and the item-group count, so
            ' it fits whichever list is loaded.
            ReDim TickBoxUID(Math.Max(TotItemSub, TotItemGroupSub))
            If FilterByItemGroup Then
                ReDim AryTBItemGroupSelected(TotItemGroupSub)
                LoadItemGroupList()
                FilterTickBoxes.CurrentArray = "ITSITM-GP" : FilterTickBoxes.Text = GroupDefinitionItem
            Else
                ReDim AryTBItemSelected(TotItemSub)
                LoadItemList()
                FilterTickBoxes.CurrentArray = "ITSITM" : FilterTickBoxes.Text = "Items"
            End If
            Picked = True
        ElseIf FilterByCustGroup Then
            If SelectIdentifiers Then
                ' Zeroing TotGroupSub here means the identifier list replaces the customer groups
                ' read in the first pass.
                TotGroupSub = 0
                LoadIdentifierList()
            Else
                ReDim AryTBCustGroupSelected(TotGroupSub)
                FilterTickBoxes.LstGroup.Items.Clear()
                For I = 1 To TotGroupSub
                    ' Each entry is built from the group name and its subscript I. The ticks come
                    ' back in AryTBCustGroupSelected, which uses the same subscripts.
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryGroupName(I), I))
                Next I
                FilterTickBoxes.CurrentArray = "ITSCIT-GP" : FilterTickBoxes.TotTBSub = TotGroupSub
            End If
            FilterTickBoxes.Text = GroupDefinitionCustomer
            Picked = True
        End If
        If Picked Then
            FilterTickBoxes.LblHeading.Text = "Select your " & FilterTickBoxes.Text
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
            If RptNo = "ITSITM" Then
                ' DT_SelectedItem is indexed by item subscript here, but by customer subscript at
                ' 604. Its meaning depends on the report.
                ReDim DT_SelectedItem(TotItemSub)
                For ItemSub = 1 To TotItemSub
                    If FilterByItemGroup Then
                        ItemGroupID = 0
                        ' The item's group ID comes from whichever of its three custom lists
                        ' matched GroupDefinitionItem at 527. If that list number is 0, the ID
                        ' stays 0.
                        If XItemListNbr = 1 Then ItemGroupID = InvItemList1ID(ItemSub)
                        If XItemListNbr = 2 Then ItemGroupID = InvItemList2ID(ItemSub)
                        If XItemListNbr = 3 Then ItemGroupID = InvItemList3ID(ItemSub)
                        For I = 1 To TotItemGroupSub
                            ' The item takes the tick state of the group whose ID matches its own.
                            ' An item whose ID matches no group keeps the False that ReDim gave
                            ' it.
                            If AryItemGroupID(I) = ItemGroupID Then DT_SelectedItem(ItemSub) = AryTBItemGroupSelected(I) <> 0
                        Next I
                    Else
                        DT_SelectedItem(ItemSub) = AryTBItemSelected(ItemSub) <> 0
                    End If
                Next ItemSub
            Else
                ReDim DT_SelectedItem(TotCustSub)
                For I = 0 To 26
                    If SelectIdentifiers Then IDFSelected(I) = AryTBItemSelected(I)
                Next I
                For CustSub = 1 To TotCustSub
                    If SelectIdentifiers Then
                        sXIdents = DT_CustIdents(CustSub)
                        ' A customer without identifiers is selected only when the "no identifier"
                        ' slot, slot 0, is ticked.
                        If sXIdents = "" Then DT_SelectedItem(CustSub) = IDFSelected(0) <> 0
                        ' Any one ticked letter selects the customer, and nothing sets it back to
                        ' False. For example, identifiers "AC" check slots 1 and 3.
                        For I = 1 To Len(sXIdents)
                            If IDFSelected(Asc(Mid(sXIdents, I, 1)) - 64) Then DT_SelectedItem(CustSub) = True
                        Next I
                    Else
                        CustGroupID = 0
                        If XCustListNbr = 1 Then CustGroupID = DT_CustList1ID(CustSub)
                        If XCustListNbr = 2 Then CustGroupID = DT_CustList2ID(CustSub)
                        If XCustListNbr = 3 Then CustGroupID = DT_CustList3ID(CustSub)
                        For I = 1 To TotGroupSub
                            ' The same matching as at 597, using the customer's list column chosen
                            ' by XCustListNbr.
                            If AryGroupID(I) = CustGroupID Then DT_SelectedItem(CustSub) = AryTBCustGroupSelected(I) <> 0
                        Next I
                    End If
                Next CustSub
            End If
            ' The second pass reads again with DT_SelectedItem applied. UseSelectionArray is
            ' cleared right after, so later reads are not filtered.
            UseSelectionArray = True
            ITP_ReadPass()
            UseSelectionArray = False
            If EscapeKeyPressed Then MainWrapup() : Exit Sub
        End If

        ' Sort key: currency (when kept), group, then customer and item (or item and customer),
        ' then date and invoice, and the Itm subscript in the last six characters.
        ReDim SortArray(TotArySub)
        TotSortSub = 0
        For k = 1 To TotArySub
            ITP_Names(k)
            sKey = ""
            ' A row with no foreign code gets "  LOC", which is two spaces and LOC, five
            ' characters like a padded code. 719 trims it back to LOC. This segment exists only
            ' when amounts stay in their own currency.
            If Not ConvertToLocal Then sKey = Left(IIf(ItmForeignCode(k) = "", "  LOC", ItmForeignCode(k)) & Space(5), 5)
            ' Each text field is padded and cut to a fixed width, so the fields line up for a
            ' plain string sort. Groups whose first 30 characters are equal sort together.
            sKey &= Left(sCrtGroup & Space(30), 30)
            If RptNo = "ITSCIT" Then
                If SortbySales Then
                    ' DT_CustTotSales is zeroed at the start of each read pass and then built up
                    ' by it. This puts the customer's total sales for the period ahead of the
                    ' name.
                    SortV = DT_CustTotSales(ItmCustSub(k))
                    FixSortValue(SortV, FmtStr)
                    sKey &= FmtStr
                End If
                If SortbyCustID Then sKey &= Left(DT_CustDisplayID(ItmCustSub(k)) & Space(15), 15)
                sKey &= Left(sCrtCustName & Space(30), 30) & Left(sCrtItemCode & Space(20), 20)
            Else
                If SortbyName Then sKey &= Left(sCrtItemName & Space(30), 30)
                sKey &= Left(sCrtItemCode & Space(20), 20) & Left(sCrtCustName & Space(30), 30)
            End If
            ' ITP_Ymd makes the date sort in date order as text, and the invoice number is padded
            ' to 10.
            If InclDate Or InclInvNo Or InvoiceTotalsOnly Then sKey &= ITP_Ymd(ItmInvDate(k)) & Left(ItmInvNo(k) & Space(10), 10)
            TotSortSub += 1
            ' Six digits hold the Itm subscript at the end of the key. For example k = 42 becomes
            ' "000042", which 707 reads back with Right(..., 6).
            SortArray(TotSortSub) = sKey & Format(k, "000000")
        Next k
        ' Every row adds one key, so this is reached only when the second pass found no rows.
        If TotSortSub = 0 Then
            iMsgR = MsgBox("No entries found matching the selected details", MsgBoxStyle.OkOnly, "No entries found")
            MainWrapup()
            Exit Sub
        End If
        QSort(SortArray, 1, TotSortSub, "A")

        ' Columns: the names on the left, then the figures.
        sColumns = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        DateCol = "" : InvNoCol = "" : QtyCol = "" : RateCol = "" : SalesCol = "" : GSTCol = "" : CostCol = ""
        ProfitCol = "" : PCentCol = "" : AvCostCol = "" : UnitSalesCol = "" : StatusCol = "" : GroupCol = "A"
        If RptNo = "ITSCIT" Then
            CustNameCol = "A" : ItemCodeCol = "B" : ItemNameCol = "C"
        Else
            ItemCodeCol = "A" : ItemNameCol = "B" : CustNameCol = "C"
        End If
        ' Columns A to C always hold the names, so the figures start at column 4, "D".
        NextCol = 4
        If InclDate Then DateCol = ITP_NextCol()
        If InclInvNo Then InvNoCol = ITP_NextCol()
        If NoCostCols Then
            If InclQty Then QtyCol = ITP_NextCol()
            If InclPrice Then RateCol = ITP_NextCol()
            If InclSales Then SalesCol = ITP_NextCol()
            If RptNo = "ITSITM" And InclSales And IncludeGSTCol Then GSTCol = ITP_NextCol()
        Else
            SalesCol = ITP_NextCol() : CostCol = ITP_NextCol() : ProfitCol = ITP_NextCol()
            If Not DeductionFormat Then PCentCol = ITP_NextCol()
            QtyCol = ITP_NextCol() : AvCostCol = ITP_NextCol()
        End If
        ' Units per period has a column only outside the deduction layout, matching the caption
        ' DoNewPage writes only in that branch.
        If IncludeUnitSales And Not DeductionFormat Then UnitSalesCol = ITP_NextCol()
        If IncludeOrders Then StatusCol = ITP_NextCol()
        ' NextCol points one past the last column used, so the letter before it is the rightmost
        ' column.
        sRightCol = Mid(sColumns, NextCol - 1, 1)
        sFirstCol = "A" : sLastCol = sRightCol

        BodyFont = 9
        ' Without set page lengths, 66 portrait or 48 landscape lines are used. The landscape
        ' count is what 743 compares against.
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            PtrtLines = 66 : LscpLines = 48
        End If
        RptLines = LscpLines
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        ' Cancelling the file name ends the report here, before anything is written.
        If ExitOkay = False Then Exit Sub
        PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1 : ExcelOutputFile = True
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1 : ShowPrtDialog = 0

        sPrevLevel1 = "" : sLastGroup = "" : sLastCurrCode = "" : CustLinesPrinted = 0
        For SortSub = 1 To TotSortSub
            ' The sorted key no longer shows the row, so the Itm subscript is read back from its
            ' last six characters.
            k = Val(Right(SortArray(SortSub), 6))
            ITP_Names(k)
            If RptNo = "ITSCIT" Then sLevel1 = sCrtCustName Else sLevel1 = sCrtItemCode & " " & sCrtItemName
            ' The first five characters are the currency segment from 639. They are only used when
            ' ConvertToLocal is off, which is when that segment exists.
            sCrtCurrCode = Mid(SortArray(SortSub), 1, 5)
            ' A change of currency first closes the previous customer or item, its group and its
            ' currency subtotal. It also sets MixedGTCurrencies, so the last currency gets its
            ' subtotal at 789.
            If Not ConvertToLocal And sCrtCurrCode <> sLastCurrCode Then
                If sLastCurrCode <> "" Then
                    ITP_Level1Total()
                    If sLastGroup <> "" Then PrintGroupSummary()
                    sTotalType = "FC" : sSummaryType = "FC" : DoubleLine = True
                    PrintSubTotals()
                    MixedGTCurrencies = -1
                End If
                If Trim(sCrtCurrCode) = "LOC" Then
                    sCurrencyText = "Local Currency"
                Else
                    sCurrencyText = Trim(sCrtCurrCode)
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCurrencyText Then sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                    Next J
                End If
                If NeedHdg Or NewPage Then DoNewPage()
                XLWS.Cells(XLRow, "A").Font.Bold = True
                XLWS.Cells(XLRow, "A").Value = sCurrencyText
                XLRow += 1 : TotLines += 1
                XLWS.Cells(XLRow, "A").Font.Bold = False
                sLastCurrCode = sCrtCurrCode : sLastCurrencyText = sCurrencyText
                ' Clearing these makes the first customer and group under the new currency print
                ' their name and heading again.
                sPrevLevel1 = "" : sLastGroup = ""
            End If
            ' Without a group filter sCrtGroup is always empty, so no group breaks occur.
            If sCrtGroup <> "" And sCrtGroup <> sLastGroup Then
                ITP_Level1Total()
                If sLastGroup <> "" Then PrintGroupSummary()
                If RptNo = "ITSCIT" Then sHdgType = "Cust" Else sHdgType = "Item"
                PrintGroupHeading()
                sPrevLevel1 = ""
            End If
            ' ITP_Level1Total prints a total only when the finished customer or item had more than
            ' one line.
            If sLevel1 <> sPrevLevel1 Then ITP_Level1Total()
            ' A full page asks for a new page without a heading. DoNewPage then adds page breaks,
            ' restarts TotLines at 0 and returns early.
            If TotLines >= RptLines Then NewPage = -1 : NeedHdg = 0
            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then Exit For
            ' In Demo run mode, unless Lorlaro is set, output stops after about 30 lines.
            ' sCeasePrinting is written one row down, and setting PrtCancelled skips the closing
            ' totals.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            If RptNo = "ITSCIT" Then
                ' The customer, or the item at 757, is written only on its first line, so
                ' following lines leave that cell blank.
                If sLevel1 <> sPrevLevel1 Then XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
            Else
                If sLevel1 <> sPrevLevel1 Then
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                End If
                XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
            End If
            sPrevLevel1 = sLevel1
            ' The leading apostrophe makes Excel store the date as text in the chosen day-month
            ' order, so it is not reread as a date.
            If InclDate And IsDate(ItmInvDate(k)) Then XLWS.Cells(XLRow, DateCol).Value = "'" & Format(CDate(ItmInvDate(k)), IIf(WinDateFormat = "MDY", "MM/dd/yyyy", "dd/MM/yyyy"))
            If InclInvNo Then XLWS.Cells(XLRow, InvNoCol).Value = ItmInvNo(k)
            If StatusCol <> "" Then XLWS.Cells(XLRow, StatusCol).Value = IIf(ItmStatus(k) = "O-O", "Order", "Invoice")
            TotSales = ItmSales(k)
            ' A row with a foreign code shows its foreign amount excluding tax. Rows from
            ' ITP_GetOtherTypes always have a code, either the invoice's own or the local
            ' fallback, where ForeignExclAmt equals AmtV.
            If ItmForeignCode(k) <> "" And Not ConvertToLocal Then TotSales = ItmForeignExclSales(k)
            TotCost = ItmCost(k) : TotProfit = ItmProfit(k) : TotGST = ItmGST(k)
            TotUnits = ItmQtySold(k) : TotQtySold = ItmQtySold(k)
            ' The price is sales divided by units, for example 250 over 10 units gives 25. Rows
            ' with 0 units get no price, which covers every row from ITP_GetOtherTypes.
            If RateCol <> "" And TotUnits <> 0 Then
                FmtStr = TotSales / TotUnits
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                XLWS.Cells(XLRow, RateCol).Value = FmtStr
            End If
            NoUnderline = True : sSummaryType = "" : sCrtCurr = ""
            PrintSummary()
            ' One row's figures feed all five levels of totals. The customer and item totals are
            ' cleared by ITP_Level1Total.
            CustTotSales += TotSales : CustTotCost += TotCost : CustTotProfit += TotProfit : CustTotUnits += TotUnits : CustTotGST += TotGST
            ItemTotSales += TotSales : ItemTotCost += TotCost : ItemTotProfit += TotProfit : ItemTotUnits += TotUnits : ItemTotGST += TotGST
            GroupTotSales += TotSales : GroupTotCost += TotCost : GroupTotProfit += TotProfit : GroupTotUnits += TotUnits : GroupTotGST += TotGST
            ForeignTotSales += TotSales : ForeignTotCost += TotCost : ForeignTotProfit += TotProfit : ForeignTotUnits += TotUnits : ForeignTotGST += TotGST
            GrandTotSales += TotSales : GrandTotCost += TotCost : GrandTotProfit += TotProfit : GrandTotUnits += TotUnits : GrandTotGST += TotGST
            CustLinesPrinted += 1 : LinesPrinted += 1 : SomethingPrinted = True
        Next SortSub

        ' These totals are skipped when output was cancelled or empty. The last currency subtotal
        ' prints only when more than one currency appeared.
        If Not PrtCancelled And SomethingPrinted Then
            ITP_Level1Total()
            If sLastGroup <> "" Then PrintGroupSummary()
            If Not ConvertToLocal And MixedGTCurrencies Then
                sTotalType = "FC" : sSummaryType = "FC" : DoubleLine = True
                PrintSubTotals()
            End If
            GrandSummary()
        End If
        MainWrapup()
    End Sub

    ''' <summary>
    ''' One read of the item sales invoices (with the other invoice types for ITSCIT) and orders
    ''' into the Itm arrays, starting them afresh.
    ''' </summary>
    Private Sub ITP_ReadPass()
        ' The counters start from zero, so this pass numbers its rows from 1 again.
        MaxArySub = 0 : TotArySub = 0 : TotCustGroupSub = 0 : TotItemGroupSub = 0 : TotShipSub = 0
        CustGroupSub = 0 : ItemGroupSub = 0 : CustGroupID = 0 : sCrtInvoiceType = ""
        ReDim CustomerSalesFound(TotCustSub), ItemSalesFound(TotItemSub), AryCustFound(TotCustSub)
        ' The per-customer totals are cleared because each pass rebuilds them, and the sales-order
        ' sort at 643 reads them.
        For CustSub = 1 To TotCustSub
            DT_CustTotSales(CustSub) = 0 : DT_CustTotUnits(CustSub) = 0
        Next CustSub
        If IncludeInvoices Then
            TargetTable = "INV"
            ITP_GetSalesInvoices(SelectIdentifiers, InvoiceTotalsOnly, ItemTotalsOnly, XCustListNbr, MergeCustomers, TotShipSub)
            ' The other invoice types are added only to the customer report, and only after the
            ' item invoices have been read.
            If RptNo = "ITSCIT" And Not IncludeItemOnly And Not EscapeKeyPressed Then ITP_GetOtherTypes()
        End If
        If IncludeOrders And Not EscapeKeyPressed Then
            TargetTable = "ORD"
            ITP_GetSalesOrders(SelectIdentifiers, InvoiceTotalsOnly, ItemTotalsOnly, XCustListNbr, MergeCustomers, TotShipSub)
        End If
    End Sub

    ''' <summary>
    ''' Sets sCrtCustName, sCrtItemCode, sCrtItemName and sCrtGroup for Itm row k. A summary by
    ''' group shows the group in place of the customer or item.
    ''' </summary>
    Private Sub ITP_Names(ByVal k As Integer)
        Dim sCustGroup, sItemGroup As String
        CustSub = ItmCustSub(k) : ItemSub = ItmItemSub(k)
        sCrtCustName = DT_CustName(CustSub)
        ' A row with a shipping address shows the address's first line in place of the customer
        ' name.
        If UseShippingAddress And ItmShipSub(k) > 0 Then sCrtCustName = ShipLine1(ItmShipSub(k))
        If ItemSub > 0 Then
            sCrtItemCode = InvItemCode(ItemSub) : sCrtItemName = Left(InvItemName(ItemSub), RptItemNameLen)
        Else
            sCrtItemCode = ""
            ' Rows without an item are named by their type letter. For example "P" is found at
            ' position 2, and Choose(3) gives "Professional sales". The added space stops an empty
            ' type matching at position 1, since InStr returns 1 for an empty search string.
            sCrtItemName = Choose(InStr("SPTM", Left(ItmInvoiceType(k) & " ", 1)) + 1, "", "Service", "Professional", "Time Billing", "Miscellaneous") & " sales"
        End If
        If SelectIdentifiers Then sCustGroup = ItmCustIdent(k) Else sCustGroup = AryCustGroupName(ItmCustGroupSub(k))
        sItemGroup = AryItemGroupName(ItmItemGroupSub(k))
        ' A group summary replaces the customer name or the item code with the group name, and
        ' clears the item description.
        If ReportByCustGroup Then sCrtCustName = sCustGroup
        If ReportByItemGroup Then sCrtItemCode = sItemGroup : sCrtItemName = ""
        ' sCrtGroup is set only when the filter matches the report's own first level, and it
        ' drives the group breaks at 735.
        sCrtGroup = ""
        If RptNo = "ITSCIT" And FilterByCustGroup Then sCrtGroup = sCustGroup
        If RptNo = "ITSITM" And FilterByItemGroup Then sCrtGroup = sItemGroup
    End Sub

    ''' <summary>
    ''' Closes the customer (ITSCIT) or item (ITSITM) just printed: its total row is written when
    ''' it had more than one line, and its totals start again.
    ''' </summary>
    Private Sub ITP_Level1Total()
        ' Both sets of totals are cleared whichever report is running, because the first level is
        ' the customer in one report and the item in the other.
        If CustLinesPrinted > 1 Then
            If RptNo = "ITSCIT" Then sTotalType = "" Else sTotalType = "I"
            PrintSubTotals()
        End If
        CustTotSales = 0 : CustTotCost = 0 : CustTotProfit = 0 : CustTotUnits = 0 : CustTotGST = 0
        ItemTotSales = 0 : ItemTotCost = 0 : ItemTotProfit = 0 : ItemTotUnits = 0 : ItemTotGST = 0
        CustLinesPrinted = 0
    End Sub

    Private Function ITP_NextCol() As String
        ' This returns the letter at NextCol and then moves on. For example NextCol 4 returns "D"
        ' and leaves 5.
        ITP_NextCol = Mid(sColumns, NextCol, 1)
        NextCol += 1
    End Function

    Private Function ITP_Ymd(ByVal sDate As String) As String
        ' The date comes back as eight digits, year, month and day, so text order matches date
        ' order. An unparseable value gives all zeros and sorts first.
        If IsDate(sDate) Then Return Format(CDate(sDate), "yyyyMMdd")
        Return "00000000"
    End Function

End Module
