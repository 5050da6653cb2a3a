' Builds an Excel costing report for built inventory items: the user filters and ticks built
' items, then each chosen item is written with its components, their unit and extended costs, the
' item's built cost, sale value and margin. Selected items become rows in the module-wide Rpt*
' arrays, are ordered through a fixed-width SortArray key and QSort, and are written to XLWS, with
' XLRow as the shared cursor every helper reads and advances. PrintLastPrimaryItem back-fills a
' primary item's totals only after all its components are written, so it must run before the next
' primary item overwrites ItemBuiltCost, ItemSalePrice and PrimaryItemsRequired. Components are
' merged by code into the AryCompUsed* arrays, which feed a stock summary with shortfalls;
' shortfalls of built components go into CompItemShort and drive a final level-by-level list of
' extra components needed. DoNewPage and DoINVBTC_Headings set page layout and headings for the
' costing section, PrintHeadingSet2 for the summary.
Imports Microsoft.Office.Interop.Excel

Module ReportINVBTCOST
    Private ItemNamePrinted As Short
    Private NbrPerItem As Decimal
    ''' <summary>
    ''' Reset to 0 each run and set True by PrintHeadingSet2, so the component summary headings
    ''' appear once per report.
    ''' </summary>
    Private HeadingSet2Printed As Short
    ''' <summary>
    ''' TotCompUsedSub counts summary entries in use from 1 upward (slot 0 stays unused),
    ''' MaxCompUsedSub is the allocated upper bound grown in steps of 100, and CompUsedSub is a
    ''' working index.
    ''' </summary>
    Private CompUsedSub, TotCompUsedSub, MaxCompUsedSub As Short
    ''' <summary>
    ''' These parallel arrays share one index per distinct component code and must always be resized
    ''' together, or an index valid in one would overflow another.
    ''' </summary>
    Private AryCompUsedCode(), AryCompUsedName() As String
    Private AryCompUsedByItem(), AryCompUsedQtyOnHand(), AryCompUsedQtyPOrder(), AryCompUsedQtySOrder() As Decimal
    Private AryCompUsedQtyAvailable(), AryCompUsedRequired(), AryCompUsedRptSub() As Decimal
    Private AryCompUsedCompSub() As Short
    ''' <summary>
    ''' Codes already offered in the tick-box list, indexed 1 to TBoxTotSub with capacity
    ''' TBoxMaxSub, used only to skip duplicate codes.
    ''' </summary>
    Private AryTickBoxCode() As String
    Private TBoxTotSub, TBoxMaxSub As Short
    ''' <summary>
    ''' Running built cost and rounded unit sale price of the primary item being written;
    ''' PrintLastPrimaryItem reads both.
    ''' </summary>
    Private ItemBuiltCost, ItemSalePrice As Decimal
    ''' <summary>
    ''' PrimaryItemRow is the worksheet row of the current primary item's line and stays 0 until the
    ''' first one is written; PrimaryItemsRequired is how many of that item are to be built.
    ''' </summary>
    Private PrimaryItem, PrimaryItemRow, PrimaryItemsRequired As Short
    ''' <summary>
    ''' Excel number format for component quantities, chosen from DecimalsForComponents.
    ''' </summary>
    Private QtyNbrFormat As String
    ''' <summary>
    ''' Shortage holds the whole-number shortfall in the additional components section; TitlePrinted
    ''' makes that section's title appear once.
    ''' </summary>
    Private Shortage, TitlePrinted As Short
    Private TotalCompsRequired As Decimal
    ''' <summary>
    ''' Column letters for the component summary, assigned once per run before output starts.
    ''' </summary>
    Private POrderCol, SOrderCol, AvailableCol, QtyReqdCol As String

    ''' <summary>
    ''' Runs the whole report in order: filter dialog, tick-box selection, sorting, costing section,
    ''' component summary, additional components section, then MainWrapup.
    ''' </summary>
    Public Sub INVBTCReportModule(ByRef RptNo As Object)

        ' Shared report globals are reset here because they keep counters, page state and flags
        ' from any earlier run in the same session.
        GroupNameLen = 25
        HeadingSet2Printed = 0
        LastBuiltItemNbr = 0
        LongestItemCode = 0
        LongestItemName = 0
        NbrBuiltItems = 0
        NbrWdth = 9
        NewPage = 0

        NeedHdg = True
        NoMore = 0
        PrimaryItemsPrinted = 0
        PageNbr = 0
        PrimaryItemRow = 0
        PrtCancelled = 0
        PageNbr = 0
        SelectedList = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotLines = 0

        RptItemCodeLen = 15
        RptItemNameLen = 25
        sLastSupplName = ""
        sSumType = ""

        ItemSub = 0
        TotRptSub = 0
        TotSortSub = 0
        TotTBItems = 0

        FilterINVBTCOST.ShowDialog()
        If ExitOkay = False Then Exit Sub

        SplitComponents = True

        N = NewPageFlag
        N = SelectedList

        ' Maps DecimalsForComponents 0 to 6 to a format with that many optional decimal places;
        ' with 2, a value of 1234.5 shows as 1,234.5. Any other value leaves QtyNbrFormat as it
        ' was.
        If DecimalsForComponents = 0 Then QtyNbrFormat = "###,##0"
        If DecimalsForComponents = 1 Then QtyNbrFormat = "###,##0.#"
        If DecimalsForComponents = 2 Then QtyNbrFormat = "###,##0.##"
        If DecimalsForComponents = 3 Then QtyNbrFormat = "###,##0.###"
        If DecimalsForComponents = 4 Then QtyNbrFormat = "###,##0.####"
        If DecimalsForComponents = 5 Then QtyNbrFormat = "###,##0.#####"
        If DecimalsForComponents = 6 Then QtyNbrFormat = "###,##0.######"

        RecCount = 0

        IncludeInactiveItems = 0


        '*************************
        ReportINVBM.Read_INVBM_Items()
        '*************************

        sX = AryItemTypeB(1)
        ' BuiltItemsFound and the Ary* item arrays used from here on are read after
        ' ReportINVBM.Read_INVBM_Items has run, so that call must stay before this point.
        If BuiltItemsFound = False Then
            I = MsgBox("No built items found")
            Call MainWrapup()
            Exit Sub
        End If

        'Produce a list of built items for use by user to select items to print.
        'For each item in the selected item list that is a built item
        ' add its code, name, sub in master array and number from 1 to ...

        ReDim AryTickBoxCode(0)

        ' Both arrays are sized to one slot per item sub, 1 to TotItemSubInAry, so they can be
        ' indexed by ItemSubInAry.
        ReDim AryTBItemSelected(TotItemSubInAry)
        ReDim TickBoxUID(TotItemSubInAry)
        FilterTickBoxes.LstGroup.Items.Clear()

        TickBoxEntries = False
        TBoxTotSub = 0
        TBoxMaxSub = 0
        ReDim AryTickBoxCode(TBoxTotSub)
        N = SelectedList
        FilterTickBoxes.CurrentArray = "INVCBT"
        FilterTickBoxes.Text = "Built Items"
        FilterTickBoxes.LblHeading.Text = "Select your Built Items"
        FilterTickBoxes.LstGroup.Items.Clear()
        ' Offers each distinct built item that passes the list filter in the tick-box dialog; each
        ' list entry carries ItemSubInAry so a ticked entry maps back to the item arrays.
        For ItemSubInAry = 1 To TotItemSubInAry
            ItemSub = AryItemSubInItemArray(ItemSubInAry)
            If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
            If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
            If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
            ' With a list chosen (SelectedListID above 0), items whose ID in that list differs are
            ' skipped; SelectedListID 0 lets every item through.
            If SelectedListID > 0 And XListID <> SelectedListID Then GoTo NextItemSubInAry
            N = 0
            ' Linear search of codes already seen; a code appearing twice in the item arrays is
            ' offered once, using its first sub.
            For I = 1 To TBoxTotSub
                If AryTickBoxCode(I) = AryItemCode(ItemSubInAry) Then
                    N = I
                    Exit For
                End If
            Next I
            If N > 0 Then GoTo NextItemSubInAry
            TBoxTotSub = TBoxTotSub + 1
            ' Capacity grows in steps of 200 with Preserve, so codes already stored survive the
            ' resize.
            If TBoxTotSub > TBoxMaxSub Then
                TBoxMaxSub = TBoxMaxSub + 200
                ReDim Preserve AryTickBoxCode(TBoxMaxSub)
            End If
            ' The code is recorded before the type test, so non-built codes also enter the
            ' duplicate list even though they are never shown.
            AryTickBoxCode(TBoxTotSub) = AryItemCode(ItemSubInAry)
            If AryItemTypeB(ItemSubInAry) <> "B" Then GoTo NextItemSubInAry
            sTxt = AryItemCode(ItemSubInAry) + "  " + AryItemName(ItemSubInAry)
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sTxt, ItemSubInAry))
            ' Counts shown entries; zero means no built item passed the filter and the report
            ' stops below.
            TickBoxEntries = TickBoxEntries + 1
NextItemSubInAry:
        Next ItemSubInAry

        If TickBoxEntries = 0 Then
            sTxt = "No Items found matching your selection"
            iMsgR = MsgBox(sTxt, , "No data for report")
            Call MainWrapup()
            Exit Sub
        End If

        ' Every entry starts ticked, so accepting the dialog unchanged reports all listed built
        ' items.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next I
        FilterTickBoxes.Text = "Built Items"
        FilterTickBoxes.LblHeading.Text = "Select your Built Items"

        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.ShowDialog()

        If ExitOkay = False Then
            Call MainWrapup()
            Exit Sub
        End If

        'Display list of built items
        'Display a list of the built items to user and ask him if he wishes to
        'to include all of them in the report, or continue execution.

        BuiltItemNbr = 0
        Level = 0

        ' Print report showing only built items to start with. Ie. Level 1
        ' Order within levels to be alphabetical by built item code
        TotRptSub = 0
        ' The Rpt* arrays start with an unused slot 0 and grow through IncreaseRptArrays as rows
        ' are added from 1 upward.
        MaxRptSub = 0
        ReDim RptOrderRef(MaxRptSub)
        ReDim RptItemUID(MaxRptSub), RptItemCode(MaxRptSub), RptItemName(MaxRptSub)
        ReDim RptItemSub(MaxRptSub), RptIsPrimaryItem(MaxRptSub), RptPrimaryItemSub(MaxRptSub)
        ReDim RptIsBuiltItem(MaxRptSub), RptCompSub(MaxRptSub), RptItemArySub(MaxRptSub)
        ReDim RptIsComponent(MaxRptSub), RptParentCode(MaxRptSub)
        ReDim RptPurchaseOrders(MaxRptSub), RptSaleOrders(MaxRptSub), RptQtyOnHand(MaxRptSub)
        ReDim RptQtyAvailable(MaxRptSub), RptQtyRequired(MaxRptSub)
        ReDim RptQtyNeededPerItem(MaxRptSub)
        ReDim RptLevel(MaxRptSub), RptLevel1Code(MaxRptSub), RptLevel2Code(MaxRptSub)
        ReDim RptLevel3Code(MaxRptSub), RptLevel4Code(MaxRptSub)
        ReDim RptBuiltItemNbr(MaxRptSub), RptBuiltItemCode(MaxRptSub), RptBuiltItemUID(MaxRptSub)
        ReDim RptHasAttachedComps(MaxRptSub), RptItemShort(MaxRptSub)
        ReDim RptSortCode1(MaxRptSub), RptSortCode2(MaxRptSub), RptSortCode3(MaxRptSub), RptSortCode4(MaxRptSub)


        ' Each ticked built item becomes one primary report row; unticked items and anything not
        ' of type B are skipped. BuiltItemNbr counts only items with no parent UID, and each row
        ' stores the running number current when it was added.
        For ItemSubInAry = 1 To TotItemSubInAry

            sX = AryItemCode(ItemSubInAry)
            Okay = False
            If Not AryTBItemSelected(ItemSubInAry) Then GoTo NextBItem
            PrimaryItemSub = 0   ' Sub in CompSub of primary item record created in 2nd. section
            If AryItemTypeB(ItemSubInAry) = "B" Then
                BuiltItemSub = ItemSubInAry
                BuiltItemCode = AryItemCode(ItemSubInAry)
                BuiltItemUID = AryItemUID(ItemSubInAry)
                PrimaryItemSub = ItemSubInAry
                If AryParentUID(ItemSubInAry) = "" Then
                    Level = 1
                    BuiltItemNbr = BuiltItemNbr + 1
                    If Not AryTBItemSelected(ItemSubInAry) Then GoTo NextBItem
                End If
            Else
                GoTo NextBItem
            End If
            ' TotRptSub is the last used row; when it passes MaxRptSub every Rpt array is grown
            ' together.
            TotRptSub = TotRptSub + 1
            If TotRptSub > MaxRptSub Then
                IncreaseRptArrays()
            End If

            RptOrderRef(TotRptSub) = sCrtRef
            RptItemUID(TotRptSub) = AryItemUID(ItemSubInAry)
            RptItemCode(TotRptSub) = AryItemCode(ItemSubInAry)
            RptItemName(TotRptSub) = AryItemName(ItemSubInAry)
            iSub = AryItemSubInItemArray(ItemSubInAry)
            RptItemSub(TotRptSub) = iSub
            sX = InvItemCode(iSub)
            ' Every row added here is a primary built item with no parent; the sort and print
            ' loops below rely on this flag.
            RptIsPrimaryItem(TotRptSub) = True
            RptPrimaryItemSub(TotRptSub) = PrimaryItemSub
            RptParentCode(TotRptSub) = "" ' Primary items do not have parents
            RptIsBuiltItem(TotRptSub) = True
            ' Stock figures are copied from the item arrays at selection time, so the primary
            ' lines print these values.
            RptQtyOnHand(TotRptSub) = AryItemQtyOH(ItemSubInAry)
            RptQtyAvailable(TotRptSub) = AryItemAvailable(ItemSubInAry)
            RptQtyRequired(TotRptSub) = AryQtyNeeded(ItemSubInAry)
            RptQtyNeededPerItem(TotRptSub) = 0
            RptBuiltItemNbr(TotRptSub) = BuiltItemNbr
            RptBuiltItemUID(TotRptSub) = BuiltItemUID
            PrimaryQtyReqd = 0
            PrimaryItemSub = TotRptSub
            FoundBuiltItem = False
NextBItem:
        Next ItemSubInAry

        'Create a new array for all the components used in the report. This will be printed as a summary at the end

        Dim LastCompSub As Short
        Dim Primary As Boolean = False
        TotCompUsedSub = 0
        MaxCompUsedSub = 0
        ReDim AryCompUsedCode(MaxCompUsedSub)
        ReDim AryCompUsedName(MaxCompUsedSub)
        ReDim AryCompUsedByItem(MaxCompUsedSub)
        ReDim AryCompUsedQtyOnHand(MaxCompUsedSub)
        ReDim AryCompUsedQtyPOrder(MaxCompUsedSub)
        ReDim AryCompUsedQtySOrder(MaxCompUsedSub)
        ReDim AryCompUsedQtyAvailable(MaxCompUsedSub)
        ReDim AryCompUsedRequired(MaxCompUsedSub)
        ReDim AryCompUsedRptSub(MaxCompUsedSub)
        ReDim AryCompUsedCompSub(MaxCompUsedSub)

        SortSub = 0
        SplitComponents = True
        SortByBuiltItem = True

        ' Builds one 51-character sort key per report row: built item code in 1-25, the flag in
        ' 26, item code in 27-46 and the row sub from 47. Every row here is primary, so the flag
        ' is always P and BuiltItemCode is the row's own code; row 7 with code AB100 gives AB100
        ' padded to 25, P, AB100 padded to 20, then 7. Longer codes are cut, so ordering goes by
        ' those prefixes.
        If SortByBuiltItem = True Then
            SortLen = 51 'Min
            ReDim SortArray(TotRptSub)
            For RptSub = 1 To TotRptSub
                sCrtItemCode = RptItemCode(RptSub)
                ItemSub = RptItemSub(RptSub)
                If RptIsPrimaryItem(RptSub) Then
                    sX = "P"
                    BuiltItemCode = sCrtItemCode
                Else
                    sX = "S"
                End If
                sXSub = RptSub
                SortSub = SortSub + 1
                SortArray(SortSub) = Space(SortLen)
                Mid$(SortArray(SortSub), 1, 25) = Left$(BuiltItemCode, 25)
                Mid$(SortArray(SortSub), 26, 1) = sX
                Mid$(SortArray(SortSub), 27, 20) = Left$(sCrtItemCode, 20)
                Mid$(SortArray(SortSub), 47, 5) = sXSub
            Next RptSub
        End If

        TotSortSub = SortSub
        ' QSort orders SortArray entries 1 to TotSortSub using sSortOrder; only the trailing sub
        ' links a key back to its report row.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        BodyFont = 9
        LscpLines = LSLines
        RptLines = LscpLines
        ' PrnOrient 2 gives landscape; RptLines is the count of TotLines at which the page flags
        ' are raised in the loop below.
        PrnOrient = 2 'To Landscape

        '***********************************
        ' Give field names to columns...

        sX = "ABCDEFGHIJ" ' as many as required < 26 and unique
        ItemCodeCol = "A"
        NextCol = 2
        ItemNameCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        OnHandCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        POrderCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        SOrderCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        AvailableCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyReqdCol = Mid$(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = "I" ' must be last one

        ' GetOutputFileName may change OutputFileType, and only the EXCEL case opens XLWS, which
        ' every write below uses.
        OutputFileType = "EXCEL" ' To get it to ask for location
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = False Then Exit Sub

        If OutputFileType = "EXCEL" Then
            ' From here XLRow is the shared write cursor: each helper writes at XLRow and moves it
            ' down.
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
        End If

        ShowPrtDialog = False
        ItemOkay = 0
        sLastItem = ""
        NbrOrders = 0
        ' Costing section: walks rows in sorted order, writing each primary item line, then one
        ' line per component, and merging components into the summary arrays.
        For SortSub = 1 To TotSortSub
            ' The progress bar is set up on the first pass only, with one step per sorted row.
            If ProgressShowing = False Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Recovers the report row from the last five characters of the key; Val reads the
            ' digits and ignores trailing spaces.
            RptSub = Val(Right(SortArray(SortSub), 5))
            ' Reaching RptLines raises NewPage, but the next test calls DoNewPage only while
            ' SomethingPrinted is still 0, so here headings are written once at the start; later
            ' page starts come only from NewPageFlag at a primary item.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = False
            End If

            If (NewPage Or NeedHdg) And Not SomethingPrinted Then DoNewPage()

            ' In Demo mode, unless Lorlaro is set, output stops after 30 lines or rows. The jump
            ' still writes the last primary item's totals, then skips the summary.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").value = sCeasePrinting
                PrtCancelled = True
                GoTo PrtCancel
            End If

            ' ItemSub here indexes the Inv* inventory arrays, not the Ary* selection arrays.
            ItemSub = RptItemSub(RptSub)
            sX1 = InvItemCode(ItemSub)

            sCrtRef = RptOrderRef(RptSub)
            sCrtItemCode = RptItemCode(RptSub)
            sCrtItemName = RptItemName(RptSub)
            SupplSub = AryItemSupplierSub(ItemSub)
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "D")).Font.Bold = False

            ' A new primary item either starts a fresh page with the page number reset, when
            ' NewPageFlag asks for one after earlier output, or gets a bottom border under the
            ' previous row.
            If RptIsPrimaryItem(RptSub) Then
                If SortByBuiltItem And NewPageFlag And SomethingPrinted Then
                    NeedHdg = True
                    NewPage = True
                    PageNbr = 0
                    DoNewPage()
                Else
                    XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                End If

                ' The previous primary item's totals must be written now, while ItemBuiltCost,
                ' ItemSalePrice and PrimaryItemsRequired still hold its values; they are
                ' overwritten just below.
                If PrimaryItemRow > 0 Then Call PrintLastPrimaryItem()
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkRed)
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                XLWS.Cells(XLRow, "A").value = sCrtItemCode
                XLWS.Cells(XLRow, "B").value = sCrtItemName
                ' Build quantity comes from the item's built quantity unless BuiltItemMYOBQty is
                ' off, when the one user-entered quantity applies to every built item.
                PrimaryItemsRequired = AryQtyBuilt(ItemSub)
                If Not BuiltItemMYOBQty Then PrimaryItemsRequired = BuiltItemUserQty
                XLWS.Cells(XLRow, "C").value = CStr(PrimaryItemsRequired)

                XLWS.Cells(XLRow, "D").value = RptQtyOnHand(RptSub)

                ' Sale value is build quantity times the rounded unit sale price; 5 items at 12.00
                ' give 60.00 in column G.
                ItemSalePrice = InvItemSellPriceExcl(ItemSub)
                Roundup(ItemSalePrice, 2)
                AmtV = PrimaryItemsRequired * ItemSalePrice
                XLWS.Cells(XLRow, "G").value = CStr(AmtV)
                ItemNamePrinted = True

                ' PrimaryItemRow remembers this line so PrintLastPrimaryItem can return to it
                ' after the components are written beneath; ItemBuiltCost restarts at zero for
                ' this item.
                PrimaryItemRow = XLRow
                sCrtUID = RptItemUID(RptSub)
                ItemBuiltCost = 0
                XLRow = XLRow + 1
                'Print components used in this item.
                'Print them in item code order.
                For CompSub = 1 To CompTotSub
                    sX = CompItemCode(CompSub)
                    sX1 = RptItemCode(RptSub)

                    ' Only component records whose built item code matches this primary item are
                    ' written, in component array order.
                    If CompBuiltItemCode(CompSub) = RptItemCode(RptSub) Then
                        XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###,##0.00"

                        ItemSub = CompItemSubInItemAry(CompSub)
                        sCrtItemCode = InvItemCode(ItemSub)
                        sCrtItemName = InvItemName(ItemSub)

                        XLWS.Cells(XLRow, "A").value = "  '" + sCrtItemCode
                        XLWS.Cells(XLRow, "B").value = sCrtItemName

                        ' Total needed is build quantity times quantity per item; 5 items needing
                        ' 2.5 each give 12.5, whose decimal point selects QtyNbrFormat, while a
                        ' whole 10 gets the integer format.
                        TotalCompsRequired = PrimaryItemsRequired * CompQtyNeeded(CompSub)
                        If CStr(TotalCompsRequired).Contains(".") = True Then
                            XLWS.Cells(XLRow, "C").NumberFormat = QtyNbrFormat
                        Else
                            XLWS.Cells(XLRow, "C").NumberFormat = "###,##0"
                        End If
                        XLWS.Cells(XLRow, "C").value = CStr(TotalCompsRequired)

                        sCrtQtyOH = InvItemQtyOH(ItemSub)
                        If sCrtQtyOH.Contains(".") = True Then
                            XLWS.Cells(XLRow, "D").NumberFormat = QtyNbrFormat
                        Else
                            XLWS.Cells(XLRow, "D").NumberFormat = "###,##0"
                        End If
                        XLWS.Cells(XLRow, "D").value = sCrtQtyOH

                        ' Unit cost is last cost when stock is on hand, falling back to average
                        ' cost if last cost is zero; with no stock the standard cost is used and
                        ' column D shows SC in place of the quantity.
                        If InvItemQtyOH(ItemSub) > 0 Then
                            AmtV = InvItemLastCost(ItemSub)
                            If AmtV = 0 Then AmtV = InvItemAvCost(ItemSub)
                        Else
                            AmtV = InvItemStdCost(ItemSub)
                            XLWS.Cells(XLRow, "D").value = "SC"
                            XLWS.Cells(XLRow, "D").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                        End If
                        Roundup(AmtV, 2)
                        XLWS.Cells(XLRow, "E").value = CStr(AmtV)


                        ' Extended cost is build quantity times unit cost times quantity per item,
                        ' rounded; 5 × 3.20 × 2 = 32.00, which is added to ItemBuiltCost for the
                        ' primary item's total.
                        TotV = PrimaryItemsRequired * AmtV * CompQtyNeeded(CompSub)
                        Roundup(TotV, 2)
                        XLWS.Cells(XLRow, "F").value = CStr(TotV)

                        XLRow = XLRow + 1
                        ItemBuiltCost = ItemBuiltCost + TotV

                        ' Add the component to the array of items used.
                        ' If the item has more than one built item used in,
                        ' total up the quantity required for each built item and
                        ' print it out on last built item directly above primary
                        ' item anyway.
                        CompUsedSub = 0
                        ' Components are merged by code, so one used in several built items has a
                        ' single summary entry.
                        For I = 1 To TotCompUsedSub
                            If AryCompUsedCode(I) = sCrtItemCode Then
                                CompUsedSub = I
                                Exit For
                            End If
                        Next I
                        If CompUsedSub = 0 Then
                            'Begin Add New entry
                            TotCompUsedSub = TotCompUsedSub + 1
                            ' Growth by 100 keeps all ten summary arrays the same size; any array
                            ' added to this set must be resized with the rest.
                            If TotCompUsedSub > MaxCompUsedSub Then
                                MaxCompUsedSub = MaxCompUsedSub + 100
                                ReDim Preserve AryCompUsedCode(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedName(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedByItem(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedQtyOnHand(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedQtyPOrder(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedQtySOrder(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedQtyAvailable(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedRequired(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedRptSub(MaxCompUsedSub)
                                ReDim Preserve AryCompUsedCompSub(MaxCompUsedSub)
                            End If

                            AryCompUsedCode(TotCompUsedSub) = sCrtItemCode
                            AryCompUsedName(TotCompUsedSub) = sCrtItemName
                            ItemSubInAry = RptItemSub(RptSub)
                            AryCompUsedQtyOnHand(TotCompUsedSub) = InvItemQtyOH(ItemSub)
                            AryCompUsedQtyPOrder(TotCompUsedSub) = InvItemQtyOnOrder(ItemSub)
                            AryCompUsedQtySOrder(TotCompUsedSub) = InvItemQtyCommitted(ItemSub)
                            AryCompUsedQtyAvailable(TotCompUsedSub) = InvItemQtyAvailable(ItemSub)
                            ' A new entry starts from zero, so these additions set the first built
                            ' item's figures; stock quantities are taken once, from the first
                            ' occurrence.
                            AryCompUsedByItem(TotCompUsedSub) = AryCompUsedByItem(TotCompUsedSub) + (PrimaryItemsRequired * CompQtyNeeded(CompSub))
                            AryCompUsedRequired(TotCompUsedSub) = AryCompUsedRequired(TotCompUsedSub) + TotalCompsRequired
                            ' The entry keeps the report row and component record of its first
                            ' occurrence.
                            AryCompUsedRptSub(TotCompUsedSub) = RptSub
                            AryCompUsedCompSub(TotCompUsedSub) = CompSub
                        Else
                            ' A repeat occurrence adds its total to Required; a component used by
                            ' A at 5 × 2 = 10 and by B at 3 × 1 = 3 shows 13 required.
                            AryCompUsedByItem(CompUsedSub) = AryCompUsedByItem(CompUsedSub) + CompQtyNeeded(CompSub)
                            AryCompUsedRequired(CompUsedSub) = AryCompUsedRequired(CompUsedSub) + TotalCompsRequired
                        End If
                    End If
                Next CompSub
            End If

            ' TotLines rises by one per sorted row, whatever number of component rows were written
            ' for it.
            TotLines = TotLines + 1 ' keep it going just in case
            SomethingPrinted = True
            sLastSupplName = sCrtSupplName

            Progress.PBar.Value = SortSub
            ' DoEvents lets the progress form repaint during the long write.
            System.Windows.Forms.Application.DoEvents()
        Next SortSub

        ' Cleared so the summary loop sets the bar up again for its own row count; the demo jump
        ' to PrtCancel skips this reset.
        ProgressShowing = False
PrtCancel:
        ' Closes off the final primary item, since no later primary row triggers it.
        Call PrintLastPrimaryItem()

        '****************************************************************************************
        ' Now, print summary of components used.
        '
        SortSub = 0
        SortLen = 30 'Min
        ' Summary keys are 30 characters: component code in 1-25 and the entry sub zero-padded to
        ' five digits in 26-30, so entry 7 ends in 00007 and the list prints by code.
        ReDim SortArray(TotCompUsedSub)
        N = 0
        For CompUsedSub = 1 To TotCompUsedSub
            ' Entries with an empty code get no key and are not printed.
            If AryCompUsedCode(CompUsedSub) = "" Then GoTo NextCompUsed

            sCrtItemCode = AryCompUsedCode(CompUsedSub)
            sXSub = CompUsedSub
            Do While Len(sXSub) <> 5
                sXSub = "0" + sXSub
            Loop
            SortSub = SortSub + 1
            SortArray(SortSub) = Space(SortLen)
            Mid$(SortArray(SortSub), 1, 25) = Left$(sCrtItemCode, 25)
            Mid$(SortArray(SortSub), 26, 5) = sXSub
NextCompUsed:
        Next CompUsedSub

        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Leaves a blank row between the costing section and the summary.
        XLRow = XLRow + 1
        For SortSub = 1 To TotSortSub
            If ProgressShowing = False Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            CompUsedSub = Val(Right(SortArray(SortSub), 5))
            RptSub = AryCompUsedRptSub(CompUsedSub)
            sX = ReportINVBM.AryItemCode(RptSub)
            sCrtItemCode = AryCompUsedCode(CompUsedSub)
            sCrtItemName = AryCompUsedName(CompUsedSub)

            If NeedHdg Or NewPage Then DoNewPage()
            ' When the demo stop was reached in the costing section, the first pass here skips the
            ' summary and goes to the additional components section.
            If PrtCancelled Then GoTo PrtCancel1
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").value = sCeasePrinting
                PrtCancelled = True
                GoTo PrtCancel1
            End If

            ' Print Column headings for component list
            If HeadingSet2Printed = 0 Then PrintHeadingSet2()

            ' By this point PrintHeadingSet2 has run once, leaving XLRow below the summary
            ' headings.
            XLWS.Cells(XLRow, ItemCodeCol).value = sCrtItemCode
            XLWS.Cells(XLRow, ItemNameCol).value = sCrtItemName
            ' Dont print unit cost etc. They only apply for that built item.
            If CStr(AryCompUsedQtyOnHand(CompUsedSub)).Contains(".") = True Then
                XLWS.Cells(XLRow, OnHandCol).NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, OnHandCol).NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, OnHandCol).value = CStr(AryCompUsedQtyOnHand(CompUsedSub))

            If CStr(AryCompUsedQtyPOrder(CompUsedSub)).Contains(".") = True Then
                XLWS.Cells(XLRow, POrderCol).NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, POrderCol).NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, POrderCol).value = CStr(AryCompUsedQtyPOrder(CompUsedSub))

            If CStr(AryCompUsedQtySOrder(CompUsedSub)).Contains(".") = True Then
                XLWS.Cells(XLRow, SOrderCol).NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, SOrderCol).NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, SOrderCol).value = CStr(AryCompUsedQtySOrder(CompUsedSub))

            ' Available is on hand plus purchase orders less sale orders; 10 + 5 − 3 = 12.
            TotAvailableV = AryCompUsedQtyOnHand(CompUsedSub) + AryCompUsedQtyPOrder(CompUsedSub) - AryCompUsedQtySOrder(CompUsedSub)
            If CStr(TotAvailableV).Contains(".") = True Then
                XLWS.Cells(XLRow, AvailableCol).NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, AvailableCol).NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, AvailableCol).value = CStr(TotAvailableV)

            If CStr(AryCompUsedRequired(CompUsedSub)).Contains(".") = True Then
                XLWS.Cells(XLRow, QtyReqdCol).NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, QtyReqdCol).NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, QtyReqdCol).value = CStr(AryCompUsedRequired(CompUsedSub))

            ' A component is short when available does not exceed required; column H then shows
            ' the difference, zero or negative, shaded. Available 12 against 20 required shows −8;
            ' 25 against 20 leaves H empty.
            TotV1 = TotAvailableV
            TotV2 = AryCompUsedRequired(CompUsedSub)
            If TotV1 > TotV2 Then GoTo NextComp1
            AmtV = TotV1 - TotV2
            If CStr(AmtV).Contains(".") = True Then
                XLWS.Cells(XLRow, "H").NumberFormat = QtyNbrFormat
            Else
                XLWS.Cells(XLRow, "H").NumberFormat = "###,##0"
            End If
            XLWS.Cells(XLRow, "H").value = CStr(AmtV)
            XLWS.Cells(XLRow, "H").Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)

            ' Update the short values array so it knows what has already been calculated
            sX = sCrtItemCode
            ' The shortfall is stored on the first component record with this code that is itself
            ' of type B, so the next section can list what building it needs; components with no
            ' such record store nothing.
            CompSub = 0
            For I = 1 To CompTotSub
                If CompItemCode(I) = sCrtItemCode And CompItemTypeB(I) = "B" Then
                    CompSub = I
                    sX1 = CompItemCode(CompSub)
                    CompItemShort(CompSub) = AmtV
                    Exit For
                End If
            Next I
NextComp1:
            XLRow = XLRow + 1
            TotLines = TotLines + 1
            SomethingPrinted = True
            Progress.PBar.Value = SortSub
            System.Windows.Forms.Application.DoEvents()
        Next SortSub
        ' Underlines the last summary row.
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, "H")).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

PrtCancel1:
        ' Additional components section: passes run for level 2, then 3 and onward, each listing
        ' built components at that level whose CompItemShort is negative, with the stock of their
        ' own components.
        Level = 1
        XLRow = XLRow + 1
        TitlePrinted = False
        '*****************************
        ' Print all components that are built that are short  ie. their OH + O = C
        Do
            Level = Level + 1
            ' Found is cleared each pass; the loop ends after a pass that neither printed an item
            ' nor saw a short item deeper than the current level.
            ReportITP.Found = False
            For CompSub = 1 To CompTotSub
                If CompItemShort(CompSub) >= 0 Then GoTo NextBuiltComp
                ' A short one deeper down keeps the levels going, even when none at this level is.
                If CompLevel(CompSub) > Level Then ReportITP.Found = True
                If CompLevel(CompSub) <> Level Then GoTo NextBuiltComp
                If CompItemTypeB(CompSub) <> "B" Then GoTo NextBuiltComp
                If CompItemShort(CompSub) >= 0 Then GoTo NextBuiltComp
                ' The section title is written once, at the first short built component found at
                ' any level.
                If Not TitlePrinted Then
                    XLWS.Cells(XLRow, "A").value = "Additional Components Required"
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLRow = XLRow + 1
                    XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, "H")).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                    TitlePrinted = True
                End If

                ' Print it 
                XLWS.Cells(XLRow, ItemCodeCol).value = CompItemCode(CompSub)
                ' Shortage is the positive count still to build; as a Short field it holds that
                ' shortfall converted to a whole number, shown in brackets after the name.
                Shortage = -CompItemShort(CompSub)
                sX = CompItemName(CompSub) + "  (" + CStr(Shortage) + ") "
                XLWS.Cells(XLRow, ItemNameCol).value = sX
                XLRow = XLRow + 1

                ' now ... look for components of this built item and print their stock levels
                For I = 1 To CompTotSub
                    sX = CompItemCode(I)
                    ' Child components are the records whose parent code equals this built
                    ' component's code; each gets a line with its stock and the quantity the
                    ' shortage needs.
                    If CompParentItemCode(I) = CompItemCode(CompSub) Then
                        ItemSub = CompItemSubInItemAry(I)
                        XLWS.Cells(XLRow, ItemCodeCol).value = InvItemCode(ItemSub)
                        XLWS.Cells(XLRow, ItemNameCol).value = InvItemName(ItemSub)
                        For J = 1 To TotItemSubInAry
                            If AryItemCode(J) = CompItemCode(I) Then
                                ArySub = J
                                Exit For
                            End If
                        Next J

                        For K = 1 To TotCompUsedSub
                            If AryCompUsedCode(K) = CompItemCode(I) Then
                                CompUsedSub = K
                                Exit For
                            End If
                        Next K

                        XLWS.Cells(XLRow, OnHandCol).value = CStr(InvItemQtyOH(ItemSub))
                        XLWS.Cells(XLRow, POrderCol).value = CStr(InvItemQtyOnOrder(ItemSub))
                        XLWS.Cells(XLRow, SOrderCol).value = CStr(InvItemQtyCommitted(ItemSub))
                        TotAvailableV = InvItemQtyOH(ItemSub) + InvItemQtyOnOrder(ItemSub) - InvItemQtyCommitted(ItemSub)
                        XLWS.Cells(XLRow, AvailableCol).value = CStr(TotAvailableV)

                        ' Required is shortage times quantity per item; 4 short needing 3 each
                        ' require 12. As in the summary, column H is filled only when available
                        ' does not exceed required.
                        AmtV = Shortage * CompQtyNeeded(I)
                        XLWS.Cells(XLRow, QtyReqdCol).value = CStr(AmtV)
                        TotV1 = TotAvailableV
                        TotV2 = AmtV
                        If TotV1 > TotV2 Then GoTo NextComp2
                        TotV = TotV1 - TotV2
                        XLWS.Cells(XLRow, "H").value = CStr(TotV)
                        XLWS.Cells(XLRow, "H").Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)

NextComp2:
                        XLRow = XLRow + 1
                    End If
                Next I
                ' A printed item forces one more pass at the next level.
                ReportITP.Found = True

NextBuiltComp:
            Next CompSub
            ' Each pass ends with a border and a blank row, whether or not it printed anything.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, "H")).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLRow = XLRow + 1
        Loop While ReportITP.Found
        ' The no-output message shows only when nothing was written and the demo stop did not
        ' occur.
        If Not PrtCancelled Then
            If SomethingPrinted = False Then
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If
        Call MainWrapup()
    End Sub

    ''' <summary>
    ''' Grows every Rpt* array by 200 slots with Preserve so existing rows keep their values; any
    ''' new Rpt array must be added both here and to the initial ReDim block, or it will be too
    ''' short once rows pass the first allocation.
    ''' </summary>
    Private Sub IncreaseRptArrays()

        MaxRptSub = MaxRptSub + 200
        ReDim Preserve RptOrderRef(MaxRptSub)
        ReDim Preserve RptItemUID(MaxRptSub), RptItemCode(MaxRptSub), RptItemName(MaxRptSub)
        ReDim Preserve RptItemSub(MaxRptSub), RptIsPrimaryItem(MaxRptSub), RptPrimaryItemSub(MaxRptSub)
        ReDim Preserve RptIsBuiltItem(MaxRptSub), RptCompSub(MaxRptSub), RptItemArySub(MaxRptSub)
        ReDim Preserve RptIsComponent(MaxRptSub), RptParentCode(MaxRptSub)
        ReDim Preserve RptPurchaseOrders(MaxRptSub), RptSaleOrders(MaxRptSub), RptQtyOnHand(MaxRptSub)
        ReDim Preserve RptQtyAvailable(MaxRptSub), RptQtyRequired(MaxRptSub)
        ReDim Preserve RptQtyNeededPerItem(MaxRptSub)
        ReDim Preserve RptLevel(MaxRptSub), RptLevel1Code(MaxRptSub), RptLevel2Code(MaxRptSub)
        ReDim Preserve RptLevel3Code(MaxRptSub), RptLevel4Code(MaxRptSub)
        ReDim Preserve RptBuiltItemUID(MaxRptSub), RptBuiltItemNbr(MaxRptSub), RptBuiltItemCode(MaxRptSub)
        ReDim Preserve RptItemShort(MaxRptSub), RptSortCode1(MaxRptSub), RptSortCode2(MaxRptSub)
        ReDim Preserve RptSortCode3(MaxRptSub), RptSortCode4(MaxRptSub)
    End Sub

    ''' <summary>
    ''' Back-fills the totals of the primary item whose line is at PrimaryItemRow, then repeats the
    ''' built cost below its components. It saves XLRow, writes at PrimaryItemRow and restores
    ''' XLRow, so the caller's cursor is unchanged until the last step moves it two rows down.
    ''' </summary>
    Private Sub PrintLastPrimaryItem()

        LastXLRow = XLRow
        XLRow = PrimaryItemRow

        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###,##0.00"
        Roundup(ItemBuiltCost, 2)
        ' Column F of the primary line gets the rounded built cost, the sum of the extended costs
        ' written for its components.
        XLWS.Cells(PrimaryItemRow, "F").value = CStr(ItemBuiltCost)
        ' Margin = sale value − built cost. For example, 50.00 − 30.00 = 20.00, which is 40
        ' percent of sales with CalculatePCSales set, or 66.67 percent of cost without it (none on
        ' a zero cost).
        SalesV = PrimaryItemsRequired * ItemSalePrice

        ' Margin value in H is sale value less built cost and can be negative.
        AmtV = SalesV - ItemBuiltCost
        Roundup(AmtV, 2)
        XLWS.Cells(PrimaryItemRow, "H").value = CStr(AmtV)
        If AmtV > 0 And SalesV > 0 And (CalculatePCSales Or ItemBuiltCost > 0) Then
            If CalculatePCSales Then
                TotV = (AmtV / SalesV) * 100
            Else
                TotV = (AmtV / ItemBuiltCost) * 100
            End If

            ' PreparePercent receives the raw percentage in FmtStr, and what it leaves there is
            ' written to column I.
            FmtStr = TotV
            PreparePercent(FmtStr)
            XLWS.Cells(PrimaryItemRow, "I").value = FmtStr
        Else
            XLWS.Cells(PrimaryItemRow, "I").value = ""
        End If
        XLRow = LastXLRow
        ' Back at the saved cursor, the row above (the last component line) gets a border, and
        ' this row repeats the built cost under column F as a closing total.
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###,##0.00"
        XLWS.Cells(XLRow, "F").value = CStr(ItemBuiltCost)
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        ' Leaves one blank row before the next primary item.
        XLRow = XLRow + 2
    End Sub
    ''' <summary>
    ''' Starts a page: resets TotLines, sets page layout, writes the title block through
    ''' ReportHeading, then the costing column headings.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Inventory Built Item Costs"
        HdgText2 = ""
        MergeCols = "CF"

        XLCol = 1
        ' Layout is rebuilt on each call: old breaks cleared, then pages fit one wide with no
        ' limit on height.
        XLWS.ResetAllPageBreaks()

        ' row 52 pagebreak at N52
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        XLWS.PageSetup.BottomMargin = 1

        ' ReportHeading receives the cursor, line count and flags; when it leaves PrtCancelled
        ' set, no column headings follow.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        DoINVBTC_Headings()
        PrimaryItemsPrinted = 0

    End Sub

    ''' <summary>
    ''' Writes the two-row costing heading across A to I, sets column widths, and leaves XLRow on
    ''' the first data row with money format on E to H.
    ''' </summary>
    Private Sub DoINVBTC_Headings()

        XLWS.Cells(XLRow, "A").value = "Item" 'Item Code
        XLWS.Cells(XLRow, "B").value = "Item" 'Item Name
        XLWS.Cells(XLRow, "C").value = "Items" ' Qty Requd
        XLWS.Cells(XLRow, "D").value = ""    ' Qty OH
        XLWS.Cells(XLRow, "E").value = "Item" ' Unit Cost
        XLWS.Cells(XLRow, "F").value = "Built" ' Total Cost
        XLWS.Cells(XLRow, "G").value = "Sale" ' Sp Total ex
        XLWS.Cells(XLRow, "H").value = "Margin" ' Margin
        XLWS.Cells(XLRow, "I").value = "Margin" ' Margin

        XLWS.Cells(XLRow, "A").ColumnWidth = 15
        XLWS.Cells(XLRow, "B").ColumnWidth = 20
        XLWS.Cells(XLRow, "C").ColumnWidth = 10
        XLWS.Cells(XLRow, "D").ColumnWidth = 10
        XLWS.Cells(XLRow, "E").ColumnWidth = 10
        XLWS.Cells(XLRow, "F").ColumnWidth = 10
        XLWS.Cells(XLRow, "G").ColumnWidth = 10
        XLWS.Cells(XLRow, "H").ColumnWidth = 10
        XLWS.Cells(XLRow, "I").ColumnWidth = 8
        sRightCol = "I"

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLRow = XLRow + 1

        XLWS.Cells(XLRow, "A").value = "Number" 'Item Code
        XLWS.Cells(XLRow, "B").value = "Name" 'Item Name
        XLWS.Cells(XLRow, "C").value = "Required" ' Qty Requd
        XLWS.Cells(XLRow, "D").value = "On Hand" ' Qty OH
        XLWS.Cells(XLRow, "E").value = "Cost" ' Unit Cost
        XLWS.Cells(XLRow, "F").value = "Cost" ' Total Cost
        XLWS.Cells(XLRow, "G").value = "Value" ' Sp Total ex
        XLWS.Cells(XLRow, "H").value = "Value" ' Margin
        XLWS.Cells(XLRow, "I").value = "Percent" ' % Margin

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        ' The row after the headings is set back to normal weight so data written there is not
        ' bold.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

        XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, "H")).NumberFormat = "###,###,##0.00"
    End Sub
    ''' <summary>
    ''' Writes the two-row heading for the component summary using the named column letters, sets
    ''' widths and right alignment for the quantity columns, and marks itself done through
    ''' HeadingSet2Printed so it runs once per report.
    ''' </summary>
    Private Sub PrintHeadingSet2()

        XLWS.Cells(XLRow, ItemCodeCol).ColumnWidth = 15
        XLWS.Cells(XLRow, ItemNameCol).ColumnWidth = 20
        XLWS.Cells(XLRow, "E").ColumnWidth = 10
        XLWS.Cells(XLRow, "F").ColumnWidth = 10
        XLWS.Cells(XLRow, "G").ColumnWidth = 10
        XLWS.Cells(XLRow, "H").ColumnWidth = 10
        ' The ranges from each quantity column to QtyReqdCol overlap (C to G, D to G and so on),
        ' so repeated width and alignment settings land on the same cells.
        XLWS.Range(XLWS.Cells(XLRow, OnHandCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, OnHandCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, POrderCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, POrderCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, SOrderCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, SOrderCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, AvailableCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, AvailableCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, QtyReqdCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, QtyReqdCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight


        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, "H")).Font.Bold = True
        XLWS.Cells(XLRow, POrderCol).value = "Purchase"
        XLWS.Cells(XLRow, SOrderCol).value = "Sale"
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, "H")).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, OnHandCol), XLWS.Cells(XLRow, "H")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        ' The lower heading row carries the section title in the code column and the quantity
        ' labels, with H labelled Short for the shortfall column.
        XLWS.Cells(XLRow, ItemCodeCol).value = "Component Summary"
        XLWS.Cells(XLRow, OnHandCol).value = "On Hand"
        XLWS.Cells(XLRow, POrderCol).value = "Orders"
        XLWS.Cells(XLRow, SOrderCol).value = "Orders"
        XLWS.Cells(XLRow, AvailableCol).value = "Available"
        XLWS.Cells(XLRow, QtyReqdCol).value = "Required"
        XLWS.Cells(XLRow, "H").value = "Short"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "H")).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow = XLRow + 1

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        ' The first data row gets the quantity format on C to H; the summary loop then resets each
        ' quantity cell's format by whether its value has a decimal point.
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "H")).NumberFormat = QtyNbrFormat

        PrimaryItemsPrinted = 0
        HeadingSet2Printed = True
    End Sub
End Module
