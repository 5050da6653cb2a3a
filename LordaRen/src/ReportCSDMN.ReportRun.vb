' Builds a twelve-month sales report for customers, items or salespeople, chosen by RptNo
' ("CSDMC", "CSDMI" or "SSPMTH"), and writes it to an Excel worksheet. The flow runs in order:
' reset the shared module and global arrays and counters, take a date range from a dialog, load
' customer and item cards if not yet loaded, then show filter and tick-box dialogs chosen by RptNo
' and SortOption. GetItemSales fills the Ary* arrays, and the code then adds up customer and group
' totals and assigns Excel column letters. Each kept line gets a fixed-width sort key ending in
' its array index, the keys are sorted with QSort, and the sorted keys are walked to write rows
' while break helpers write subtotals. The dialogs hand back results through shared state, chiefly
' ExitOkay and the AryTB*Selected arrays, so the order of these steps matters.
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer
Imports LordaRen.ExcelStuff
Imports LordaRen.ODBCRoutines
Imports LordaRen.ReportCSDMC

Partial Module ReportCSDMN

    ''' <summary>
    ''' Runs the whole report in one pass. RptNo is only compared here, never assigned. SortOption
    ''' must already be set (values 1 to 6 are handled), and it is reset to 0 at the end. Results
    ''' and selections pass between this routine, the dialogs and the helpers through module-level
    ''' variables, not through parameters or return values.
    ''' </summary>
    Sub CSDMNReport(ByRef RptNo)

        ' Any runtime error jumps to L2, which either ignores it or reports it, then resumes at
        ' the statement after the one that failed. A failing step therefore does not stop the
        ' report.
        On Error GoTo L2

        ' The arrays are module-level and would keep data from an earlier run, so each is
        ' re-dimensioned to upper bound 0 to clear it before any growth.
        MaxShipSub = 0
        ReDim AryShipCardUID(MaxShipSub)
        ReDim AryShipCardName(MaxShipSub)
        ReDim AryShipCustSub(MaxShipSub)

        'Arrays for Items
        TotArySub = 0
        ' Item-line arrays are indexed by the array subscript ArySub from 1 to TotArySub; element
        ' 0 is not used by any loop in this routine.
        MaxArySub = 0
        ReDim AryItemSub(MaxArySub)
        ReDim AryItemCustSub(MaxArySub)
        ReDim AryItemShipSub(MaxArySub)
        ReDim AryItemCode(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryItemDescr(MaxArySub)
        ReDim AryItemSPSub(MaxArySub)
        ' Units and sales are two-dimensional: the first index is the calendar month 1 to 12 and
        ' the second is the line's ArySub.
        ReDim AryItemUnits(12, MaxArySub)
        ReDim AryItemSales(12, MaxArySub)
        ReDim AryItemGroup(MaxArySub)
        ReDim AryItemTBox(MaxArySub)
        ReDim AryItemAvailable(MaxArySub)
        ReDim AryItemSaleType(MaxArySub)
        ReDim AryItemOrderUnits(MaxArySub)
        ReDim AryItemOrderSales(MaxArySub)
        ReDim AryItemTotalSales(MaxArySub)

        ReDim SortArray(MaxArySub)

        'Arrays for Tickboxes
        MaxTBItems = 0
        ' The tick-box arrays hold names and selection flags returned by FilterTickBoxes; loops
        ' over them run from 1 to TotTBItems.
        ReDim AryTBItemUID(MaxTBItems)
        ReDim AryTBArySub(MaxTBItems)
        ReDim AryTBoxName(MaxTBItems)
        ReDim AryTBSalesPersonSelected(MaxTBItems)

        'Arrays for Groups
        MaxGroupSub = 0
        ' Group arrays are searched from index 1, so a GroupSub of 0 always means "not found yet".
        ' TotGroupSub counts the groups in use and MaxGroupSub is the current upper bound.
        ReDim GroupName(MaxGroupSub)
        ReDim GroupTotalUnits(MaxGroupSub)
        ReDim GroupTotalSales(MaxGroupSub)
        ReDim GroupTotalOrders(MaxGroupSub)

        'Column Arrays
        ReDim MthCol(12)
        ' The month column arrays are indexed 1 to 12; the running total arrays for each break
        ' level are added to while rows are written.
        ReDim ColumnUnits(12)
        ReDim ColumnValue(12)
        ReDim ColV(12)
        ReDim ColTotUnits(12)
        ReDim ColTotValue(12)
        ReDim CustTotUnits(12)
        ReDim ItemTotUnits(12)
        ReDim GroupTotUnits(12)
        ReDim SalesPersonTotUnits(12)
        ReDim CustTotValue(12)
        ReDim ItemTotValue(12)
        ReDim GroupTotValue(12)
        ReDim SalesPersonTotValue(12)

        'Grand Total  Arrays
        ReDim GrTotUnits(12)
        ' Grand totals start at zero for months 1 to 12; they are copied into the extra total
        ' arrays before the summary is produced.
        ReDim GrTotValue(12)

        'Extra totals arrays
        ReDim XtotUnits(12)
        ReDim XtotValue(12)

        For I = 1 To 12
            GrTotUnits(I) = 0
        Next I
        For I = 1 To 12
            GrTotValue(I) = 0
        Next I

        ' These counters and flags are shared with the helper routines, so they are reset here so
        ' that nothing carries over from a previous report.
        ContactRecsRead = 0
        GroupLen = 20
        GrTotalOrderUnits = 0
        GrTotalOrderValue = 0
        CustListItems = 0
        UseMediumGrey = True
        ItemListItems = 0

        'Set item total order units to zero for this report to enable exclude zero activity items to still
        'process. Although these totals are not accessed for this report
        ItemTotalOrderUnits = 0
        ' Customer and item break comparisons start from empty strings so that the first row
        ' written is treated as a change.
        ItemTotalOrderValue = 0

        LongestCustName = 0

        sLastGroup = ""
        sLastCust = ""
        sLastItem = ""
        sLastItemCode = ""
        sLastItemName = ""
        sLastSalesperson = ""
        ' NbrWdth is the width passed to PrepareFigs for every formatted number in this report.
        NbrWdth = 8
        NewPage = 0
        ' NeedHdg set True makes the first pass of the output loop call DoNewPage before any row
        ' is written.
        NeedHdg = True
        PrtCancelled = 0
        PageNbr = 0
        ShowPrtDialog = True
        SomethingPrinted = 0

        'other fields
        SortSub = 0
        ' Totals and counters used by the shared printing helpers are cleared so that their sums
        ' start from zero.
        sTotalType = ""
        TotGroupSub = 0
        TotItemTotSub = 0
        TotValueV = 0
        TotUnitsV = 0
        TotCardSub = 0
        TotInvceSub = 0
        TotInvItems = 0
        TotLines = 0
        TotShipSub = 0
        TotTBItems = 0
        TotLines = 0
        TotSales = 0
        TotCost = 0
        TotAvCost = 0
        TotPercent = 0
        TotProfit = 0
        TotQtySold = 0
        TotSortSub = 0

        ' RptItemNameLen sets the item name width used for the CSDMC and SSPMTH layouts; CSDMI
        ' uses the full item lengths instead.
        RptCustNameLen = 25
        RptItemCodeLen = 25
        RptItemNameLen = 25

        'Set default body font to 9
        If BodyFont = 0 Then BodyFont = 9

        'set up Reporting Lines
        If PTLines > 0 Then
            ' User-set page lengths (PTLines > 0) take priority. Otherwise the lengths follow the
            ' body font: each point above 9 takes 3 lines from both portrait and landscape, e.g.
            ' font 11 gives 60 and 42. Any other font size leaves the previous values in place.
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If

            If BodyFont = 10 Then
                PtrtLines = 63
                LscpLines = 45
            End If

            If BodyFont = 11 Then
                PtrtLines = 60
                LscpLines = 42
            End If

            If BodyFont = 12 Then
                PtrtLines = 57
                LscpLines = 39
            End If
        End If


        ' These flags are True only while the date dialogs are showing; they are cleared once the
        ' dates have been copied out.
        AnyDateRange = True
        AnyTwelveMonths = True

        ' DatefromKeys picks which of two date dialogs to show. Both expose the same four values,
        ' and a cancel (ExitOkay False) ends the report before any data is read.
        If DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear

            ' Disposing the default form instance means the next access creates a fresh form, so
            ' no selections persist between runs.
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then Exit Sub

            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear

            DateRange.Dispose()
        End If

        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If

        AnyDateRange = 0
        AnyTwelveMonths = 0

        ' Converts the chosen dates into the ODBC and year-month-day forms used by the reads.
        ' Characters 5 and 6 of sFromYMD are later taken as the first month of the twelve-month
        ' window.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Customer cards are read once per session; the flag lets later runs reuse TotMainCrdSub
        ' and the MainCrd* arrays.
        If MainCardsHaveBeenRead = False Then
            ReadMainCards(TotMainCrdSub)
            If EscapeKeyPressed = True Then Exit Sub
            If ExitOkay = False Then Exit Sub
        End If

        ' These per-customer arrays are indexed by CustSub, the subscript into the MainCrd*
        ' arrays. CustFoundInvoice decides which customers appear in the customer picker.
        ReDim CustFirstSub(MaxMainCrdSub)
        ReDim CustLastSub(MaxMainCrdSub)
        ReDim CustFoundInvoice(MaxMainCrdSub)

        InventoryOnly = False

        If FullItemsHaveBeenRead = False Then
TimeOut2:
            ' If ReadItemsByID reports a timeout, control jumps back to TimeOut2 and the read is
            ' repeated until it returns without a timeout.
            ReadItemsByID(MaxItemSub, TotItemSub)
            If EscapeKeyPressed = True Then Exit Sub
            If ExitOkay = False Then Exit Sub
            If TimeOutError = True Then
                GoTo TimeOut2
            End If
        End If

        ' Without item cards no line can be matched to an item, so the report stops here with a
        ' message.
        If TotItemSub = 0 Then
            sTxt = "No Items found fro this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Items for report")
            MainWrapup()
            Exit Sub
        End If

        'Create Arrays for items
        ReDim ItemTotTotal(CInt(TotItemSub))
        ' These per-item arrays are indexed by ItemSub, the subscript into the InvItem* arrays,
        ' and are sized from the item count just read.
        ReDim ItemTotSaleNbr(CInt(TotItemSub))
        ReDim ItemFoundInvoice(CInt(TotItemSub))
        ReDim ItemTotOrderValue(CInt(TotItemSub))
        ReDim ItemTotOrderUnits(CInt(TotItemSub))

        If RptNo = "SSPMTH" Then
            'Read employee cards and store details
            TotEmplSub = 0
            ' Salesperson reports need the employee list both for the picker and for printing
            ' names taken from EmplName by subscript.
            ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)

            If TotEmplSub = 0 Then
                sTxt = "No Employees found for Salespersons "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If

            ' Both arrays run from 0 to TotEmplSub. Index 0 is the "No Salesperson allocated"
            ' entry with an empty UID, which lets lines with a salesperson subscript of 0 be kept
            ' or dropped like any employee.
            ReDim AryTBSalesPersonSelected(TotEmplSub)
            ReDim TickBoxUID(TotEmplSub)

            'Show the selection tickboxes form to allow selection of the required people
            FilterTickBoxes.LstGroup.Items.Clear()

            ' The unallocated entry is added once, before the first employee, with value 0. Each
            ' employee follows with its own subscript, so with 3 employees the list holds the
            ' values 0, 1, 2 and 3.
            For I = 1 To TotEmplSub
                If I = 1 Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(" No Salesperson allocated", 0))
                    TickBoxUID(0) = ""
                End If
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(EmplName(I), I))
                TickBoxUID(I) = EmplCardUID(I)
            Next I

            FilterTickBoxes.CurrentArray = "SSPMTH"
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Text = "Salespeople"

            ' Every salesperson starts ticked, so accepting the dialog unchanged reports all of
            ' them.
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next I

            FilterTickBoxes.LblHeading.Text = "Select your Salespeople"
            FilterTickBoxes.Showing = True
            ' Showing is set and the Load handler is called directly before ShowDialog, so the
            ' form prepares its list from the current settings.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
            FilterTickBoxes.ShowDialog()

            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
        End If

        ' CSDMC and SSPMTH share the FilterCSDMC options dialog. CSDMI uses FilterCSDMI and always
        ' turns off shipping addresses, so its lines stay keyed by customer card.
        If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
            FilterCSDMC.ShowDialog()
            If ExitOkay = False Then
                Exit Sub
            End If
        End If

        ''''''''''''''
        If RptNo = "CSDMI" Then
            FilterCSDMI.ShowDialog()
            If ExitOkay = False Then
                Exit Sub
            End If
            UseShippingAddress = 0
        End If

        ''''''''''''''
        ExcludeItems = 0

        ' A group-only summary has no detail lines, so it forces both customers and items out of
        ' the report.
        If SummariseGroups Then
            ExcludeCustomers = True
            ExcludeItems = True
        End If


        ' SortOption 1 to 3 are customer-led orderings and take their options from FilterCSDMC; 4
        ' to 6 are item-led. Excluding the inner level clears NewPageFlag. With SortOption 2 (or 5
        ' when customers are excluded) it also switches on the group summary, because the group is
        ' then the only level left.
        If SortOption < 4 Then
            If SummariseGroups = 0 Then
                IncludeContactDetails = FilterCSDMC.PrintContact
            End If
            ExcludeItems = FilterCSDMC.ExcludeItems
            If ExcludeItems Then
                NewPageFlag = 0
                If SortOption = 2 Then SummariseGroups = True
            End If
        Else
            If SortOption > 3 Then
                If SummariseGroups = 0 Then
                    ExcludeCustomers = ExcludeCustomers
                End If
                If ExcludeCustomers Then
                    NewPageFlag = 0
                    If SortOption = 5 Then SummariseGroups = True
                End If
            End If
        End If

        ' For CSDMI with sale orders, open orders are read into the Smpl* arrays first and merged
        ' into the line arrays. Their totals are kept apart from invoiced sales so they can be
        ' shown in their own column.
        If RptNo = "CSDMI" And IncludeSaleOrders Then
            InitialiseSimpleArrays()
            ReadSimpleSaleItemOrders()
            For SimpleSub = 1 To TotSimpleSub
                ItemSub = SmplItemSub(SimpleSub)
                sXItemCode = InvItemCode(ItemSub)
                sXItemName = InvItemName(ItemSub)
                sXInvDescr = InvItemDescr(ItemSub)
                LocnSub = SmplLocnSub(SimpleSub)
                JobSub = SmplJobSub(SimpleSub)
                AcSub = SmplAcSub(SimpleSub)
                CustSub = SmplCardSub(SimpleSub)
                sXSrce = SmplSrc(SimpleSub)
                sXDate = SmplDate(SimpleSub)
                sXRef = SmplRef(SimpleSub)
                ' Quantities arrive in a different type and are converted to Double so they add up
                ' the same way as invoice units.
                UnitsV = Convert.ToDouble(SmplQty(SimpleSub))
                SalesV = SmplAmount(SimpleSub)
                sXMemo = SmplMemo(SimpleSub)
                sXSupplInv = SmplSupplInv(SimpleSub)
                sXStatus = SmplStatus(SimpleSub)

                ' Orders carry no shipping address or salesperson, so both subscripts are 0 for
                ' these lines.
                ShipSub = 0
                SPSub = 0

                sCrtCustName = MainCrdLastName(CustSub)

                ItemFoundInvoice(ItemSub) = True
                sXItemList = ""

                ' The group name comes from whichever of the item's three custom list fields
                ' belongs to the list named GroupDefinitionItem; the name comparison ignores case.
                ' An empty value becomes "Group not Allocated". When item groups are off the group
                ' name stays empty.
                If UsingItemGroup Then
                    For ListSub = 1 To TotListSub
                        If UCase(CustomListName(ListSub)) = UCase(GroupDefinitionItem) Then
                            ListNbr = CustomListNbr(ListSub)
                            Exit For
                        End If
                    Next ListSub
                    If ListNbr = 1 Then
                        sXItemList = InvItemList1Text(ItemSub)
                    End If
                    If ListNbr = 2 Then
                        sXItemList = InvItemList2Text(ItemSub)
                    End If

                    If ListNbr = 3 Then
                        sXItemList = InvItemList3Text(ItemSub)
                    End If
                    If sXItemList = "" Then sXItemList = "Group not Allocated"
                End If

                sXGroup = sXItemList

                ' Find-or-add by name: a linear search over the used slots, and if nothing matches
                ' the name takes the next slot, growing capacity by 50. The first group therefore
                ' moves MaxGroupSub from 0 to 50, and the 51st moves it to 100.
                GroupSub = 0
                For I = 1 To MaxGroupSub
                    If GroupName(I) = sXGroup Then
                        GroupSub = I
                        Exit For
                    End If
                Next I
                If GroupSub = 0 Then
                    TotGroupSub += 1
                    If TotGroupSub > MaxGroupSub Then
                        MaxGroupSub = MaxGroupSub + 50
                        ReDim Preserve GroupName(MaxGroupSub)
                        ReDim Preserve GroupTotalUnits(MaxGroupSub)
                        ReDim Preserve GroupTotalSales(MaxGroupSub)
                        ReDim Preserve GroupTotalOrders(MaxGroupSub)
                    End If

                    'Add Group in as new entry into arrays
                    GroupSub = TotGroupSub
                    GroupName(GroupSub) = sXGroup
                End If

                ' Order value per group is kept apart from invoiced group sales; the sort adds it
                ' back only when IncludeSaleOrders is on.
                GroupTotalOrders(GroupSub) += SalesV

                ' These lines carry the sale type "ORD". When rows are written, only lines typed
                ' "INV" get the monthly columns, totals, averages and cover figures.
                sCrtSaleType = "ORD"

                'Insert item into AryItem Arrays
                UpdateLineItemArray(UnitsV, SalesV, UsingItemGroup, TotItemSub, MaxItemSub, CustFirstSub, CustLastSub, ThisID)

                ' Order totals per item are kept by ItemSub alongside the per-line figures.
                ItemTotOrderValue(ItemSub) += SalesV
                ItemTotOrderUnits(ItemSub) += UnitsV
            Next SimpleSub
        End If

        ' Shipping address names do not belong to customer card groups, so customer grouping is
        ' turned off in that mode.
        If UseShippingAddress Then
            UsingCustGroup = False
        End If

        If SortOption < 4 Then

            'Get item sales, put into Arrays and also sort
            GetItemSales()
            ' GetItemSales fills the Ary* line arrays. An empty result or a cancel ends the
            ' report, and this happens before the customer and group pickers appear.
            If TotArySub = 0 Or ExitOkay = False Then
                N = MsgBox("No Sales found for the given date range")
                MainWrapup()
                Exit Sub
            End If

            ' A salesperson report that excludes customers has no customer level to filter.
            ' ChooseCustomers gates both the customer picker and the customer and group filters
            ' applied later.
            If RptNo = "SSPMTH" And ExcludeCustomers Then
                ChooseCustomers = False
            Else
                ChooseCustomers = True
            End If


            ' Customer pickers appear only for SortOption 1 and 2. The selection array is indexed
            ' either by CustSub or by ShipSub, and the filter loop below must use the same one.
            If (SortOption = 1 Or SortOption = 2) And ChooseCustomers Then

                'Show the selection tickboxes form to allow selection of the required Customers
                FilterTickBoxes.LstGroup.Items.Clear()

                ' Only customers flagged in CustFoundInvoice are offered. TickBoxUID is indexed by
                ' CustSub, and iNbr counts the listed customers so that an empty list can be
                ' reported instead of showing a blank dialog.
                If Not UseShippingAddress Then
                    'Get Customers 
                    ReDim TickBoxUID(TotMainCrdSub)
                    FilterTickBoxes.TotTBSub = TotMainCrdSub
                    iNbr = 0
                    For CustSub = 1 To TotMainCrdSub

                        ' Customers with no matching invoice are skipped before any entry is added
                        ' for them.
                        If CustFoundInvoice(CustSub) = False Then GoTo SkipCustomer

                        sXCustName = MainCrdName(CustSub)
                        TickBoxUID(CustSub) = MainCrdRecordUID(CustSub)
                        sXCustList = ""
                        iNbr += 1
                        CSD_LoadCustomerList(sXCustName, CustSub, sXCustList, XItemUID)

SkipCustomer:
                    Next CustSub
                    If iNbr = 0 Then
                        sTxt = "No Customer invoices found in the given date range "
                        iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                        MainWrapup()
                        Exit Sub
                    End If

                    ' The selection flags are sized to the customer count, so the filter loop
                    ' reads them as AryTBItemSelected(CustSub).
                    ReDim AryTBItemSelected(TotMainCrdSub)
                    FilterTickBoxes.TotTBSub = TotMainCrdSub
                    FilterTickBoxes.CurrentArray = "CSMCUST"
                    ' CanPreSelect lets the form apply its own pre-selection. The shipping branch
                    ' instead ticks every entry explicitly.
                    FilterTickBoxes.CanPreSelect = True
                    FilterTickBoxes.Text = "Customers"
                    FilterTickBoxes.LblHeading.Text = "Select your Customers"
                    FilterTickBoxes.Showing = True
                    FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())

                    FilterTickBoxes.ShowDialog()
                    If ExitOkay = False Then
                        MainWrapup()
                        Exit Sub
                    End If

                Else
                    'Get Customers 
                    For ShipSub = 1 To TotShipSub
                        ' One entry is added per collected shipping name, in ShipSub order, so the
                        ' selection flags line up with AryItemShipSub.
                        sXCustName = AryShipCardName(ShipSub)
                        CSD_LoadCustomerList(sXCustName, CustSub, sXCustList, XItemUID)
                    Next ShipSub

                    ReDim AryTBItemSelected(TotShipSub)
                    FilterTickBoxes.TotTBSub = TotShipSub
                    FilterTickBoxes.CurrentArray = "CSMCUST"
                    FilterTickBoxes.CanPreSelect = False
                    FilterTickBoxes.Text = "Customers from Shipping address"
                    FilterTickBoxes.LblHeading.Text = "Select your Customers"

                    For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                        FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                    Next I
                    FilterTickBoxes.ShowDialog()

                    If ExitOkay = False Then
                        MainWrapup()
                        Exit Sub
                    End If

                End If


            End If


            If SortOption = 2 And ChooseCustomers Then

                'Get Item Groups
                FilterTickBoxes.LstGroup.Items.Clear()
                ' The form is closed and its list cleared before it is rebuilt as a group picker,
                ' so no customer entries remain.
                FilterTickBoxes.Close()

                'Read Custom Lists
                AllEntries = False
                ' Only the item lists whose name equals GroupDefinitionItem become entries. Each
                ' entry's value is its ListSub, so AryTBListSelected is indexed by ListSub, and
                ' slot 0 belongs to the " Group not Allocated" entry added after them.
                sListType = "I"
                GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
                If EscapeKeyPressed Then Exit Sub

                FilterTickBoxes.LstGroup.Items.Clear()
                For ListSub = 1 To TotListSub
                    If CustomListType(ListSub) = "I" Then 'Looking for Item lists only
                    Else
                        Continue For
                    End If

                    If CustomListName(ListSub) = GroupDefinitionItem Then 'Only want items that the system has defined for the report
                    Else
                        Continue For
                    End If

                    sListText = CustomListText(ListSub)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, ListSub))
                Next ListSub

                sListText = " Group not Allocated"
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, 0))

                ReDim AryTBListSelected(TotListSub)
                FilterTickBoxes.TotTBSub = TotListSub
                FilterTickBoxes.CurrentArray = "CSMLIST"
                FilterTickBoxes.Text = "Item Groups"
                FilterTickBoxes.LblHeading.Text = "Select your Item Groups"

                For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                Next I

                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then Exit Sub

            End If


            If SortOption = 3 And ChooseCustomers Then
                'Get Customer Groups
                FilterTickBoxes.LstGroup.Items.Clear()
                ' Same pattern as the item group picker, but offering the customer lists named
                ' GroupDefinitionCustomer for SortOption 3.
                FilterTickBoxes.Close()

                'Read Custom Lists
                AllEntries = False
                sListType = "I"
                GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
                If EscapeKeyPressed Then Exit Sub

                For ListSub = 1 To TotListSub

                    If CustomListType(ListSub) = "C" Then 'Looking for Customer lists only
                    Else
                        Continue For
                    End If

                    If CustomListName(ListSub) = GroupDefinitionCustomer Then 'Only want items that the system has defined for the report
                    Else
                        Continue For
                    End If

                    sListText = CustomListText(ListSub)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, ListSub))
                Next ListSub

                sListText = " Group not Allocated"
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, 0))

                ReDim AryTBListSelected(TotListSub)
                FilterTickBoxes.TotTBSub = TotListSub
                FilterTickBoxes.CurrentArray = "CSMLIST"
                FilterTickBoxes.Text = "Customer Groups"
                FilterTickBoxes.LblHeading.Text = "Select your Customer Groups"

                For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                Next I

                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then Exit Sub

            End If

        End If


        If SortOption > 3 Then
            'Get item sales, put into Arrays and also sort
            GetItemSales()
            ' For item-led orderings the sales are read here, before the item picker, because the
            ' picker lists only items flagged in ItemFoundInvoice.
            If TotArySub = 0 Or ExitOkay = False Then
                N = MsgBox("No Sales found for the given date range")
                MainWrapup()
                Exit Sub
            End If
        End If

        If SortOption = 4 Or SortOption = 5 Then

            'Get Items 
            FilterTickBoxes.LstGroup.Items.Clear()

            ' Entries are "code  name" with the value ItemSub, so the selection flags are indexed
            ' by ItemSub. iNbr counts the offered items so an empty list ends the report with a
            ' message.
            ReDim TickBoxUID(TotItemSub)
            iNbr = 0
            For ItemSub = 1 To TotItemSub
                If ItemFoundInvoice(ItemSub) Then
                    sX = InvItemCode(ItemSub) & "  " & InvItemName(ItemSub)
                    iNbr += 1
                    TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, ItemSub))
                End If
            Next ItemSub
            If iNbr = 0 Then
                sTxt = "No Item invoices found in the given date range "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If

            ReDim AryTBItemSelected(TotItemSub)
            FilterTickBoxes.TotTBSub = TotItemSub
            FilterTickBoxes.CurrentArray = "CSMITEM"
            sX = "Select your "
            FilterTickBoxes.CanPreSelect = True
            FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = sX + "Items"
            FilterTickBoxes.Showing = True
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())

            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If


            ' sThisUser is cleared on every run and set only when ReportCompany contains the
            ' tested text and NewPageFlag is on.
            sThisUser = ""
            If InStr(UCase(ReportCompany), "ALTO") > 0 And NewPageFlag Then
                sThisUser = "Alto"
            End If

        End If

        If SortOption = 5 Then
            'Get Customer Groups
            FilterTickBoxes.LstGroup.Items.Clear()
            ' SortOption 5 adds a second dialog after the item picker, for customer groups. The
            ' list selections are kept in AryTBListSelected, indexed by ListSub.
            FilterTickBoxes.Close()

            'Read Custom Lists
            AllEntries = False
            sListType = "C"
            GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
            If EscapeKeyPressed Then Exit Sub

            FilterTickBoxes.LstGroup.Items.Clear()
            For ListSub = 1 To TotListSub

                If CustomListType(ListSub) = "C" Then 'Looking for Customer lists only
                Else
                    Continue For
                End If

                If CustomListName(ListSub) = GroupDefinitionCustomer Then 'Only want items that the system has defined for the report
                Else
                    Continue For
                End If

                sListText = CustomListText(ListSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, ListSub))
            Next ListSub

            sListText = " Group not Allocated"
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, 0))

            ReDim AryTBListSelected(TotListSub)
            FilterTickBoxes.TotTBSub = TotListSub
            FilterTickBoxes.CurrentArray = "CSMLIST"
            FilterTickBoxes.Text = "Customer Groups"
            FilterTickBoxes.LblHeading.Text = "Select your Customer Groups"

            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next I

            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then Exit Sub

        End If

        If SortOption = 6 Then
            'Get Item Groups
            FilterTickBoxes.LstGroup.Items.Clear()

            'Read Custom Lists
            AllEntries = False
            ' SortOption 6 offers the item groups named GroupDefinitionItem, plus the unallocated
            ' entry with value 0.
            sListType = "I"
            GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
            If EscapeKeyPressed Then Exit Sub

            For ListSub = 1 To TotListSub

                If CustomListType(ListSub) = "I" Then 'Looking for Item lists only
                Else
                    Continue For
                End If

                If CustomListName(ListSub) = GroupDefinitionItem Then 'Only want items that the system has defined for the report
                Else
                    Continue For
                End If

                sListText = CustomListText(ListSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, ListSub))
            Next ListSub

            sListText = " Group not Allocated"
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sListText, 0))

            ReDim AryTBListSelected(TotListSub)
            FilterTickBoxes.TotTBSub = TotListSub
            FilterTickBoxes.CurrentArray = "CSMLIST"
            FilterTickBoxes.Text = "Item Groups"
            FilterTickBoxes.LblHeading.Text = "Select your Item Groups"

            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next I

            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then Exit Sub

        End If

        ' Available stock is computed per line only for item-led orderings and only for
        ' inventoried items ("Y"): on hand minus committed plus on order. For example 100 - 30 +
        ' 20 = 90. Every other line stays 0, and Convert.ToInt32 rounds fractional quantities.
        ReDim AryItemAvailable(TotArySub)
        If SortOption > 3 Then
            For ArySub = 1 To TotArySub
                ItemSub = AryItemSub(ArySub)
                If InvItemInventory(ItemSub) = "Y" Then
                    XLong = Convert.ToInt32(InvItemQtyOH(ItemSub))
                    XLong -= Convert.ToInt32(InvItemQtyCommitted(ItemSub))
                    XLong += Convert.ToInt32(InvItemQtyOnOrder(ItemSub))
                    AryItemAvailable(ArySub) = XLong
                End If
            Next ArySub
        End If

        'Re-Initialise arrays used for item invoices with customer
        ReDim DT_CustOrderSales(TotMainCrdSub)
        ' Per-customer totals, used when sorting by overall size, are rebuilt here. Units and
        ' value are added only when the display mode includes them; order units and value are
        ' always added.
        ReDim DT_CustOrderUnits(TotMainCrdSub)

        ReDim DT_CustTotSales(TotMainCrdSub)
        ReDim DT_CustTotUnits(TotMainCrdSub)

        For ArySub = 1 To TotArySub

            CustSub = AryItemCustSub(ArySub)

            For iMth = 1 To 12
                If UnitsOnly Or PrintBoth Then
                    DT_CustTotUnits(CustSub) += AryItemUnits(iMth, ArySub)
                End If
                If ValueOnly Or PrintBoth Then
                    DT_CustTotSales(CustSub) += AryItemSales(iMth, ArySub)
                End If
            Next iMth
            DT_CustOrderUnits(CustSub) += AryItemOrderUnits(ArySub)
            DT_CustOrderSales(CustSub) += AryItemOrderSales(ArySub)

            ' Every line's group goes through the same find-or-add as the orders above. The twelve
            ' months of units and value are then added to its group totals whatever the display
            ' mode.
            sXGroup = AryItemGroup(ArySub)

            GroupSub = 0
            For I = 1 To MaxGroupSub
                If GroupName(I) = sXGroup Then
                    GroupSub = I
                    Exit For
                End If
            Next I
            If GroupSub = 0 Then
                TotGroupSub += 1
                If TotGroupSub > MaxGroupSub Then
                    MaxGroupSub += 50
                    ReDim Preserve GroupName(MaxGroupSub)
                    ReDim Preserve GroupTotalUnits(MaxGroupSub)
                    ReDim Preserve GroupTotalSales(MaxGroupSub)
                    ReDim Preserve GroupTotalOrders(MaxGroupSub)
                End If

                'Add Group in as new entry into arrays
                GroupSub = TotGroupSub
                GroupName(GroupSub) = sXGroup
            End If

            TotUnitsV = 0
            TotValueV = 0
            For iMth = 1 To 12
                TotUnitsV += AryItemUnits(iMth, ArySub)
                TotValueV += AryItemSales(iMth, ArySub)
            Next iMth
            GroupTotalUnits(GroupSub) += TotUnitsV
            GroupTotalSales(GroupSub) += TotValueV
        Next ArySub


        'work out position of columns, which may vary depending on Options
        sX = "ABCDEFGHIJKLMNOPQRSTUV"

        ' Columns are taken one letter at a time from sX, starting at NextCol. For CSDMI with
        ' detail and the total on the right: A code, B name, C to N months, O total, P average,
        ' then optional sale-average, stock, cover and order columns from Q onward.
        If RptNo = "CSDMI" Then
            ItemCodeCol = "A"
            NameCol = "B"
            NextCol = 3
        Else
            NameCol = "A"
            NextCol = 2
        End If

        ' PrintTotalLeft puts the total column before the months instead of after them.
        If PrintTotalLeft Then
            TotalCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        'Assign Detail Line Columns for Detail or Summary option as applicable
        If DetailReport Then
            ' Detail reports get twelve month columns; summary reports get a single active-months
            ' column instead.
            MthCol(1) = Mid(sX, NextCol, 1)
            NextCol += 1

            For I = 2 To 12
                MthCol(I) = Mid(sX, NextCol, 1)
                NextCol += 1
            Next I
        Else
            ActiveCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If Not PrintTotalLeft Then
            TotalCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        AverageCol = Mid(sX, NextCol, 1)
        NextCol += 1

        ' sRightCol follows the right-most column assigned so far and sets the right edge of the
        ' row shading below.
        sRightCol = AverageCol
        If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then
            SaleAvCol = Mid(sX, NextCol, 1)
            NextCol += 1
            sRightCol = SaleAvCol
        End If

        If RptNo = "CSDMI" And (UnitsOnly Or PrintBoth) Then
            StockCol = Mid(sX, NextCol, 1)
            NextCol += 1
            CoverCol = Mid(sX, NextCol, 1)
            NextCol += 1
            sRightCol = CoverCol
        End If

        If RptNo = "CSDMI" And IncludeSaleOrders Then
            OrderCol = Mid(sX, NextCol, 1)
            NextCol += 1
            sRightCol = OrderCol
        End If

        'Set report lines for Excel layout
        RptLines = LscpLines
        ' The Excel layout uses the landscape page length worked out from the font or user
        ' settings.
        PrnOrient = 2

        'Set sort length depending on Columns selected
        If SortByGroup = 0 Then
            ' The sort key length is the sum of the widths of the fields placed in the key plus 5
            ' for the line index. For example, customer and item sort only, with widths of 30 and
            ' 20, gives 55. SSPMTH adds 30 for the salesperson name at the front.
            If SortByUnitsWithin = 0 And SortByUnitsOverAll = 0 Then
                SortLen = FullCustNameLen + FullItemCodeLen + 5
            Else
                UnitLen = 15
                If SortbyCustomer Then
                    SortLen = FullCustNameLen + UnitLen + 5
                Else
                    SortLen = FullItemCodeLen + UnitLen + 5
                End If
            End If
        Else
            If SortByGroup Then
                If SortByUnitsWithin = 0 And SortByUnitsOverAll = 0 Then
                    SortLen = FullItemCodeLen + GroupLen + FullCustNameLen + 5
                Else
                    UnitLen = 15
                    If SortbyCustomer Then
                        SortLen = FullCustNameLen + GroupLen + UnitLen + 5
                    Else
                        SortLen = FullItemCodeLen + GroupLen + UnitLen + 5
                    End If
                End If
            End If
        End If
        If RptNo = "SSPMTH" Then SortLen += 30

        'Sort Values using QuickSort into SortArray here
        'Length of Array Contents - Get current length for sort first
        SortSub = 0
        ' SortArray is sized for every line; SortSub counts only the lines that pass the filters.
        ReDim SortArray(TotArySub)

        For ArySub = 1 To TotArySub

            'Check filters applied by user
            CustSub = AryItemCustSub(ArySub)
            ' Each line is dropped, by a jump to SkipItem, as soon as its customer, shipping name,
            ' group, item or salesperson was left unticked in a picker.
            ItemSub = AryItemSub(ArySub)

            ' Customer selection is checked by CustSub, or by ShipSub when shipping addresses are
            ' used, matching how the picker list was built.
            If SortOption = 1 Or SortOption = 2 Then
                If ChooseCustomers Then
                    If Not UseShippingAddress Then
                        If Not AryTBItemSelected(CustSub) Then GoTo SkipItem 'Skip if customer not selected 
                    Else
                        ShipSub = AryItemShipSub(ArySub)
                        If Not AryTBItemSelected(ShipSub) Then GoTo SkipItem 'Skip if customer from shipping address not selected 
                    End If
                End If
                ' The item's text in the selected list field is turned by GetListElement into the
                ' list subscript that indexes AryTBListSelected.
                If SortOption = 2 And ChooseCustomers Then
                    If SelectedList = 1 Then sX = InvItemList1Text(ItemSub)
                    If SelectedList = 2 Then sX = InvItemList2Text(ItemSub)
                    If SelectedList = 3 Then sX = InvItemList3Text(ItemSub)
                    GetListElement(sX, ListElement)

                    If Not AryTBListSelected(ListElement) Then GoTo SkipItem 'Skip if Item not selected 
                End If
            End If

            ' For SortOption 3 the customer card's text in the selected list field is checked
            ' against the ticked customer groups.
            If SortOption = 3 Then
                If ChooseCustomers Then
                    If SelectedList = 1 Then sX = MainCrdList1Text(CustSub)
                    If SelectedList = 2 Then sX = MainCrdList2Text(CustSub)
                    If SelectedList = 3 Then sX = MainCrdList3Text(CustSub)
                    GetListElement(sX, ListElement)

                    If Not AryTBListSelected(ListElement) Then GoTo SkipItem  'Skip if Customer Invoice customer not part of required group
                End If
            End If


            ' For item-led orderings the item must be ticked. In shipping mode the current name is
            ' instead matched against the tick-box names, and the first match decides.
            If SortOption = 4 Or SortOption = 5 Then
                If Not UseShippingAddress Then
                    ItemSub = AryItemSub(ArySub)
                    If Not AryTBItemSelected(ItemSub) Then GoTo SkipItem 'Skip if item not selected
                Else
                    'Compare Item Cards names with Customer (not shipping address)
                    'Check as a TickBox item for the  customer
                    For I = 1 To TotTBItems
                        If sCrtCustName = AryTBoxName(I) Then
                            If AryTBItemSelected(I) Then
                                Exit For
                            Else
                                GoTo SkipItem
                            End If
                        End If
                    Next I
                End If
            End If

            ' SortOption 5 also requires the customer's group, from the chosen list field, to be
            ' ticked.
            If SortOption = 5 Then
                If SelectedList = 1 Then sX = MainCrdList1Text(CustSub)
                If SelectedList = 2 Then sX = MainCrdList2Text(CustSub)
                If SelectedList = 3 Then sX = MainCrdList3Text(CustSub)
                GetListElement(sX, ListElement)

                If Not AryTBListSelected(ListElement) Then GoTo SkipItem  'Skip if Customer List selected not required
            End If


            ' SortOption 6 requires the item's group, from the chosen list field, to be ticked.
            If SortOption = 6 Then
                If SelectedList = 1 Then sX = InvItemList1Text(ItemSub)
                If SelectedList = 2 Then sX = InvItemList2Text(ItemSub)
                If SelectedList = 3 Then sX = InvItemList3Text(ItemSub)
                GetListElement(sX, ListElement)

                If Not AryTBListSelected(ListElement) Then GoTo SkipItem  'Skip if Item List selected not required
            End If


            ' The customer or shipping name is cut to FullCustNameLen and its leading spaces
            ' removed, so it compares cleanly as a key field.
            If UseShippingAddress Then
                ShipSub = AryItemShipSub(ArySub)
                sCrtCustName = LTrim(Left(AryShipCardName(ShipSub), CInt(FullCustNameLen)))
            Else
                sCrtCustName = LTrim(Left(MainCrdName(CustSub), CInt(FullCustNameLen)))
            End If

            'In order to get to this point the Items must be included in reporting
            If SortbyItemCode Then
                ' The item field of the key is the code or the name, as chosen by SortbyItemCode,
                ' cut to its full length.
                sXItem = Left(AryItemCode(ArySub), CInt(FullItemCodeLen))
            Else
                sXItem = Left(AryItemName(ArySub), CInt(FullItemNameLen))
            End If

            ' SSPMTH lines need their salesperson ticked, and subscript 0 means unallocated. The
            ' "ZZ" prefix places unallocated lines after named salespeople in an ascending sort,
            ' and it is removed again when the line is written.
            SPSub = AryItemSPSub(ArySub)
            If RptNo = "SSPMTH" Then
                If Not AryTBSalesPersonSelected(SPSub) Then GoTo SkipItem 'Skip if Salesperson Not from selected list

                If SPSub > 0 Then
                    sXSalesPerson = Left(EmplName(SPSub), 30)
                Else
                    sXSalesPerson = "ZZNot Allocated"
                End If
            End If


            If SortOption = 4 Or SortOption = 5 Then
                ItemSub = AryItemSub(ArySub)
                If Not AryTBItemSelected(ItemSub) Then GoTo SkipItem 'Skip if Item not selected
            End If

            ' For group orderings, the line's group name must match a ticked tick-box entry; the
            ' first matching entry decides.
            If SortOption = 3 Or SortOption = 6 Then
                sX = AryItemGroup(ArySub)
                For I = 1 To TotTBItems
                    If sX = AryTBoxName(I) Then
                        If SortOption = 3 Then
                            If AryTBListSelected(I) Then Exit For 'If Customer Group required
                            GoTo SkipItem
                        End If

                        If SortOption = 6 Then
                            If AryTBListSelected(I) Then Exit For 'If Item Group required 
                            GoTo SkipItem
                        End If
                    End If
                Next I
            End If


            ' TotV is the size used to order lines: the twelve-month units and/or value, replaced
            ' by the customer or item total when sorting by overall size. CSDMI adds order
            ' amounts, and group orderings replace it with the group's total sales, plus orders
            ' when those are included.
            ItemTotV = ItemTotTotal(ItemSub)
            TotV = 0
            For iMth = 1 To 12
                If UnitsOnly Or PrintBoth Then
                    TotV += AryItemUnits(iMth, ArySub)
                End If
                If ValueOnly Or PrintBoth Then
                    TotV += AryItemSales(iMth, ArySub)
                End If
            Next iMth

            If SortByUnitsWithin Then
                If SortOption = 1 Or SortOption = 2 Then TotV = TotV
                If SortOption = 4 Or SortOption = 5 Then TotV = TotV
            End If

            If SortByUnitsOverAll Then
                If SortOption = 1 Or SortOption = 2 Then TotV = DT_CustTotSales(CustSub)
                If (SortOption = 1 Or SortOption = 2) And UnitsOnly Then TotV = DT_CustTotUnits(CustSub)
                If SortOption = 4 Or SortOption = 5 Then TotV = ItemTotV
            End If

            If RptNo = "CSDMI" And IncludeSaleOrders Then
                If ValueOnly Or PrintBoth Then TotV += AryItemOrderSales(ArySub)
                If UnitsOnly Or PrintBoth Then TotV += AryItemOrderUnits(ArySub)
            End If

            If SortOption = 2 Or SortOption = 3 Or SortOption = 5 Or SortOption = 6 Then
                GroupSub = 0
                sX = AryItemGroup(ArySub)

                For I = 1 To TotGroupSub
                    If GroupName(I) = sX Then
                        GroupSub = I
                        Exit For
                    End If
                Next I

                'only include Groups After Totals 
                If GroupSub > 0 Then
                    TotV = GroupTotalSales(GroupSub)
                    If IncludeSaleOrders Then
                        TotV += GroupTotalOrders(GroupSub)
                    End If
                End If
            End If

            sXGroup = Left(AryItemGroup(ArySub), CInt(GroupLen))

            ' Lines whose ordering size is zero are left out of the report entirely.
            If TotV = 0 Then
                GoTo SkipItem 'Dont bother with Zero TotUnits
            End If
            ' The size is inverted and zero-padded so that an ascending text sort puts the largest
            ' first. For example TotV 1250 gives 49998750, which with UnitLen 15 becomes
            ' "000000049998750"; a larger total gives a smaller key.
            LongV = CInt(50000000 - TotV)
            sXUnits = LongV
            Do While Len(sXUnits) < UnitLen
                sXUnits = "0" & sXUnits
            Loop

            ' The line index fills the last 5 characters of the key, so it must fit in five
            ' digits. ArySub 42 is written as "42" and read back with Val, which ignores the
            ' trailing spaces.
            sXSub = ArySub
            SortSub += 1
            ' The key starts as all spaces, so any unused field compares equal. The Mid statement
            ' cuts any value longer than its field width.
            SortArray(SortSub) = Space(CInt(SortLen))

            ' Without groups: sorting by customer puts [salesperson][customer][size][index] when
            ' sorting within, [salesperson][size][customer][index] when sorting overall, and
            ' otherwise [salesperson][customer][item][index].
            If SortByGroup = 0 Then
                If SortbyCustomer Then
                    ' CSDMC has no salesperson prefix. SSPMTH puts the salesperson first, so all
                    ' of that person's lines sort together ahead of the customer fields.
                    If RptNo = "CSDMC" Then
                        SPNameLen = 0
                    Else
                        If RptNo = "SSPMTH" Then
                            Mid(SortArray(SortSub), 1, 30) = sXSalesPerson
                            SPNameLen = 30
                        End If
                    End If

                    If SortByUnitsWithin Then
                        Mid(SortArray(SortSub), SPNameLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                        Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + 1, CInt(UnitLen)) = sXUnits
                        Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + UnitLen + 1, 5) = sXSub
                    Else
                        If SortByUnitsOverAll Then
                            Mid(SortArray(SortSub), SPNameLen + 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), SPNameLen + UnitLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                            Mid(SortArray(SortSub), SPNameLen + UnitLen + FullCustNameLen + 1, 5) = sXSub
                        Else
                            Mid(SortArray(SortSub), SPNameLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                            Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + 1, CInt(FullItemCodeLen)) = sXItem
                            Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + FullItemCodeLen + 1, 5) = sXSub
                        End If
                    End If
                End If

                ' Sorting by item mirrors the customer layouts: item then size within each item,
                ' size then item overall, or otherwise item then customer alphabetically.
                If SortbyItem Then
                    If SortByUnitsWithin Then
                        Mid(SortArray(SortSub), 1, CInt(FullItemCodeLen)) = sXItem
                        Mid(SortArray(SortSub), FullItemCodeLen + 1, CInt(UnitLen)) = sXUnits
                        Mid(SortArray(SortSub), FullItemCodeLen + UnitLen + 1, 5) = sXSub
                    Else
                        If SortByUnitsOverAll Then 'Between Items
                            Mid(SortArray(SortSub), 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), UnitLen + 1, CInt(FullItemCodeLen)) = sXItem
                            Mid(SortArray(SortSub), UnitLen + FullItemCodeLen + 1, 5) = sXSub
                        Else
                            Mid(SortArray(SortSub), 1, CInt(FullItemCodeLen)) = sXItem
                            Mid(SortArray(SortSub), FullItemCodeLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                            Mid(SortArray(SortSub), FullItemCodeLen + FullCustNameLen + 1, 5) = sXSub
                        End If
                    End If
                End If
            End If

            ' With groups the outer field depends on the option. SortOption 2 gives customer then
            ' item group, 3 gives customer group then customer, 5 gives item then customer group,
            ' and 6 gives item group then item; size is placed first only when sorting overall.
            If SortByGroup Then
                If SortbyCustomer Then
                    If RptNo = "CSDMC" Then
                        SPNameLen = 0
                    Else
                        If RptNo = "SSPMTH" Then
                            Mid(SortArray(SortSub), 1, 30) = sXSalesPerson
                            SPNameLen = 30
                        End If
                    End If

                    If SortOption = 2 Then 'Item Groups
                        If SortByUnitsWithin Then 'Return alphabetical groups for customer order
                            Mid(SortArray(SortSub), SPNameLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                            Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + 1, CInt(GroupLen)) = sXGroup
                            Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + GroupLen + 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + GroupLen + UnitLen + 1, 5) = sXSub
                        Else
                            If SortByUnitsOverAll Then
                                Mid(SortArray(SortSub), SPNameLen + 1, CInt(UnitLen)) = sXUnits
                                Mid(SortArray(SortSub), SPNameLen + UnitLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), SPNameLen + UnitLen + FullCustNameLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + GroupLen + UnitLen + 1, 5) = sXSub
                            Else
                                Mid(SortArray(SortSub), SPNameLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + GroupLen + 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), SPNameLen + FullCustNameLen + GroupLen + FullItemCodeLen + 1, 5) = sXSub
                            End If
                        End If
                    End If

                    If SortOption = 3 Then ' Customer Groups
                        If SortByUnitsWithin Then
                            Mid(SortArray(SortSub), SPNameLen + 1, CInt(GroupLen)) = sXGroup
                            Mid(SortArray(SortSub), SPNameLen + GroupLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                            Mid(SortArray(SortSub), SPNameLen + GroupLen + FullCustNameLen + 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), SPNameLen + GroupLen + FullCustNameLen + UnitLen + 1, 5) = sXSub
                        Else
                            If SortByUnitsOverAll Then
                                Mid(SortArray(SortSub), SPNameLen + 1, CInt(UnitLen)) = sXUnits
                                Mid(SortArray(SortSub), SPNameLen + UnitLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), SPNameLen + UnitLen + GroupLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), SPNameLen + GroupLen + FullCustNameLen + UnitLen + 1, 5) = sXSub
                            Else
                                Mid(SortArray(SortSub), SPNameLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), SPNameLen + GroupLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), SPNameLen + GroupLen + FullCustNameLen + 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), SPNameLen + GroupLen + FullCustNameLen + FullItemCodeLen + 1, 5) = sXSub
                            End If
                        End If
                    End If
                End If

                If SortbyItem Then
                    If SortOption = 5 Then 'Customer Groups
                        If SortByUnitsWithin Then
                            Mid(SortArray(SortSub), 1, CInt(FullItemCodeLen)) = sXItem
                            Mid(SortArray(SortSub), FullItemCodeLen + 1, CInt(GroupLen)) = sXGroup
                            Mid(SortArray(SortSub), FullItemCodeLen + GroupLen + 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), FullItemCodeLen + GroupLen + UnitLen + 1, 5) = sXSub
                        Else
                            If SortByUnitsOverAll Then
                                Mid(SortArray(SortSub), 1, CInt(UnitLen)) = sXUnits
                                Mid(SortArray(SortSub), UnitLen + 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), UnitLen + FullItemCodeLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), FullItemCodeLen + GroupLen + UnitLen + 1, 5) = sXSub
                            Else
                                Mid(SortArray(SortSub), 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), FullItemCodeLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), FullItemCodeLen + GroupLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), FullItemCodeLen + GroupLen + FullCustNameLen + 1, 5) = sXSub
                            End If
                        End If
                    End If

                    If SortOption = 6 Then 'Item Groups
                        If SortByUnitsWithin Then
                            Mid(SortArray(SortSub), 1, CInt(GroupLen)) = sXGroup
                            Mid(SortArray(SortSub), GroupLen + 1, CInt(FullItemCodeLen)) = sXItem
                            Mid(SortArray(SortSub), GroupLen + FullItemCodeLen + 1, CInt(UnitLen)) = sXUnits
                            Mid(SortArray(SortSub), GroupLen + FullItemCodeLen + UnitLen + 1, 5) = sXSub
                        Else
                            If SortByUnitsOverAll Then
                                Mid(SortArray(SortSub), 1, CInt(UnitLen)) = sXUnits
                                Mid(SortArray(SortSub), UnitLen + 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), UnitLen + GroupLen + 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), GroupLen + FullItemCodeLen + UnitLen + 1, 5) = sXSub
                            Else
                                Mid(SortArray(SortSub), 1, CInt(GroupLen)) = sXGroup
                                Mid(SortArray(SortSub), GroupLen + 1, CInt(FullItemCodeLen)) = sXItem
                                Mid(SortArray(SortSub), GroupLen + FullItemCodeLen + 1, CInt(FullCustNameLen)) = sCrtCustName
                                Mid(SortArray(SortSub), GroupLen + FullItemCodeLen + FullCustNameLen + 1, 5) = sXSub
                            End If
                        End If
                    End If
                End If
            End If

' Lines that fail any filter jump here and take no sort slot.
SkipItem:
        Next ArySub
        ' If every line was filtered out, nothing is written and the report stops with a message.
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No Sales found for the given date range")
            MainWrapup()
            Exit Sub
        End If

        ' Sorts entries 1 to TotSortSub of the key array, with the direction taken from
        ' sSortOrder.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        'Set Output file type if Xcel file required
        OutputFileType = "EXCEL"
        ' Output always goes to an Excel file. A cancelled file choice ends the report before the
        ' workbook is opened.
        GetOutputFileName(ExitOkay, OutputFileType)
        'Exit if no good
        If ExitOkay = True Then
            ' These flags send every later write, and the shared helpers, to the file rather than
            ' to a printer.
            PrintToPrinter = False
            PrintToFile = True
            ExcelFile = True
            ExcelOutputFile = True
        Else
            MainWrapup()
            Exit Sub
        End If


        'Write Information to Excel file
        sX = "L"
        ' Opens the workbook and sheet that every cell write below uses; rows start at 1.
        OpenExcelFile(XLAPP, XLWB, XLWS, sX)
        XLRow = 1
        ExcelFile = True

        'Customise Excel details
        If CompanySerialNumber = "649422107172" Then
            ' For one company serial number, the footer shows "Page n of m", numbered from 1,
            ' using the Excel &P and &N codes.
            XLWS.PageSetup.FirstPageNumber = 1
            XLWS.PageSetup.LeftFooter = "Page &P of &N"
        End If

        ' No print dialog is needed when writing to a file.
        ShowPrtDialog = 0

        'Get Month Active Flags
        ReDim MonthActive(12)

        ' Writes the lines in sorted order. The progress window is shown once, on the first pass,
        ' when output goes to a file.
        For SortSub = 1 To TotSortSub
            If PrintToFile And Not ProgressShowing Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' The line index is read back from the last five characters of the key. For example,
            ' with SortLen 55 the read starts at character 51 and "42   " gives 42.
            CrtSub = Val(Mid(SortArray(SortSub), SortLen - 4))
            CustSub = AryItemCustSub(CrtSub)
            ShipSub = AryItemShipSub(CrtSub)
            ItemSub = AryItemSub(CrtSub)

            'First check whether customer to be reported
            If UseShippingAddress Then
                ' The printed customer name is rebuilt from the arrays, not cut out of the key,
                ' and is trimmed the same way.
                sCustName = LTrim(Left(AryShipCardName(ShipSub), CInt(FullCustNameLen)))
            Else
                sCustName = LTrim(Left(MainCrdName(CustSub), CInt(FullCustNameLen)))
            End If

            If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
                ' Customer-led reports show the shorter item name width; the item report uses the
                ' full widths.
                ItemLen = RptItemCodeLen
                ItemNameLen = RptItemNameLen
            Else
                ItemLen = FullItemCodeLen
                ItemNameLen = FullItemNameLen
            End If

            sCrtItemCode = AryItemCode(CrtSub)
            sCrtItemName = Left(AryItemName(CrtSub), CInt(ItemNameLen))
            sCrtItemHandle = sCrtItemCode + "  " + sCrtItemName

            If sCrtItemCode.Contains("FF22-15") And Debugger.IsAttached Then
                Debugger.Break()
            End If

            If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then
                ' The sale count feeds the average-per-sale column used only by CSDMI when
                ' customers are excluded.
                NbrSales = ItemTotSaleNbr(ItemSub)
            End If
            If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
                sCrtItemHandle = Left(sCrtItemHandle, 30)
            End If

            If RptNo = "SSPMTH" Then
                ' The salesperson is read back from the first 30 characters of the key, and the
                ' "ZZ" sort prefix is removed for display.
                sXSalesPerson = LTrim(RTrim(Left(SortArray(SortSub), 30)))
                If sXSalesPerson = "ZZNot Allocated" Then sXSalesPerson = "Not Allocated"
                SalesPersonSub = AryItemSPSub(CrtSub)
            End If


            sGroupName = AryItemGroup(CrtSub)

            ' A heading is written before the first line and whenever a page break has been
            ' requested.
            If NeedHdg Or NewPage Then DoNewPage()

            If PrtCancelled = 0 Then
                ' In demo mode, unless Lorlaro is set, output stops after 30 lines or rows with a
                ' closing message, and the loop exits.
                If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                End If
            End If

            If PrtCancelled Then Exit For

            If RptNo = "SSPMTH" Then
                ' The break checks run in the same order as the fields in the sort key, outermost
                ' first, so a change in an outer field is handled before the inner one.
                CheckMatchingSaleperson()
            End If


            If SortByGroup = 0 Then
                If SortbyCustomer Then
                    If RptNo = "SSPMTH" And ExcludeCustomers Then
                    Else
                        CheckMatchingCust()
                    End If
                End If

                If SortbyItem Then CheckMatchingItem()
            End If


            If SortByGroup Then

                If SortbyCustomer Then

                    If SortOption = 2 Then 'Item Group
                        If RptNo = "SSPMTH" And ExcludeCustomers Then
                        Else
                            ' SortOption 2 keys customer before group, so the customer is checked
                            ' first. SortOption 3 keys group first, so the group check comes first
                            ' there.
                            CheckMatchingCust()
                        End If
                        CheckMatchingCatgy()

                    Else
                        If SortOption = 3 Then 'Customer Group
                            CheckMatchingCatgy()
                            If RptNo = "SSPMTH" And ExcludeCustomers Then
                            Else
                                CheckMatchingCust()
                            End If
                        End If

                    End If

                End If

                If SortbyItem Then
                    ' SortOption 5 keys item before customer group; SortOption 6 keys item group
                    ' before item. The check order follows that.
                    If SortOption = 5 Then
                        CheckMatchingItem()
                        CheckMatchingCatgy()
                    Else
                        If SortOption = 6 Then
                            CheckMatchingCatgy()
                            CheckMatchingItem()
                        End If
                    End If
                End If
            End If

            If PrtCancelled Then Exit For

            'See if any months without sales and if so, ignore
            TotUnitsV = 0
            ' Only invoiced ("INV") lines get monthly columns, totals, averages and cover; order
            ' lines leave these values from the previous row.
            TotValueV = 0
            ActiveMonths = 0
            For I = 1 To 12
                ColumnValue(I) = 0
            Next I
            If AryItemSaleType(CrtSub) = "INV" Then

                ' The twelve columns start at the first month of the date range and wrap at
                ' December. For a range starting in month 07, iMth starts at 6, so column 1 is
                ' month 7, and columns 7 to 12 are months 1 to 6. Month 01 starts iMth at 12,
                ' which wraps to 1.
                iMth = Val(Mid(sFromYMD, 5, 2)) - 1
                If iMth = 0 Then iMth = 12
                For XMth = 1 To 12
                    iMth += 1
                    If iMth = 13 Then iMth = 1
                    FmtStr = AryItemSales(iMth, CrtSub)

                    ' The running totals for each break level collect both value and units
                    ' whatever the display mode; the helpers print them and clear them.
                    If SortbyCustomer Then CustTotValue(iMth) += AryItemSales(iMth, CrtSub)

                    If SortbyItem Then ItemTotValue(iMth) += AryItemSales(iMth, CrtSub)
                    If SortByGroup Then GroupTotValue(iMth) += AryItemSales(iMth, CrtSub)

                    If RptNo = "SSPMTH" Then SalesPersonTotValue(iMth) += AryItemSales(iMth, CrtSub)

                    If ValueOnly Or PrintBoth Then
                        TotValueV += AryItemSales(iMth, CrtSub)
                        ' A zero value becomes a blank cell when SpacesforZeroValues is set;
                        ' otherwise FmtStr is formatted by PrepareFigs and taken back from FmtStr.
                        If AryItemSales(iMth, CrtSub) <> 0 Or Not SpacesforZeroValues Then
                            FmtDecimals = True
                            FmtLen = 0 'NbrWdth
                            FmtDlsn = True
                            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                        Else
                            FmtStr = ""
                        End If
                        ColumnValue(XMth) = FmtStr
                        ' Each month with a nonzero value counts once as active and is flagged in
                        ' MonthActive.
                        If AryItemSales(iMth, CrtSub) <> 0 Then
                            ActiveMonths += 1
                            MonthActive(iMth) = True
                        End If
                    End If

                    FmtStr = AryItemUnits(iMth, CrtSub)
                    If SortbyCustomer Then CustTotUnits(iMth) += AryItemUnits(iMth, CrtSub)
                    If SortbyItem Then ItemTotUnits(iMth) += AryItemUnits(iMth, CrtSub)
                    If SortByGroup Then GroupTotUnits(iMth) += AryItemUnits(iMth, CrtSub)
                    If RptNo = "SSPMTH" Then SalesPersonTotUnits(iMth) += AryItemUnits(iMth, CrtSub)
                    If UnitsOnly Or PrintBoth Then
                        TotUnitsV += AryItemUnits(iMth, CrtSub)
                        If AryItemUnits(iMth, CrtSub) <> 0 Or Not SpacesforZeroValues Then
                            FmtDecimals = True
                            FmtLen = 6
                            FmtDlsn = 0
                            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                        Else
                            FmtStr = ""
                        End If
                        ColumnUnits(XMth) = FmtStr
                        ' With both shown, a month's units count as active only if its value was
                        ' zero. A month with 5 units and 100 in value therefore counts once, not
                        ' twice.
                        If AryItemUnits(iMth, CrtSub) <> 0 And (PrintBoth = 0 Or AryItemSales(iMth, CrtSub) = 0) Then
                            ActiveMonths += 1
                            MonthActive(iMth) = True
                        End If
                    End If
                Next XMth


                ' The active month count is the figure shown in the single column of summary
                ' reports.
                FmtStr = ActiveMonths
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                If ActiveMonths <> 0 Or Not SpacesforZeroValues Then
                    FmtDlsn = 0
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                Else
                    FmtStr = ""
                End If
                sCrtActive = FmtStr

                FmtStr = Str(TotValueV)
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                FmtDlsn = True
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtTotalValue = FmtStr
                If TotValueV = 0 And SpacesforZeroValues Then sCrtTotalValue = ""

                ' The average divides the total by NbrMthsYtd, the months so far; a total of 1200
                ' over 12 months gives 100.
                TotV = TotValueV / NbrMthsYtd
                FmtStr = Str(TotV)
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtAverageValue = FmtStr
                If TotV = 0 And SpacesforZeroValues Then sCrtAverageValue = ""

                If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then
                    ' The average per sale is shown only when both the value and the sale count
                    ' are positive; otherwise the cell is blank.
                    If TotValueV > 0 And NbrSales > 0 Then
                        TotV = TotValueV / NbrSales
                        FmtStr = Str(TotV)
                        FmtDecimals = True
                        FmtLen = 0 'NbrWdth
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                        sCrtSaleAverage = FmtStr
                        If TotV = 0 And SpacesforZeroValues Then sCrtSaleAverage = ""
                    Else
                        sCrtSaleAverage = ""
                    End If
                End If


                FmtStr = Str(TotUnitsV)
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtTotalUnits = FmtStr
                If TotUnitsV = 0 And SpacesforZeroValues Then sCrtTotalUnits = ""

                TotV = TotUnitsV / NbrMthsYtd
                FmtStr = Str(TotV)
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtAverageUnits = FmtStr
                If TotV = 0 And SpacesforZeroValues Then sCrtAverageUnits = ""

                ' Cover is available stock divided by average monthly units, passed to Roundup
                ' with 1, and held at 0 if negative. For example 90 available and 360 units over
                ' 12 months gives 90 / 30 = 3.0.
                FmtStr = Str(AryItemAvailable(CrtSub))
                FmtDecimals = True
                FmtLen = 0 'NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtAvailable = FmtStr
                If AryItemAvailable(CrtSub) = 0 And SpacesforZeroValues Then sCrtAvailable = ""

                If AryItemAvailable(CrtSub) <> 0 And TotUnitsV <> 0 Then
                    TotV = AryItemAvailable(CrtSub) / (TotUnitsV / NbrMthsYtd)
                    Roundup(TotV, 1)
                Else : TotV = 0
                End If
                If TotV < 0 Then TotV = 0

                FmtStr = Str(TotV)
                FmtDecimals = 1
                FmtLen = 0 'NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtCover = FmtStr
                If TotV = 0 And SpacesforZeroValues Then sCrtCover = ""
            End If


            ' The order column shows value, or units when UnitsOnly is set. The blank-for-zero
            ' test always looks at the order value.
            If RptNo = "CSDMI" And IncludeSaleOrders Then
                If ValueOnly Or PrintBoth Then
                    FmtStr = AryItemOrderSales(CrtSub)
                    FmtDlsn = True
                End If

                If UnitsOnly Then FmtStr = AryItemOrderUnits(CrtSub)

                FmtDecimals = True
                FmtLen = 0 'NbrWdth

                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                sCrtOrders = FmtStr
                If AryItemOrderSales(CrtSub) = 0 And SpacesforZeroValues Then sCrtOrders = ""
            End If

            'Only print if not only printing Groups
            If Not SortByGroup Or Not SummariseGroups Then

                'Only print if not excluding items from reporting 
                If (RptNo = "CSDMC" Or RptNo = "SSPMTH") And ExcludeItems = 0 Or RptNo = "CSDMI" And ExcludeCustomers = 0 Then
                    ' VB gives And priority over Or, so each report type is tested against its own
                    ' exclusion flag. The indent is 3, rising to 6 under a group level and by
                    ' another 3 under a salesperson.
                    InDent = 3
                    If SortOption = 2 Or SortOption = 5 Then
                        InDent = 6
                    End If
                    If SortOption = 3 Or SortOption = 6 Then
                        InDent = 6
                    End If

                    If RptNo = "SSPMTH" Then InDent += 3

                    If RptNo = "CSDMI" Then
                        XLCol = 2
                    Else
                        XLCol = 1
                    End If

                    StartRow = XLRow
                    StartCol = XLCol

                    If SortByGroup = 0 Then
                        ' The leading apostrophe makes Excel store the item handle as text, so
                        ' codes that look like numbers or dates are not converted.
                        If SortbyCustomer Then XLWS.Cells(XLRow, "A").Value = Space(InDent) + "'" + sCrtItemHandle
                        If SortbyItem Then XLWS.Cells(XLRow, "B").Value = Space(InDent) + sCustName
                    End If

                    If SortByGroup Then
                        If SortbyCustomer Then XLWS.Cells(XLRow, "A").Value = Space(InDent) + sCrtItemHandle
                        If SortbyItem Then XLWS.Cells(XLRow, "A").Value = Space(InDent) + sCustName
                    End If

                    If DetailReport Then
                        ' When both value and units are shown, each line takes two rows. The pair
                        ' is shaded together, from the column after the name to sRightCol,
                        ' alternating medium and light grey between lines.
                        If PrintBoth Then
                            If UseMediumGrey Then
                                XLWS.Range(XLWS.Cells(XLRow, StartCol + 1), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBMG1, RGBMG2, RGBMG3)
                                XLWS.Range(XLWS.Cells(XLRow + 1, StartCol + 1), XLWS.Cells(XLRow + 1, sRightCol)).Interior.Color = RGB(RGBMG1, RGBMG2, RGBMG3)
                                UseMediumGrey = 0
                            Else
                                XLWS.Range(XLWS.Cells(XLRow, StartCol + 1), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBLG1, RGBLG2, RGBLG3)
                                XLWS.Range(XLWS.Cells(XLRow + 1, StartCol + 1), XLWS.Cells(XLRow + 1, sRightCol)).Interior.Color = RGB(RGBLG1, RGBLG2, RGBLG3)
                                UseMediumGrey = True
                            End If
                        End If

                        ' Values go on the line's first row and units on the second row beneath
                        ' it.
                        If ValueOnly Or PrintBoth Then
                            XLCol = StartCol
                            For I = 1 To 12
                                XLCol += 1
                                XLWS.Cells(XLRow, MthCol(I)).Value = ColumnValue(I)
                            Next I

                            If PrintBoth Then
                                XLCol = StartCol
                                For I = 1 To 12
                                    XLCol += 1
                                    XLWS.Cells(XLRow + 1, MthCol(I)).Value = ColumnUnits(I)
                                Next I
                            End If
                        End If

                        'Print Units only report
                        If UnitsOnly Then
                            ' A units-only report fills the single row with units in the month
                            ' columns.
                            XLCol = StartCol
                            For I = 1 To 12
                                XLCol += 1
                                XLWS.Cells(XLRow, MthCol(I)).Value = ColumnUnits(I)
                            Next I
                        End If
                        XLRow = StartRow
                    Else
                        ' Summary reports put the active-month count in the column right after the
                        ' name.
                        XLCol = XLCol + 1
                        XLWS.Cells(XLRow, XLCol).Value = sCrtActive
                    End If

                    ' The average cell is addressed relative to XLCol. In a CSDMI detail row,
                    ' XLCol ends at 2 + 12 = 14, so +2 gives 16, which is column P, the average
                    ' column.
                    If ValueOnly Or PrintBoth Then
                        XLWS.Cells(XLRow, TotalCol).Value = sCrtTotalValue
                        XLWS.Cells(XLRow, XLCol + 2).Value = sCrtAverageValue
                        If PrintBoth Then
                            XLWS.Cells(XLRow + 1, TotalCol).Value = sCrtTotalUnits
                            XLWS.Cells(XLRow + 1, XLCol + 2).Value = sCrtAverageUnits
                        End If

                        If RptNo = "CSDMI" And ExcludeCustomers Then
                            XLWS.Cells(XLRow, SaleAvCol).Value = sCrtSaleAverage
                            ' Moving XLCol one place right makes the following relative addresses
                            ' skip the sale-average column.
                            XLCol += 1
                        End If
                    End If

                    If UnitsOnly Then
                        XLWS.Cells(XLRow, TotalCol).Value = sCrtTotalUnits
                        XLWS.Cells(XLRow, XLCol + 2).Value = sCrtAverageUnits
                        If RptNo = "CSDMI" And (SortOption = 4 Or SortOption = 5) Then
                            ' Available and cover sit at +3 and +4, columns Q and R when starting
                            ' from column B, which match StockCol and CoverCol.
                            XLWS.Cells(XLRow, XLCol + 3).Value = sCrtAvailable
                            XLWS.Cells(XLRow, XLCol + 4).Value = sCrtCover
                        End If
                    End If

                    If RptNo = "CSDMI" And IncludeSaleOrders Then
                        XLWS.Cells(XLRow, OrderCol).Value = sCrtOrders
                        ' The order cell is coloured when the line has no invoiced total, marking
                        ' items that are on order only.
                        If AryItemTotalSales(CrtSub) = 0 Then
                            XLWS.Range(XLWS.Cells(XLRow, OrderCol), XLWS.Cells(XLRow, OrderCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                        End If

                    End If


                    ' Moves down one row, or two when both value and units were written.
                    XLRow = XLRow + 1
                    If PrintBoth Then XLRow += 1

                    SomethingPrinted = True
                    TotLines += 1
                    LinesPrinted += 1
                End If
            End If

            If SortByGroup Then GroupLines += 1

            ' The current item and line are kept as the previous values for comparison on the next
            ' pass.
            sLastItemCode = sCrtItemCode
            sLastItemName = sCrtItemName
            LastSub = CrtSub
            LastItemSub = ItemSub
            If PrintToFile Then
                ' Updating the bar and processing events keeps the window responsive during long
                ' writes.
                Progress.PBar.Value = SortSub
                Application.DoEvents()
            End If
        Next SortSub

        ' After the loop the last open subtotals are written from the outermost levels, following
        ' the same ordering as the keys. A demo cut-off skips them.
        If Not PrtCancelled Then

            If SomethingPrinted Then

                If RptNo = "SSPMTH" Then
                    PrintCustTotalFigs()
                    If SortOption = 3 Then PrintGroupTotals()
                    PrintSalespersonTotalFigs()
                Else
                    If SortbyCustomer Then
                        PrintCustTotalFigs()
                        If SortOption = 3 Then PrintGroupTotals()
                    Else
                        If SortbyItem Then
                            PrintItemTotals()
                            If SortOption = 6 Then PrintGroupTotals()
                        Else
                            If SortByGroup Then
                                If SortOption = 2 Or SortOption = 5 Then
                                    PrintGroupTotals()
                                End If
                            End If
                        End If
                    End If
                End If

                ' Without page-per-section output, the grand totals are copied into the extra
                ' total arrays. sTotalType "$" marks that values are included, and order totals
                ' pass through ItemTotalOrder* for ProcessSummaryTotals.
                If NewPageFlag = 0 Then
                    sTotalType = ""
                    For I = 1 To 12
                        If RptNo = "SSPMTH" Then
                            If UnitsOnly Or PrintBoth Then
                                XtotUnits(I) = GrTotUnits(I)
                            End If
                            If ValueOnly Or PrintBoth Then
                                XtotValue(I) = GrTotValue(I)
                                sTotalType = "$"
                            End If

                        Else
                            If SortbyCustomer Then
                                If UnitsOnly Or PrintBoth Then
                                    XtotUnits(I) = GrTotUnits(I)
                                End If
                                If ValueOnly Or PrintBoth Then
                                    XtotValue(I) = GrTotValue(I)
                                    sTotalType = "$"
                                End If

                            Else
                                If SortbyItem Then
                                    If UnitsOnly Or PrintBoth Then
                                        XtotUnits(I) = GrTotUnits(I)
                                    End If
                                    If ValueOnly Or PrintBoth Then
                                        XtotValue(I) = GrTotValue(I)
                                        sTotalType = "$"
                                    End If

                                End If

                            End If
                        End If
                    Next I
                    ItemTotalOrderUnits = GrTotalOrderUnits
                    ItemTotalOrderValue = GrTotalOrderValue

                    ProcessSummaryTotals()
                    sTotalType = ""

                End If
            Else
                'No lines to report and nothing printed
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If


        ' SortOption is cleared, so the next run must set it again before calling.
        SortOption = 0

        MainWrapup()
        Exit Sub

L2:
        ' Error 94 (invalid use of Null) is skipped without a message. Any other error is shown
        ' and execution resumes at the next statement, so the report carries on with whatever data
        ' it has.
        If Err.Number = 94 Then Resume Next
        sHdg = "Error Message"
        sTxt = "An error has occurred - " + Err.Description
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        Resume Next
    End Sub

End Module
