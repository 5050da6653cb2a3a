' Builds the Inventory Stock Alert workbook in Excel. INVALTReport reads items, suppliers,
' location quantities, a year of item sales and open sale and purchase orders through the
' AccountRight SDK, and works out each item's available quantity. It then lets the user tick the
' items, groups, locations or suppliers to include, and writes one row per selected entry in
' sorted order. Selection and ordering rest on fixed-width text keys in SortArray whose last five
' characters are a subscript back into the item or location-item arrays. FormatandPrint writes
' every item and totals row from the module-level Crt fields, so callers load those fields first;
' PrintGroupTotals and PrintSummary reuse it for totals by loading group or grand totals and
' setting sPrintType to "S". DoNewPage writes headings and sets up the sheet on its first call,
' and ReadSales adds into sales arrays that must already be sized.
Imports System.IO
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Filter
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Contact

''' <summary>
''' Module-level fields carry state between INVALTReport and its private print helpers and keep
''' their values between runs. INVALTReport clears sLastGroup, sLastSupplier, sPrintType and the
''' sales grand totals at the start of each run.
''' </summary>
Module ReportINVALT

    ''' <summary>
    ''' One flag per supplier subscript (0 To TotSupplSub + 1), set once that supplier has been put
    ''' in the tick-box list, so each supplier is listed once.
    ''' </summary>
    Dim EntryAdded() As Short                                       'Indicates whether Group has been added already (used with Groups plus Suppliers)
    ''' <summary>
    ''' ArySalesQty and ArySalesVal hold the sales quantity and tax-exclusive sales value per item
    ''' subscript. They are sized 0 To TotItemSub before ReadSales adds to them.
    ''' </summary>
    Dim AryPurchCost() As Decimal, ArySalesQty() As Decimal, ArySalesVal() As Decimal
    Dim GroupAdded() As String                                      'Indicates whether Group has been added already
    ''' <summary>
    ''' Running totals for the current group, location or supplier. Each break prints them through
    ''' PrintGroupTotals and then resets them.
    ''' </summary>
    Dim GroupTotOnHand As Double, GroupTotPurchOrderQty As Double, GroupTotSaleOrderQty As Double
    Dim GroupTotMinimum As Decimal, GroupTotReOrder As Decimal, GroupTotAvailable As Decimal
    ''' <summary>
    ''' ShowPurchaseCols and ShowSaleCols are -1/0 flags for the optional purchase and sales
    ''' columns. The group purchase totals are reset only on supplier breaks.
    ''' </summary>
    Dim GroupTotPurchCost As Double, GroupTotPurchVal As Decimal, GroupTotSaleQty As Double, GroupTotSaleVal As Decimal, ShowPurchaseCols As Short, ShowSaleCols As Short						'Amount Group Totals
    ''' <summary>
    ''' Report-wide totals; TotSalesQty and TotSalesVal are zeroed at the start of each run.
    ''' </summary>
    Dim TotPurchCost As Double, TotPurchVal As Decimal, TotSalesQty As Double, TotSalesVal As Decimal
    ''' <summary>
    ''' Text forms of the current row's figures, built by FormatandPrint from the numeric Crt fields
    ''' and then written into cells.
    ''' </summary>
    Dim sCrtAvailableQty As String, sCrtGroup As String, sCrtOnHand As String, sCrtMinLevel As String
    Dim sCrtPurchOrderQty As String, sCrtPurchCost As String, sCrtPurchVal As String, sCrtReOrderQty As String, sCrtSaleOrderQty As String, sCrtSaleQty As String, sCrtSaleVal As String, sCrtSupplier As String
    ''' <summary>
    ''' Break markers: the print loop compares the current group or location code, or the supplier
    ''' name, with these to decide when to print totals and a new heading. An empty value means no
    ''' group has been started yet.
    ''' </summary>
    Dim sLastGroup As String, sLastGroupHdg As String, sLastLocnName As String, sLastSupplier As String
    ''' <summary>
    ''' sPrintType is "" for an item row and "S" while PrintSummary writes a totals row; sTotHeading
    ''' is the label written in column A of a totals row.
    ''' </summary>
    Dim sPrintType As String, sSortListName As String, sTotHeading As String
    ''' <summary>
    ''' sXAvailable is the padded availability field of a sort key; sRequired is the Required column
    ''' text, left empty when nothing needs ordering.
    ''' </summary>
    Dim sXAvailable As String, sXSelectedGrp As String, sXShowGroup As String, sXSortGroup As String, sRequired As String
    ''' <summary>
    ''' Units needed to reach the minimum level; being an Integer, it is rounded whenever it is
    ''' assigned a Decimal difference.
    ''' </summary>
    Dim XRequired As Integer
    ''' <summary>
    ''' Values for the row about to be written. FormatandPrint reads only these, so item rows, group
    ''' totals and grand totals all load them before calling it.
    ''' </summary>
    Dim CrtOnHandV As Decimal, CrtPurchOrderQtyV As Double, CrtSaleOrderQtyV As Decimal, CrtAvailableQty As Decimal, CrtReOrderQtyV As Decimal, CrtSaleQtyV As Double, CrtSaleValV As Decimal, CrtPurchCostV As Decimal, CrtPurchValV As Decimal
	''' <summary>
	''' Excel column letters for the optional sales and purchase columns, taken from the next free
	''' letters when the report starts.
	''' </summary>
	Dim PurchCostCol As String, PurchValCol As String, SalesQtyCol As String, SalesValCol As String

    ''' <summary>
    ''' The order of steps matters. Items and suppliers must be read before the location, sales and
    ''' order arrays are sized from TotItemSub. Available quantities must then be worked out before
    ''' the tick-box lists and sort keys are built, because both filter on them.
    ''' </summary>
    Public Sub INVALTReport(ByRef RptNo)

'Reads all inventory items + orders and prints report


        MaxArySub% = 10                                         'Should match the inital DIM dimension - 1

        ' S4 has two uses: first the count of groups put in the tick-box list, which the group
        ' filter loops over, then the count of rows written in the current group.
        Dim S4 As Short, MaxS2Sub As Short
        Dim dX As Double, X As Decimal
        Dim TotOnHand As Double, TotAvailable As Decimal, TotMinimum As Double, TotReOrder As Decimal, TotPurchOrderQty As Double, TotSaleOrderQty As Double

        ' Field width handed to PrepareFigs for every formatted figure.
        NbrWdth = 12
        S4 = 0                                                 'Nbr of LastGroup found

        GroupNameLen% = 25                      'Length of Group Name
        LongestItemCode% = 0
        NewPage = 0
        ' -1 means a heading must come before the next row, so the first pass of the print loop
        ' calls DoNewPage.
        NeedHdg = -1
        PageNbr% = 0
        PrtCancelled% = 0
        RptItemCodeLen% = 30
        ShowPrtDialog = -1
        SomethingPrinted% = 0
        TotLines% = 0
        TotTBItems% = 0

        TotOnHand = 0
        TotAvailable = 0
        TotMinimum = 0
        TotReOrder = 0
        TotPurchOrderQty = 0
        TotSaleOrderQty = 0
        TotSalesQty = 0
        TotSalesVal = 0
        sTotHeading = ""
        sLastGroup = ""
        sLastSupplier = ""
        sPrintType = ""

        'main entry point for Stock Alert report
        ' get its dates and filters, read data and then show on screen or print
        sX = Date.Today.ToString("dd/MM/yyyy")                      'Just on a year ago

        ' Day, month and year are cut from the dd/MM/yyyy text. DateSerial accepts a zero or
        ' negative day and counts back through earlier months, so DD - 364 gives the date 364 days
        ' before today.
        DD = Val(Mid$(sX, 1, 2))
        MM = Val(Mid$(sX, 4, 2))
        YY = Val(Mid$(sX, 7, 4))
        sFromDate = DateSerial(YY, MM, DD - 364)

        ' Rebuilds yyyy-MM-dd from the text of sFromDate by position, which relies on that text
        ' being in dd/MM/yyyy order with a four-digit year at the end.
        sODBCFromDate = Right$(sFromDate, 4) & "-" & Mid$(sFromDate, 4, 2) & "-" & Mid$(sFromDate, 1, 2)

        sX = Date.Today.ToString("dd/MM/yyyy")
        sTodaysDate = sX
        sToDate = sX
        Call FlipDateNZ(sX)

        TodayFlipped = sX
        sX = sToDate
        Call FlipDateNZ(sX)
        sFlippedToDate = sX

        If sFlippedToDate < TodayFlipped Then
            N% = MsgBox("Please select an End Date after Today", vbOKCancel, "Date Selection")  'ODBC$ and sFromDate$ are already pre-set to an appropriate date
        Else        '  Set the dates appropriately for this report
            ' SetDatesForODBC fills the query dates, including sODBCToDate, which ReadSales uses
            ' as the upper bound of its invoice date filter.
            Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
            'sFromDayNbr$, sToDayNbr$ are DayNumbers of the Serial Dates sFromDate$ and sToDate$ - see SetDatesForODBC for more details
            Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
            'also set ReportDate for printing on reports

            ReportDate = sTodaysDate & " to " & sToDate

            AllEntries% = -1                                     'Flag to show all Items
            sListType$ = ""

            If EscapeKeyPressed Then Exit Sub           'In case it was pressed with a Date Selection Panel
            FilterINVALT.ShowDialog()                           'Show the form to get the Sorts etc required
            If ExitOkay = False Then
                Call MainWrapup()
                Exit Sub
            End If                                  'In case it was pressed with the FilterINVALT Panel

            ' Keeps at most one of these four sort flags: the first true one in the order
            ' Available, Item, Group, Sales wins. For example, Item and Sales both set leaves only
            ' Item. SortBySupplier and SortByLocation are not touched here.
            If SortbyAvailable Then         'Only one sort allowed - priority is Available, Item, Grp, Sales, Supplier
                SortbyItem = False : SortByGroup = False : SortbySales = False
            End If
            If SortbyItem Then
                SortbyAvailable = False : SortByGroup = False : SortbySales = False
            End If
            If SortByGroup Then
                SortbyItem = False : SortbyAvailable = False : SortbySales = False
            End If
            If SortbySales Then
                SortbyItem = False : SortbyAvailable = False : SortByGroup = False
            End If

            Select Case StockAlertFormat
                Case "L", "P" 'Do nothing, they are the only two allowed
                Case Else
                    StockAlertFormat = "L"
            End Select
            'default Landscape

            Select Case StockAlertReport
                ' ALL lists every item, ORD only items short of their minimum by at least one
                ' unit, and SOH only items whose available quantity is not zero; any other value
                ' becomes ALL.
                Case "ALL", "ORD", "SOH"
                    'Nothing to do
                Case Else
                    StockAlertReport = "ALL"
            End Select

            ' Purchase columns are switched off here, so each ShowPurchaseCols branch in this
            ' report is skipped; only the sales columns depend on ShowSalesPrice.
            ShowPurchaseCols = 0  '
            ShowSaleCols = 0
            If ShowSalesPrice <> 0 Then ShowSaleCols = -1

            FilterINVALT.Dispose()

            SortList = SortList
            SelectedList = SelectedList
            SelectedListID = SelectedListID
            sSelectedListName = "" : sSelectedListText = ""
            ' The location arrays start with a single slot and are grown with Preserve once the
            ' number of location-item rows is known.
            If SortByLocation Then
                MaxLocnItemSub = 0
                ReDim LocnItemCode$(0 To MaxLocnItemSub)
                ReDim LocnLocnSub(0 To MaxLocnItemSub)
                ReDim LocnItemSub(0 To MaxLocnItemSub)
                ReDim LocnQtyOnHand!(0 To MaxLocnItemSub)
                ReDim LocnSellOrders!(0 To MaxLocnItemSub)
                ReDim LocnBuyOrders!(0 To MaxLocnItemSub)
                ReDim LocnSalesQty!(0 To MaxLocnItemSub)
                ReDim LocnSalesAmt@(0 To MaxLocnItemSub)
            End If

            ' With a specific list chosen, the loop takes that list's name and, when one list
            ' entry is picked, that entry's text. SelectedListID 0 means every entry of the list
            ' is allowed.
            If SelectedList > 0 Then         'Find out the name of the currently selected List
                ' and possibly the Text for it
                For I% = 1 To TotListSub
                    If CustomListNbr(I%) = SelectedList Then
                        sSelectedListName = CustomListName$(I%)
                    End If
                    If SelectedListID > 0 Then
                        If CustomListID%(I%) = SelectedListID Then
                            sSelectedListText = CustomListText$(I%) : Exit For
                        End If
                    End If
                Next I%
                If SelectedListID = 0 Then sSelectedListText = " All entries"
            Else
                'Find out which List has been selected
                For ListSub = 1 To TotListSub
                    'can only print one List at a time
                    If SortList = 1 And CustomListNbr(ListSub) = 1 Then sSelectedListName = CustomListName$(ListSub) : Exit For
                    If SortList = 2 And CustomListNbr(ListSub) = 2 Then sSelectedListName = CustomListName$(ListSub) : Exit For
                    If SortList = 3 And CustomListNbr(ListSub) = 3 Then sSelectedListName = CustomListName$(ListSub) : Exit For
                Next ListSub
            End If

            ' Group sorting needs a list to take groups from, so with neither a selected list nor
            ' a sort list it falls back to item order. Otherwise sSortListName becomes the name of
            ' the item-type ("I") custom list numbered SortList.
            If SortByGroup Then
                If SelectedList = 0 And SortList = 0 Then
                    SortByGroup = False : SortbyItem = True                            'Seems that user is unwilling to choose a Group
                Else
                    N% = SortByGroup
                    For I% = 1 To TotListSub
                        If CustomListNbr(I%) = SortList And CustomListType(I%) = "I" Then sSortListName$ = CustomListName$(I%) : Exit For
                        'Find out which List has been selected
                    Next I%
                End If
            End If

            If (SortBySupplier Or ShowSupplier) Then
                If SuppliersHaveBeenReadByID = False Then
                    'Since printed in Address Format, MUST read by Format and sort AFTER reading
                    ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
                    If EscapeKeyPressed Then Exit Sub
                End If
                ' With no suppliers, a supplier sort or supplier column cannot be built, so the
                ' report stops before items are read.
                If TotSupplSub = 0 Then
                    sTxt$ = "No Suppliers found for this report "
                    iMsgR = MsgBox(sTxt$, vbOKOnly, "No Suppliers for report")
                    Exit Sub
                End If
            End If

            InventoryOnly = True
            ' Items are reread only when neither an inventory-only read nor a full read is held.
            ' Both flags are cleared once available quantities are worked out, so the next run
            ' rereads.
            If HaveReadInventoryItems = False And FullItemsHaveBeenRead = False Then
                LongestItemCode% = 0 : LongestItemName% = 0
TryAgain:
                ReadItemsByID(MaxItemSub%, TotItemSub&)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
                ' Not of -1 (True) is 0, so this repeats the read while TimeOutError is still set
                ' after ReadItemsByID returns.
                If (Not TimeOutError) = 0 Then GoTo TryAgain
            End If

            ' From here on, TotItemSub sizes every per-item array.
            If TotItemSub& = 0 Then
                sTxt$ = "No Items found in the data file"
                iMsgR = MsgBox(sTxt$, vbOKOnly, "No data for report")
                Call MainWrapup()
                Exit Sub
            End If

            ' SpecialItemSupplierSub maps each item subscript to its supplier subscript, with 0
            ' when the item's supplier UID is not found; such items later show as No Supplier
            ' allocated. BinarySearch needs ArySupplUID in UID order.
            If SortbySupplier Or ShowSupplier Then
                ' Link the Items to their Suppliers
                ReDim SpecialItemSupplierSub(0 To TotItemSub&)
                For ItemSub& = 1 To TotItemSub&
                    sCrtSupplUID = InvItemSupplierUID(ItemSub&)
                    SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)
                    If SupplSub > 0 Then SpecialItemSupplierSub(ItemSub&) = SupplSub : InvItemSupplierSub(ItemSub&) = SupplSub
                Next ItemSub&
            End If

            ' Preserve keeps the rows already loaded while the arrays are sized to MaxLocnItemSub.
            ' One entry for each location and item with stock or orders there, as Inventory
            ' Locations works them out from the lines that name a location.
            If SortByLocation Then
                ' A False result from ReadLocnQuantities ends the report. LcnQty, LcnSold and
                ' LcnBought, read below, are indexed by location and then by item.
                If Not ReadLocnQuantities(Date.Today.ToString("yyyyMMdd")) Then Call MainWrapup() : Exit Sub
                ' The first pass counts location-item pairs with any stock, sales orders or
                ' purchase orders. For example, 3 locations by 100 items with 40 non-zero pairs
                ' adds 40 to MaxLocnItemSub.
                For LocnSub = 1 To TotLocnSub
                    For ItemSub& = 1 To TotItemSub&
                        If LcnQty(LocnSub, ItemSub&) <> 0 Or LcnSold(LocnSub, ItemSub&) <> 0 Or LcnBought(LocnSub, ItemSub&) <> 0 Then MaxLocnItemSub += 1S
                    Next ItemSub&
                Next LocnSub
                'Need to redim the arrays that handle this data
                ReDim Preserve LocnLocnIDent$(0 To MaxLocnItemSub)
                ReDim Preserve LocnItemCode$(0 To MaxLocnItemSub)
                ReDim Preserve LocnLocnSub(0 To MaxLocnItemSub)
                ReDim Preserve LocnItemSub(0 To MaxLocnItemSub)
                ReDim Preserve LocnQtyOnHand!(0 To MaxLocnItemSub)
                ReDim Preserve LocnSalesQty!(0 To MaxLocnItemSub)
                ReDim Preserve LocnSalesAmt@(0 To MaxLocnItemSub)
                ReDim Preserve LocnSellOrders!(0 To MaxLocnItemSub)
                ReDim Preserve LocnBuyOrders!(0 To MaxLocnItemSub)
                ' The second pass applies the same test in the same order, so TotLocnItemSub ends
                ' equal to that count. Each row records its location and item subscripts and the
                ' location quantities.
                TotLocnItemSub = 0
                For LocnSub = 1 To TotLocnSub
                    For ItemSub& = 1 To TotItemSub&
                        If LcnQty(LocnSub, ItemSub&) = 0 And LcnSold(LocnSub, ItemSub&) = 0 And LcnBought(LocnSub, ItemSub&) = 0 Then Continue For
                        TotLocnItemSub += 1S : LocnLocnSub(TotLocnItemSub) = LocnSub : LocnItemSub(TotLocnItemSub) = ItemSub&
                        LocnLocnIDent$(TotLocnItemSub) = Locn_Code$(LocnSub) : LocnItemCode$(TotLocnItemSub) = InvItemCode$(ItemSub&)
                        LocnQtyOnHand!(TotLocnItemSub) = LcnQty(LocnSub, ItemSub&)
                        LocnSellOrders!(TotLocnItemSub) = LcnSold(LocnSub, ItemSub&) : LocnBuyOrders!(TotLocnItemSub) = LcnBought(LocnSub, ItemSub&)
                    Next ItemSub&
                Next LocnSub
            End If

            ' The sales arrays are sized before ReadSales adds to them. The sales window starts
            ' 364 days before sToDate and ends at sODBCToDate.
            If ShowSaleCols Or SortbySales Then
                'Read all the sale quantities and values
                ReDim ArySalesQty(0 To TotItemSub&)     'Sale quantities for Items
                ReDim ArySalesVal(0 To TotItemSub&)     'Sale values for Items
                sX = sToDate
                DD = Val(Mid$(sX, 1, 2))
                MM = Val(Mid$(sX, 4, 2))
                YY = Val(Mid$(sX, 7, 4))
                sFromDate = DateSerial(YY, MM, DD - 364)
                sODBCFromDate = Right$(sFromDate, 4) & "-" & Mid$(sFromDate, 4, 2) & "-" & Mid$(sFromDate, 1, 2)
                Call ReadSales()
            End If

            ' Twelve monthly buckets (1 To 12) of sale and purchase order quantity and value per
            ' item; only the quantities are summed below.
            ReDim AryOrderItemSub(0 To TotItemSub&)
            ReDim ArySaleOrderQty%(12, 0 To TotItemSub&)
            ReDim ArySaleOrderVal@(12, 0 To TotItemSub&)
            ReDim AryPurchOrderQty%(12, 0 To TotItemSub&)
            ReDim AryPurchOrderVal@(12, 0 To TotItemSub&)


            ' ie. AryOrderItemSub&(X&) references the corresponding ArySaleOrderVal@(1-12,X&) & ArySaleOrderQty(1-12,X&)
            sX = sToDate
            DD = Val(Mid$(sX, 1, 2))
            MM = Val(Mid$(sX, 4, 2))
            YY = Val(Mid$(sX, 7, 4))
            ' The order window starts 183 days before sToDate, about six months back.
            sFromDate = DateSerial(YY, MM, DD - 183)
            sODBCFromDate = Right$(sFromDate, 4) & "-" & Mid$(sFromDate, 4, 2) & "-" & Mid$(sFromDate, 1, 2)

            ' If the end month is not after this month, 12 is added to wrap into the next year.
            ' For example, this month 11 and end month 2 gives 14 - 11 + 1 = 4, which the next
            ' line lifts to 12.
            ThisMM = Val(Mid$(sTodaysDate, 4, 2))
            MM = Val(Mid$(sToDate, 4, 2))
            If MM <= ThisMM Then MM = MM + 12 'Work out nbr of Months between now and the End Date
            NbrMths = MM - ThisMM + 1
            If NbrMths >= 1 And NbrMths <= 12 Then NbrMths = 12

            sX = sAPIToDatePlusOne

            ' The committed and on-order figures below come only from ArySaleOrderQty and
            ' AryPurchOrderQty, summed after these two calls.
            Call INVAVM_SaleItemOrders()
            Call INVAVM_PurchaseItemOrders()

            For ItemSub& = 1 To TotItemSub&
                ' Calculate the Commited amount by adding up the next 12 months Orders
                ' and Stock on Order by adding up the next 12 months of Purchase orders
                InvItemQtyCommitted@(ItemSub&) = 0 : InvItemQtyOnOrder@(ItemSub&) = 0
                For I% = 1 To 12
                    InvItemQtyCommitted@(ItemSub&) += ArySaleOrderQty%(I%, ItemSub&)
                    InvItemQtyOnOrder@(ItemSub&) += AryPurchOrderQty%(I%, ItemSub&)
                Next I%
                'This calculates the Available Amount for all Items (since available may be sort by)
                InvItemQtyAvailable@(ItemSub&) = InvItemQtyOH@(ItemSub&) - InvItemQtyCommitted@(ItemSub&) + InvItemQtyOnOrder@(ItemSub&)
                sX$ = InvItemCode$(ItemSub&)
            Next ItemSub&
            ' The item file's own figures are replaced above, so the next report reads the items afresh.
            HaveReadInventoryItems = False : FullItemsHaveBeenRead = False

            ' The tick-box list is emptied before one of the four branches below fills it with
            ' groups, locations, suppliers or items.
            FilterTickBoxes.LstGroup.Items.Clear()

            If SortByGroup Then
                'populate the list of possible Groups
                TotGroupSub = 0
                MaxGroupSub = 0
                ReDim GroupAdded$(0 To MaxGroupSub)
                ReDim GroupName$(0 To MaxGroupSub)
                For ListSub = 1 To TotListSub
                    sX = ""
                    If SortList = 1 And CustomListType$(ListSub) = "I" And CustomListNbr%(ListSub) = 1 Then sX = CustomListText$(ListSub)
                    If SortList = 2 And CustomListType$(ListSub) = "I" And CustomListNbr%(ListSub) = 2 Then sX = CustomListText$(ListSub)
                    If SortList = 3 And CustomListType$(ListSub) = "I" And CustomListNbr%(ListSub) = 3 Then sX = CustomListText$(ListSub)
                    If sX <> "" Then
                        TotGroupSub = TotGroupSub + 1
                        If TotGroupSub > MaxGroupSub Then
                            MaxGroupSub = MaxGroupSub + 20
                            ReDim Preserve GroupAdded$(0 To MaxGroupSub)
                            ReDim Preserve GroupName$(0 To MaxGroupSub)
                        End If
                        GroupName$(TotGroupSub) = sX
                    End If
                Next ListSub
                TotGroupSub += 1
                If TotGroupSub > MaxGroupSub Then
                    MaxGroupSub = MaxGroupSub + 20
                    ReDim Preserve GroupAdded$(0 To MaxGroupSub)
                    ReDim Preserve GroupName$(0 To MaxGroupSub)
                End If
                GroupName$(TotGroupSub) = "No Group allocated"

                'Now allow user to select Groups to be printed
                FilterTickBoxes.CurrentArray = "INVALT"
                ' S4 counts entries as they go into GroupAdded, keeping GroupAdded positions equal
                ' to tick-box positions; every box starts ticked.
                S4 = 0 : MaxS2Sub = 10
                ReDim AryTBItemSelected(0 To TotGroupSub)
                ReDim TickBoxUID(0 To TotGroupSub)

                For CrtSub% = 1 To TotGroupSub 'Populate the Tick Box List with the Groups
                    sXGroup$ = GroupName$(CrtSub%)
                    S4 += 1 : GroupAdded$(S4) = sXGroup$
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sXGroup$, CrtSub%))
                    TickBoxUID$(S4) = 0                     'Initialise the TickBox array
                Next CrtSub%
                FilterTickBoxes.TotTBSub% = TotGroupSub          'Total Items in TickBox List
                For I% = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I%, True)    'Mark every entry as selected
                Next I%
                FilterTickBoxes.Text = "Groups"
                FilterTickBoxes.LblHeading.Text = "Select your Groups"
                FilterTickBoxes.CanPreSelect = 0
                FilterTickBoxes.Showing = 0 'Set this flag so that each TickBox selection can turn on the displayed flag
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    Call MainWrapup()
                    Exit Sub
                End If

            ElseIf SortByLocation Then                  'Setup the Location ListBox
                ' Each location is listed once: TickBoxEntryAdded guards against a repeated UID.
                ' The location subscript is both the entry's value and the index the location
                ' filter tests in AryTBItemSelected.
                ReDim AryTBItemSelected(0 To TotLocnSub)
                ReDim TickBoxUID(0 To TotLocnSub)
                Dim TickBoxEntryAdded(0 To TotLocnSub) As Short
                FilterTickBoxes.CurrentArray = "INVALT"
                For CrtSub% = 1 To TotLocnSub
                    sCrtLocnUID$ = Locn_UID$(CrtSub%)
                    LocnSub = 0
                    ' Takes the first location with this UID, so a duplicate UID maps to the
                    ' earlier location and is then skipped as already added.
                    For I% = 1 To TotLocnSub
                        If Locn_UID$(I%) = sCrtLocnUID$ Then LocnSub = I : sX$ = Locn_Code$(I%) : Exit For
                    Next I%
                    If LocnSub > 0 Then
                        If TickBoxEntryAdded(LocnSub) <> 0 Then Continue For
                        TickBoxEntryAdded(LocnSub) = True
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(Locn_Code$(LocnSub) & "   " & Locn_Name$(LocnSub), LocnSub))
                        TickBoxUID$(LocnSub) = Locn_UID$(LocnSub)
                    End If
                Next CrtSub%
                FilterTickBoxes.TotTBSub% = TotLocnSub          'Total Items in TickBox List
                For I% = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I%, True)    'Mark every entry as selected
                Next I%
                FilterTickBoxes.Text = "Locations"
                FilterTickBoxes.LblHeading.Text = "Select your Locations"
                FilterTickBoxes.CanPreSelect = 0
                FilterTickBoxes.Showing = 0 'Set this flag so that each TickBox selection can turn on the displayed flag
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    Call MainWrapup()
                    Exit Sub
                End If

            ElseIf SortBySupplier Then
                If SuppliersHaveBeenReadByID = False Then ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
                'now setup the Suppliers ListBox
                ReDim AryTBItemSelected(0 To TotSupplSub + 1)
                ReDim TickBoxUID(0 To TotSupplSub + 1)
                ReDim EntryAdded(0 To TotSupplSub + 1)
                FilterTickBoxes.CurrentArray = "INVALT"

                For CrtSub% = 1 To TotSupplSub + 1 'Need to add extra entry for No suppliers
                    If CrtSub% <= TotSupplSub Then
                        sCrtSupplUID$ = ArySupplUID$(CrtSub%)
                        If sCrtSupplUID$ <> "" Then
                            SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)
                            If SupplSub > 0 Then
                                If EntryAdded(SupplSub) = 0 Then
                                    EntryAdded(SupplSub) = True
                                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySupplName$(SupplSub), SupplSub))
                                End If
                            End If
                        End If
                    Else
                        ' Added on the final pass, after all real suppliers.
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(" No Supplier allocated", SupplSub + 1))
                    End If
                Next CrtSub%
                FilterTickBoxes.TotTBSub% = TotSupplSub + 1          'Total Items in TickBox List
                For I% = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I%, True)    'Mark every entry as selected
                Next I%
                FilterTickBoxes.Text = "Suppliers"
                FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
                FilterTickBoxes.CanPreSelect = 0
                FilterTickBoxes.Showing = 0 'Set this flag so that each TickBox selection can turn on the displayed flag
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    Call MainWrapup()
                    Exit Sub
                End If
            Else
                ' Item list: one entry per item that passes the ORD and list filters, with the
                ' item subscript as the entry value.
                ReDim AryTBItemSelected(0 To TotItemSub&)
                ReDim TickBoxUID(0 To TotItemSub&)
                TickBoxEntries = 0
                FilterTickBoxes.LstGroup.Items.Clear()

                FilterTickBoxes.CurrentArray = "INVALT"
                For ItemSub& = 1 To TotItemSub&
                    'only include Reorder items
                    If StockAlertReport$ = "ORD" Then
                        ' For example, minimum 10 and available 7.6 gives 2.4, stored as 2, so the
                        ' item is kept. Available 9.6 gives 0.4, stored as 0, so it is skipped.
                        If InvItemQtyAvailable@(ItemSub&) < InvItemMinimumLevel@(ItemSub&) Then
                            XRequired% = InvItemMinimumLevel@(ItemSub&) - InvItemQtyAvailable@(ItemSub&)
                        Else
                            XRequired% = 0
                        End If
                        If XRequired% < 1 Then Continue For
                    End If
                    If SelectedList = 1 Then sX$ = InvItemList1Text$(ItemSub&)
                    If SelectedList = 2 Then sX$ = InvItemList2Text$(ItemSub&)
                    If SelectedList = 3 Then sX$ = InvItemList3Text$(ItemSub&)
                    ' An item passes when every entry of the list is allowed or when its text for
                    ' the selected list equals SelectedListText.
                    If SelectedListID = 0 Or sX$ = SelectedListText Then
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvItemCode$(ItemSub&) & "  " & InvItemName$(ItemSub&), ItemSub&))
                        TickBoxUID$(ItemSub&) = InvItemUID$(ItemSub&) 'I& is equal to the INVITM Sub, but other references will have origianlly come from the filtered data set
                        TickBoxEntries = TickBoxEntries + 1
                        ' The longest code seen sets FullItemCodeLen, the width of the item-code
                        ' field in every sort key.
                        If Len(InvItemCode$(ItemSub&)) > FullItemCodeLen Then FullItemCodeLen = Len(InvItemCode$(ItemSub&))
                    End If
                Next
                ' Nothing to list ends the report here.
                If TickBoxEntries = 0 Then
                    N% = MsgBox("No Items found matching your selection", vbOKCancel, "No matching Items")
                    Exit Sub
                End If
                FilterTickBoxes.TotTBSub% = TickBoxEntries          'Total Items in TickBox List
                For I% = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I%, True)    'Mark every entry as selected
                Next I%
                FilterTickBoxes.Text = "Items"
                FilterTickBoxes.LblHeading.Text = "Select your Items"
                ' Only the item list allows pre-selection and sets Showing to -1; the group,
                ' location and supplier lists set both to 0.
                FilterTickBoxes.CanPreSelect = -1
                FilterTickBoxes.Showing = -1

                FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)                 'in case it was already loaded - will add

                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    Call MainWrapup()
                    Exit Sub
                End If
            End If
            If NbrSelected% = 0 Then
                'presumes that close was pressed
                Call MainWrapup()
                Exit Sub
            End If

            ' For one fixed company serial number the body font is 8; it is set back to 9 just
            ' before MainWrapup at the end of the run.
            If CompanySerialNumber = "649384302022" Then BodyFont% = 8       'make this report with a smaller font

            ' Saved page lengths take priority; otherwise a 9-point body font gives 66 portrait
            ' and 48 landscape lines. The report uses the landscape count, with PrnOrient 2.
            If PTLines% > 0 Then
                PtrtLines% = PTLines% : LscpLines% = LSLines
            Else
                If BodyFont% = 9 Then PtrtLines% = 66 : LscpLines% = 48
            End If
            RptLines% = LscpLines%
            PrnOrient% = 2

            sX$ = "ABCDEFGHIJKLMNOP"
            NextCol = 9 : sRightCol = "H"
            If ShowSaleCols <> 0 Then
                SalesQtyCol$ = Mid$(sX$, NextCol, 1) : NextCol += 1
                SalesValCol$ = Mid$(sX$, NextCol, 1) : NextCol += 1
                sRightCol$ = SalesValCol$
            End If
            If ShowPurchaseCols <> 0 Then
                PurchCostCol$ = Mid$(sX$, NextCol, 1) : NextCol += 1
                PurchValCol$ = Mid$(sX$, NextCol, 1) : NextCol += 1
                sRightCol$ = PurchValCol$
            End If

            ' SortLen is the lead field width plus FullItemCodeLen plus 5 for the subscript. For
            ' example, a code length of 10 with the Available sort gives 15 + 10 + 5 = 30.
            If SortbyItem Then
                SortLen = FullItemCodeLen + 5
            ElseIf SortbyAvailable Then
                SortLen = 15 + FullItemCodeLen + 5
            ElseIf SortByGroup Then
                SortLen = 40 + FullItemCodeLen + 5
            ElseIf SortByLocation Then
                SortLen = 40 + FullItemCodeLen + 5
            ElseIf SortbySales Then
                SortLen = 20 + FullItemCodeLen + 5
            ElseIf SortBySupplier Then
                SortLen = 35 + FullItemCodeLen + 5
            End If

            ' One key per ticked item; the item's own subscript indexes AryTBItemSelected. SOH
            ' skips items whose available quantity is exactly zero, and ORD skips items not short
            ' by at least one unit.
            If SortbyAvailable Or SortbyItem Or SortbySales Then             'Only these sorts are currently supported
                ReDim SortArray$(0 To TotItemSub&)
                SortSub% = 0
                For CrtSub% = 1 To TotItemSub&
                    sXItemCode$ = Left$(InvItemCode$(CrtSub%), FullItemCodeLen)
                    If AryTBItemSelected(CrtSub%) = 0 Then Continue For
                    If StockAlertReport$ = "SOH" Then
                        If InvItemQtyAvailable@(CrtSub%) = 0 Then Continue For
                    End If
                    If StockAlertReport$ = "ORD" Then
                        If InvItemQtyAvailable@(CrtSub%) < InvItemMinimumLevel@(CrtSub%) Then
                            XRequired% = InvItemMinimumLevel@(CrtSub%) - InvItemQtyAvailable@(CrtSub%)
                        Else
                            XRequired% = 0 : sRequired$ = ""
                        End If
                        If XRequired% < 1 Then Continue For
                    End If

                    ' The availability field is hundredths of a unit, rounded, plus 1,000,000 so
                    ' values down to -10,000 units stay non-negative. It is then zero-padded to 15
                    ' characters so text order matches number order. For example, 12.5 gives
                    ' "000000001001250", and -3 gives "000000000999700", which sorts first.
                    If SortbyAvailable Then
                        CrtAvailableQty@ = InvItemQtyAvailable@(CrtSub%)
                        dX# = CrtAvailableQty@ * 100
                        X@ = dX#
                        Call Roundup(X@, 0)
                        dX# = X@
                        dX# += 1000000#
                        sXAvailable$ = dX#
                        Do : If Len(sXAvailable$) < 15 Then sXAvailable$ = "0" & sXAvailable$ Else Exit Do
                        Loop

                    End If
                    If SortbySales Then
                        'Need - ve in order to make the Sort order correct on big to small
                        TotV@ = ArySalesVal(CrtSub%)
                        ' The sales value is rounded and subtracted from 1,000,000, then padded to
                        ' 20 characters. In an ascending text sort bigger sellers therefore come
                        ' first: sales of 2500 give 997500, ahead of sales of 100 at 999900.
                        Call Roundup(TotV@, 0)
                        TotV@ = 1000000 - TotV@
                        sCrtSaleVal$ = TotV@
                        Do : If Len(sCrtSaleVal$) < 20 Then sCrtSaleVal$ = "0" & sCrtSaleVal$ Else Exit Do
                        Loop
                    End If

                    ' Five-digit zero-padded subscript; for example, 42 becomes "00042". It ends
                    ' every key, so Val of the last five characters recovers the subscript, and
                    ' equal lead fields still give distinct keys.
                    sXSub$ = CrtSub%
                    Do : If Len(sXSub$) < 5 Then sXSub$ = "0" & sXSub$ Else Exit Do
                    Loop         'To try to ensure not printing records twice

                    SortSub% = SortSub% + 1
                    ' Each key starts as SortLen blanks and is filled with Mid$ statements, so
                    ' every field keeps its fixed start even when the value is shorter. For
                    ' example, code "AB" with FullItemCodeLen 10 leaves 8 spaces before the
                    ' subscript.
                    If SortbyItem Then
                        SortArray$(SortSub%) = Space$(SortLen)
                        Mid$(SortArray(SortSub%), 1, FullItemCodeLen) = sXItemCode$
                        Mid$(SortArray$(SortSub%), FullItemCodeLen + 1, 5) = sXSub$
                    ElseIf SortbyAvailable Then
                        SortArray$(SortSub%) = Space$(SortLen)
                        Mid$(SortArray$(SortSub%), 1, 15) = sXAvailable$
                        Mid$(SortArray$(SortSub%), 15 + 1, FullItemCodeLen) = sXItemCode$
                        Mid$(SortArray$(SortSub%), 15 + FullItemCodeLen + 1, 5) = sXSub$
                    ElseIf SortbySales Then
                        SortArray$(SortSub%) = Space$(SortLen)
                        Mid$(SortArray$(SortSub%), 1, 20) = sCrtSaleVal$
                        Mid$(SortArray$(SortSub%), 20 + 1, FullItemCodeLen) = sXItemCode$
                        Mid$(SortArray$(SortSub%), 20 + FullItemCodeLen + 1, 5) = sXSub$
                    End If
                Next CrtSub%
                TotSortSub% = SortSub%
            End If

            ' Group keys hold 40 characters of the item's group text for the sort list, then its
            ' code and subscript. Items in an unticked group are skipped by finding the group's
            ' position in GroupAdded and testing AryTBItemSelected at that position.
            If SortByGroup Then
                ReDim SortArray$(0 To TotItemSub&)
                SortSub% = 0
                For CrtSub% = 1 To TotItemSub&
                    sXItemCode$ = Left$(InvItemCode$(CrtSub%), FullItemCodeLen)
                    If StockAlertReport$ = "SOH" Then
                        If InvItemQtyAvailable@(CrtSub%) = 0 Then GoTo GotThisGroup
                    End If
                    If SortList = 1 Then sXItemGroup = InvItemList1Text$(CrtSub%)
                    If SortList = 2 Then sXItemGroup = InvItemList2Text$(CrtSub%)
                    If SortList = 3 Then sXItemGroup = InvItemList3Text$(CrtSub%)
                    ' An empty list text matches the extra No Group allocated entry added to the
                    ' tick-box list.
                    If sXItemGroup = "" Then sXItemGroup = "No Group allocated"
                    For I% = 1 To S4
                        If GroupAdded$(I%) = sXItemGroup AndAlso AryTBItemSelected(I%) = 0 Then GoTo GotThisGroup
                    Next I%
                    sXGroup$ = Left$(sXItemGroup, 40)
                    sXSub$ = CrtSub%
                    Do : If Len(sXSub$) < 5 Then sXSub$ = "0" & sXSub$ Else Exit Do
                    Loop         'To try to ensure not printing records twice
                    SortSub% = SortSub% + 1
                    SortArray$(SortSub%) = Space$(SortLen)
                    Mid$(SortArray(SortSub%), 1, 40) = sXGroup$
                    Mid$(SortArray(SortSub%), 40 + 1, FullItemCodeLen) = sXItemCode$
                    Mid$(SortArray$(SortSub%), 40 + FullItemCodeLen + 1, 5) = sXSub$
GotThisGroup:
                Next CrtSub%
            End If

            ' Supplier keys use the first 35 characters of the supplier name. Items with no
            ' supplier share the " No Supplier allocated" text and are not tested against the tick
            ' boxes.
            If SortBySupplier Then
                ReDim SortArray$(0 To TotItemSub&)
                SortSub% = 0
                For CrtSub% = 1 To TotItemSub&

                    sXItemCode$ = Left$(InvItemCode$(CrtSub%), FullItemCodeLen)
                    SupplSub = SpecialItemSupplierSub(CrtSub%)
                    If SupplSub > 0 Then
                        If AryTBItemSelected(SupplSub) = 0 Then GoTo GotThisSupplier
                        sCrtSupplier$ = Left$(ArySupplName(SupplSub), 35)
                    Else
                        sCrtSupplier$ = " No Supplier allocated"
                    End If

                    If StockAlertReport$ = "SOH" Then
                        If InvItemQtyAvailable@(CrtSub%) = 0 Then GoTo GotThisSupplier
                    End If
                    If SelectedList = 1 Then sX$ = InvItemList1Text$(CrtSub%)
                    If SelectedList = 2 Then sX$ = InvItemList2Text$(CrtSub%)
                    If SelectedList = 3 Then sX$ = InvItemList3Text$(CrtSub%)
                    If SelectedListID = 0 Or sX$ = SelectedListText Then
                        sXSub$ = CrtSub%
                        Do : If Len(sXSub$) < 5 Then sXSub$ = "0" & sXSub$ Else Exit Do
                        Loop         'To try to ensure not printing records twice
                        SortSub% = SortSub% + 1
                        SortArray$(SortSub%) = Space$(SortLen)
                        Mid$(SortArray(SortSub%), 1, 35) = sCrtSupplier$
                        Mid$(SortArray(SortSub%), 35 + 1, FullItemCodeLen) = sXItemCode$
                        Mid$(SortArray$(SortSub%), 35 + FullItemCodeLen + 1, 5) = sXSub$
                    End If
GotThisSupplier:
                Next CrtSub%
            End If

            ' Location keys come from the location-item rows, so the trailing subscript is a
            ' location-item row rather than an item; the print loop reads it back as CrtSub. Rows
            ' for unticked locations are skipped by testing AryTBItemSelected at the location
            ' subscript.
            If SortByLocation Then
                ReDim SortArray$(0 To TotLocnItemSub)
                SortSub% = 0
                For CrtSub% = 1 To TotLocnItemSub
                    ItemSub& = LocnItemSub(CrtSub%)
                    sXItemCode$ = Left$(InvItemCode$(ItemSub&), FullItemCodeLen)
                    If StockAlertReport$ = "SOH" Then
                        If InvItemQtyAvailable@(ItemSub&) = 0 Then Continue For
                    End If
                    LocnSub = LocnLocnSub(CrtSub%)
                    sX$ = Locn_Code$(LocnSub)
                    If LocnSub > 0 Then
                        If AryTBItemSelected(LocnSub) = 0 Then Continue For     'This Location has not been selected
                        ItemSub& = LocnItemSub(CrtSub%)
                        If SelectedList = 1 Then sX$ = InvItemList1Text$(ItemSub&)
                        If SelectedList = 2 Then sX$ = InvItemList2Text$(ItemSub&)
                        If SelectedList = 3 Then sX$ = InvItemList3Text$(ItemSub&)
                        If SelectedListID = 0 Or sX$ = SelectedListText Then
                            sXSub$ = CrtSub%
                            Do : If Len(sXSub$) < 5 Then sXSub$ = "0" & sXSub$ Else Exit Do
                            Loop         'To try to ensure not printing records twice
                            SortSub% = SortSub% + 1
                            SortArray$(SortSub%) = Space$(SortLen)
                            Mid$(SortArray(SortSub%), 1, 40) = sX$
                            Mid$(SortArray(SortSub%), 40 + 1, FullItemCodeLen) = sXItemCode$
                            Mid$(SortArray$(SortSub%), 40 + FullItemCodeLen + 1, 5) = sXSub$
                        End If
                    End If
                Next CrtSub%
            End If

            TotSortSub% = SortSub%
            ' No keys left after filtering stops the report.
            If TotSortSub% = 0 Then
                N% = MsgBox("No entries found matching the selection details", vbOKCancel, "No entries found")
                Exit Sub
            End If

            ' QSort orders SortArray(1 To TotSortSub) as text, which is why every field was padded
            ' to a fixed width.
            Call QSort(SortArray, 1, TotSortSub%, sSortOrder$)              'Items to Sort Sub Array of Sort Array

            ' For Excel output the file name is asked for first, and cancelling it ends the
            ' report. OpenExcelFile then supplies XLAPP, XLWB and XLWS, which every later write
            ' uses, and writing starts at row 1.
            If PrintToFile <> 0 Then
                OutputFileType$ = "EXCEL"
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then
                    PrintToPrinter% = False
                    PrintToFile = True
                    ExcelFile% = True
                    ExcelOutputFile = True
                Else
                    Exit Sub
                End If

                Call OpenExcelFile(XLAPP, XLWB, XLWS, "L")
                XLRow% = 1
                ExcelFile% = -1
                ShowPrtDialog = 0
            End If

            ' Each pass writes one sorted entry. The subscript is read back from the key's last
            ' five characters starting at SortLen - 4; with SortLen 30, for example, that is
            ' characters 26 to 30.
            For SortSub% = 1 To TotSortSub%
                If SortSub% = 1 And PrintToFile Then         'Show a progress meter - with a Cancel button
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub%
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' Reaching the page length forces a new page. DoNewPage also writes the heading
                ' when one is needed, and a Cancel in its print dialog sets PrtCancelled, which
                ' ends the loop.
                If TotLines% >= RptLines% Then NewPage = -1 : NeedHdg = False
                If NeedHdg Or NewPage Then Call DoNewPage()
                If PrtCancelled% Then Exit For
                ' In Demo run mode, unless Lorlaro is set, output stops once more than 30 lines or
                ' rows are written, with the sCeasePrinting text as the last row.
                If SKRunMode = "Demo" And (TotLines% > 30 Or XLRow% > 30) And Not Lorlaro Then
                    'Just in case anyone tries to remove this message!!
                    XLRow% = XLRow% + 1 : XLWS.Cells(XLRow%, "A").Value = sCeasePrinting$
                    PrtCancelled% = -1 : Exit For
                End If

                ' For rows not sorted by location, the Crt values set here are replaced from the
                ' same item arrays further down.
                If SortbyAvailable Or SortbyItem Or SortbySales Then
                    ItemSub& = Val(Mid$(SortArray(SortSub%), SortLen - 4))
                    CrtOnHandV@ = InvItemQtyOH@(ItemSub&)
                    CrtSaleOrderQtyV@ = InvItemQtyCommitted@(ItemSub&)
                    CrtPurchOrderQtyV = InvItemQtyOnOrder@(ItemSub&)
                End If
                If SortByGroup Then

                    ItemSub& = Val(Mid$(SortArray$(SortSub%), SortLen - 4))    'get the pointer
                    sCrtGroup$ = RTrim$(Left$(SortArray(SortSub%), 40))

                End If
                If SortBySupplier Then
                    ItemSub& = Val(Mid$(SortArray$(SortSub%), SortLen - 4))    'get the pointer
                    SupplSub = SpecialItemSupplierSub(ItemSub&)
                    ' The supplier break key is the full trimmed supplier name; items with no
                    ' supplier use No Supplier Allocated.
                    If SupplSub > 0 Then sCrtSupplier$ = RTrim$(ArySupplName(SupplSub)) Else sCrtSupplier$ = "No Supplier Allocated"
                End If
                ' For locations CrtSub is a location-item row. Its location UID is looked up to
                ' get the code used as the break key and the name used in the heading.
                If SortByLocation Then
                    CrtSub% = Val(Mid$(SortArray$(SortSub%), SortLen - 4))
                    ItemSub& = LocnItemSub(CrtSub%)
                    CrtOnHandV@ = LocnQtyOnHand!(CrtSub%)
                    CrtSaleOrderQtyV@ = LocnSellOrders!(CrtSub%)
                    CrtPurchOrderQtyV = LocnBuyOrders!(CrtSub%)
                    sCrtLocnUID$ = Locn_UID$(LocnLocnSub(CrtSub%))
                    LocnSub = 0
                    For I% = 1 To TotLocnSub
                        If Locn_UID$(I%) = sCrtLocnUID$ Then sCrtGroup$ = Locn_Code$(I%) : sCrtLocation$ = Locn_Name$(I%)
                    Next I%
                Else

                End If

                sCrtItemCode$ = InvItemCode$(ItemSub&)
                sCrtItemName$ = InvItemName$(ItemSub&)

                Okay = True

                If Okay Then
                    If SortByGroup Then
                        ' On a group change, totals for the finished group are printed. A new page
                        ' is forced when fewer than 8 lines remain, or when NewPageFlag asks for
                        ' one page per group. A bold group heading row follows, and the group
                        ' totals, S4 and FirstRow are reset so the next SUBTOTAL range starts at
                        ' this group's first row.
                        If sCrtGroup$ <> sLastGroup Then            'print totals for previous group
                            If sLastGroup <> "" Then sLastGroupHdg = sLastGroup : Call PrintGroupTotals()
                            If TotLines% >= RptLines% - 8 Then NewPage = -1
                            If NewPageFlag And sLastGroup <> "" Then NeedHdg = -1 : NewPage = -1 : PageNbr% = 0
                            If NeedHdg Or NewPage Then Call DoNewPage()
                            XLWS.Cells(XLRow%, "A").Font.Bold = True : XLWS.Cells(XLRow%, "A").Value = sCrtGroup$ : XLRow% += 1
                            XLWS.Cells(XLRow%, "A").Font.Bold = False
                            GroupTotOnHand = 0 : GroupTotPurchOrderQty = 0 : GroupTotSaleOrderQty = 0 : GroupTotAvailable = 0
                            GroupTotMinimum = 0 : GroupTotReOrder = 0 : GroupTotSaleQty = 0 : GroupTotSaleVal = 0
                            S4 = 0 : FirstRow = Nothing
                            sLastGroup = sCrtGroup$
                            If PrtCancelled% Then Exit For      'They must have hit the prt cancel button}
                        End If
                    End If
                    If SortByLocation Then
                        ' The same break handling applies to locations. The previous location's
                        ' name is kept in sLastLocnName because its totals heading is written
                        ' after sCrtLocation has already moved on.
                        If sCrtGroup$ <> sLastGroup Then            'print totals for previous group
                            If sLastGroup <> "" Then
                                sLastGroupHdg = sLastLocnName & "  (" & sLastGroup & ")" : Call PrintGroupTotals()
                            End If
                            If TotLines% >= RptLines% - 8 Then NewPage = -1
                            If NewPageFlag And sLastGroup <> "" Then NeedHdg = -1 : NewPage = -1 : PageNbr% = 0
                            If NeedHdg Or NewPage Then Call DoNewPage()
                            XLWS.Cells(XLRow%, "A").Font.Bold = True : XLWS.Cells(XLRow%, "A").Value = "Location:  " & sCrtLocation$ & "  (" & sCrtGroup$ & ")" : XLRow% += 1
                            XLWS.Cells(XLRow%, "A").Font.Bold = False
                            GroupTotOnHand = 0 : GroupTotPurchOrderQty = 0 : GroupTotSaleOrderQty = 0 : GroupTotAvailable = 0
                            GroupTotMinimum = 0 : GroupTotReOrder = 0 : GroupTotSaleQty = 0 : GroupTotSaleVal = 0
                            S4 = 0 : FirstRow = Nothing
                            sLastGroup = sCrtGroup$
                            sLastLocnName = sCrtLocation$
                            If PrtCancelled% Then Exit For      'They must have hit the prt cancel button}
                        End If
                    End If

                    If SortBySupplier Then
                        ' Supplier breaks also reset the group purchase cost and value totals.
                        If sCrtSupplier$ <> sLastSupplier Then            'print totals for previous group
                            If sLastSupplier <> "" Then
                                sLastGroupHdg = sLastSupplier : Call PrintGroupTotals()
                            End If
                            If TotLines% >= RptLines% - 8 Then NewPage = -1
                            If NewPageFlag And sLastSupplier <> "" Then NeedHdg = -1 : NewPage = -1 : PageNbr% = 0
                            If NeedHdg Or NewPage Then Call DoNewPage()
                            XLWS.Cells(XLRow%, "A").Font.Bold = True : XLWS.Cells(XLRow%, "A").Value = "Supplier:  " & sCrtSupplier$ : XLRow% += 1
                            XLWS.Cells(XLRow%, "A").Font.Bold = False
                            GroupTotOnHand = 0 : GroupTotPurchOrderQty = 0 : GroupTotSaleOrderQty = 0 : GroupTotAvailable = 0
                            GroupTotMinimum = 0 : GroupTotReOrder = 0 : GroupTotPurchCost = 0 : GroupTotPurchVal = 0 : GroupTotSaleQty = 0 : GroupTotSaleVal = 0
                            S4 = 0 : FirstRow = Nothing
                            sLastSupplier = sCrtSupplier$
                            If PrtCancelled% Then Exit For      'They must have hit the prt cancel button}
                        End If
                    End If

                    ' Location rows take quantities from the location-item row, and available is
                    ' on hand + bought - sold for that location. For example, 10 on hand, 4 on
                    ' purchase orders and 6 on sales orders gives 8.
                    If SortByLocation Then          'Just in case
                        CrtOnHandV@ = LocnQtyOnHand!(CrtSub%)
                        CrtSaleOrderQtyV@ = LocnSellOrders!(CrtSub%)
                        CrtPurchOrderQtyV = LocnBuyOrders!(CrtSub%)
                        CrtMinLevelV% = InvItemMinimumLevel@(ItemSub&)
                        CrtAvailableQty = CrtOnHandV@ + CrtPurchOrderQtyV - CrtSaleOrderQtyV@
                        If ShowSaleCols <> 0 Then CrtSaleQtyV = LocnSalesQty!(CrtSub%) : CrtSaleValV = LocnSalesAmt@(CrtSub%)
                        If ShowPurchaseCols <> 0 Then
                            XCOS = InvItemAvCost(ItemSub&)
                            If UseStandardCost <> 0 Then XCOS = InvItemStdCost(ItemSub&)
                            If UseLastCost <> 0 Then XCOS = InvItemLastCost(ItemSub&)
                            CrtPurchCostV@ = InvItemLastCost@(ItemSub&)
                            CrtPurchValV@ = CrtReOrderQtyV@ * XCOS
                            Call Roundup(CrtPurchValV@, 2)
                        End If
                    End If

                    ' Other sorts use the whole-item figures, including the available quantity
                    ' worked out before the tick-box step.
                    If SortByLocation = False Then
                        CrtOnHandV@ = InvItemQtyOH@(ItemSub&)
                        CrtMinLevelV% = InvItemMinimumLevel@(ItemSub&)
                        CrtPurchOrderQtyV = InvItemQtyOnOrder@(ItemSub&)
                        CrtSaleOrderQtyV@ = InvItemQtyCommitted@(ItemSub&)
                        CrtAvailableQty = InvItemQtyAvailable@(ItemSub&)
                    End If

                    ' Required is the shortfall below the minimum, raised to at least the default
                    ' reorder quantity. For example, minimum 10 and available 4 gives 6, raised to
                    ' 12 if the default reorder is 12. With no shortfall, Required is blank.
                    If CrtAvailableQty < CrtMinLevelV% Then
                        XRequired% = CrtMinLevelV% - CrtAvailableQty
                        If XRequired% < InvItemDefaultReOrder@(ItemSub&) Then XRequired% = InvItemDefaultReOrder@(ItemSub&)
                        X@ = XRequired% : Call Roundup(X@, 0) : XRequired% = X@
                        sRequired$ = XRequired%
                    Else
                        XRequired% = 0 : sRequired$ = ""
                    End If

                    TotAvailableV = CrtAvailableQty
                    CrtDefaultReOrderV% = InvItemDefaultReOrder@(ItemSub&)
                    sCrtSupplItem$ = InvItemSupplierItem$(ItemSub&)
                    ' Sales columns use whole-item sales, except for location rows, which were
                    ' loaded from the location sales arrays.
                    If ShowSaleCols <> 0 And SortByLocation = False Then CrtSaleQtyV = ArySalesQty(ItemSub&) : CrtSaleValV = ArySalesVal(ItemSub&)
                    If ShowPurchaseCols <> 0 Then
                        If UseLastCost <> 0 Then CrtPurchCostV@ = InvItemLastCost@(ItemSub&)
                        ' Average cost is stock value over units on hand when both are positive;
                        ' for example, 300 over 20 gives 15. Otherwise it is 0, which then falls
                        ' back to the standard cost.
                        If UseAverageCost <> 0 Then
                            TotV@ = InvItemValOH@(ItemSub&)
                            If TotV@ > 0 And CrtOnHandV@ > 0 Then AmtV@ = TotV@ / CrtOnHandV@ Else AmtV@ = 0
                            CrtPurchCostV@ = AmtV@
                        End If
                        If CrtPurchCostV@ = 0 Then CrtPurchCostV@ = InvItemStdCost@(ItemSub&)
                        CrtPurchValV@ = CrtReOrderQtyV@ * CrtPurchCostV@
                    End If

                    Okay = True
                    ' For ORD, rows with less than one unit required are neither written nor
                    ' totalled.
                    If StockAlertReport = "ORD" Then If XRequired% < 1 Then Okay = False

                    If Okay Then
                        ' FirstRow records the first row written since the last break, or since
                        ' the report began, giving the start of the SUBTOTAL range for the next
                        ' totals row.
                        If FirstRow = Nothing Then FirstRow = XLRow%
                        Call FormatandPrint()
                        LastRow% = XLRow%
                        ' Each written row adds to both the report totals and the current group
                        ' totals, and S4 counts the rows in the group.
                        TotOnHand# += CrtOnHandV@
                        TotPurchOrderQty# += CrtPurchOrderQtyV
                        TotSaleOrderQty# += CrtSaleOrderQtyV
                        TotAvailable@ += CrtAvailableQty
                        TotMinimum# += CrtMinLevelV%
                        TotReOrder@ += CrtReOrderQtyV

                        TotPurchCost# += CrtPurchCostV@
                        TotPurchVal@ += CrtPurchValV@
                        TotSalesQty += CrtSaleQtyV
                        TotSalesVal@ += CrtSaleValV
                        GroupTotOnHand# += CrtOnHandV@
                        GroupTotPurchOrderQty# += CrtPurchOrderQtyV
                        GroupTotSaleOrderQty# += CrtSaleOrderQtyV
                        GroupTotAvailable@ += CrtAvailableQty
                        GroupTotMinimum@ += CrtMinLevelV%
                        GroupTotReOrder@ += CrtReOrderQtyV
                        GroupTotPurchCost# += CrtPurchCostV@
                        GroupTotPurchVal@ += CrtPurchValV@
                        GroupTotSaleQty += CrtSaleQtyV
                        GroupTotSaleVal@ += CrtSaleValV
                        S4 += 1
                    End If
                End If
                ' DoEvents lets the progress form and a Cancel click be handled while rows are
                ' written.
                If PrintToFile <> 0 Then Progress.PBar.Value = SortSub% : Windows.Forms.Application.DoEvents()
            Next SortSub%

            ' Unless cancelled, the last group's totals are printed here because no later break
            ' triggers them. Grand totals are printed only when no group, location or supplier
            ' sort is set, with LastRow stepped back to the final data row.
            If Not PrtCancelled% Then
                If SomethingPrinted Then
                    If SortByGroup And sLastGroup <> "" Then sLastGroupHdg = sLastGroup : Call PrintGroupTotals()
                    If SortByLocation And sLastGroup <> "" Then sLastGroupHdg = sCrtLocation$ & "  (" & sLastGroup & ")" : Call PrintGroupTotals()
                    If SortBySupplier And sLastSupplier <> "" Then sLastGroupHdg = sLastSupplier : Call PrintGroupTotals()
                    Okay = True
                    If SortByGroup Or SortByLocation Or SortBySupplier Then Okay = False 'don't print grand totals for these
                    If Okay Then
                        ' Grand totals reuse the Crt fields; the cost is set to 0 so its cell is
                        ' left blank.
                        CrtOnHandV@ = TotOnHand#
                        CrtSaleOrderQtyV@ = TotSaleOrderQty#
                        CrtPurchOrderQtyV = TotPurchOrderQty#
                        CrtAvailableQty = TotAvailable@
                        CrtMinLevelV% = 0
                        CrtReOrderQtyV@ = TotReOrder@
                        CrtPurchCostV@ = 0
                        CrtPurchValV@ = TotPurchVal@
                        CrtSaleQtyV = TotSalesQty : CrtSaleValV@ = TotSalesVal@
                        sTotHeading = "Grand Totals"
                        LastRow% -= 1
                        Call PrintSummary()                           'Can sort the group totals if desired.
                    End If

                Else
                    sTxt$ = "No output to print for Report "
                    iMsgR = MsgBox(sTxt$, vbOKOnly, "No data for report")
                End If
            End If
            ' Restores the default body font, which may have been lowered for the one company
            ' above.
            BodyFont% = 9
            Call MainWrapup()

        End If
    End Sub

    ''' <summary>
    ''' Writes one row at XLRow from the Crt fields and then advances XLRow. Figures go through
    ''' PrepareFigs (0 decimals, or 2 for the sales value) into text. With sPrintType "" it writes
    ''' an item row with code, name, minimum, reorder, required and supplier item number; with "S"
    ''' it writes a totals row labelled sTotHeading. A Grand Totals row is also shaded and
    ''' underlined, and followed by a Report basis line.
    ''' </summary>
    Private Sub FormatandPrint()

        FmtStr$ = Str(CrtMinLevelV%) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtMinLevel$ = FmtStr$
        FmtStr$ = Str(CrtOnHandV@) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtOnHand$ = FmtStr$
        FmtStr$ = Str(CrtPurchOrderQtyV) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtPurchOrderQty$ = FmtStr$
        FmtStr$ = Str(CrtSaleOrderQtyV@) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtSaleOrderQty$ = FmtStr$
        FmtStr$ = Str(CrtAvailableQty) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtAvailableQty$ = FmtStr$
        ' A zero available quantity is written as a padded 0 instead of the text PrepareFigs
        ' produced.
        If CrtAvailableQty = 0 Then sCrtAvailableQty$ = "       0"
        FmtStr$ = Str(CrtReOrderQtyV@) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtReOrderQty$ = FmtStr$
        FmtStr$ = Str(CrtPurchCostV@) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtPurchCost$ = FmtStr$
        If CrtPurchCostV@ = 0 Then sCrtPurchCost$ = ""      'leave Purchase Value blank
        ' Item rows get a formula multiplying column H by the cost column on the same row. Totals
        ' rows get SUBTOTAL(9, ...) over FirstRow to LastRow in the value column; for example,
        ' FirstRow 5 and LastRow 9 in column L gives =SUBTOTAL(9,L5:L9). Function 9 sums and
        ' leaves out other SUBTOTAL cells, so nested totals are not counted twice.
        If sPrintType <> "S" Then
            sCrtPurchVal$ = "=H" & XLRow% & "*" & PurchCostCol & XLRow%      'Set to a formula to calculate the values
        Else
            sCrtPurchVal$ = "=SUBTOTAL(9," & PurchValCol & FirstRow & ":" & PurchValCol & LastRow% & ")"    ' =SUBTOTAL(9,F11:F17)}
        End If
        FmtStr$ = Str(CrtSaleQtyV) : Call PrepareFigs(FmtStr$, 0, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        sCrtSaleQty$ = FmtStr$
        If CrtSaleQtyV = 0 Then sCrtSaleQty$ = ""     'leave Sale Value blank
        FmtStr$ = Str(CrtSaleValV@) : Call PrepareFigs(FmtStr$, 2, FmtLen%, NbrWdth%, FmtDlsn%, Currsn%, FmtBrktFound%)
        Call AddBrackets(FmtStr$, True)
        sCrtSaleVal$ = FmtStr$
        If CrtSaleValV = 0 Then sCrtSaleVal$ = ""           'leave Sale Value blank

        If sPrintType = "" Then
            ' The leading apostrophe makes Excel keep the code as text, so codes such as 00123
            ' keep their leading zeros.
            XLWS.Cells(XLRow%, "A").Value = "'" & sCrtItemCode$
            XLWS.Cells(XLRow%, "B").Value = sCrtItemName$
        Else
            XLWS.Cells(XLRow%, "A").Value = sTotHeading$
        End If

        XLWS.Cells(XLRow%, "I").HorizontalAlignment = Excel.Constants.xlCenter

        XLWS.Cells(XLRow%, "C").Value = sCrtOnHand$
        XLWS.Cells(XLRow%, "D").Value = sCrtSaleOrderQty$
        XLWS.Cells(XLRow%, "E").Value = sCrtPurchOrderQty$
        XLWS.Cells(XLRow%, "F").Value = sCrtAvailableQty$
        If sPrintType = "" Then       'Add the available, minimums and reorder amounts for this item
            ' An available quantity below the minimum level shades the Available cell light red.
            If TotAvailableV < CrtMinLevelV% Then XLAPP.Range(XLWS.Cells(XLRow%, "F"), XLWS.Cells(XLRow%, "F")).Interior.Color = RGB(255, 204, 204)
            XLWS.Cells(XLRow%, "G").Value = sCrtMinLevel$
            XLWS.Cells(XLRow%, "H").Value = CrtDefaultReOrderV%                        'Actually shows the ReOrder Qty to be used
            XLWS.Cells(XLRow%, "I").Value = sRequired$
            XLWS.Cells(XLRow%, "J").Value = "'" & sCrtSupplItem$
        End If
        If ShowSaleCols <> 0 Then
            XLWS.Cells(XLRow%, SalesQtyCol$).Value = sCrtSaleQty$
            XLWS.Cells(XLRow%, SalesValCol$).Value = sCrtSaleVal$
        End If
        If ShowPurchaseCols <> 0 Then
            XLWS.Cells(XLRow%, PurchCostCol$).Value = sCrtPurchCost$
            XLWS.Cells(XLRow%, PurchValCol$).Value = sCrtPurchVal$
        End If
        XLRow% += 1

        If sTotHeading$ = "Grand Totals" Then
            XLAPP.Range(XLWS.Cells(XLRow% - 1, "A"), XLWS.Cells(XLRow% - 1, sRightCol$)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3) 'for the heading only
            XLAPP.Range(XLWS.Cells(XLRow% - 1, "A"), XLWS.Cells(XLRow% - 1, sRightCol$)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            If StockAlertReport = "ALL" Then sX$ = "Show All Items"
            If StockAlertReport = "ORD" Then sX$ = "Show Re-Order Items only"
            If StockAlertReport = "SOH" Then sX$ = "Show Items with Stock Available"

            If SortbyAvailable Then sX$ = sX$ & ", Sorted by Availability"
            If SortbyItem Then sX$ = sX$ & ", Sorted by Item"
            If SortByGroup Then sX$ = sX$ & ", Sorted by Group"
            If SortByLocation Then sX$ = sX$ & ", Sorted by Location"
            If SortbySales Then sX$ = sX$ & ", Sorted by Sales"
            If SortBySupplier Then sX$ = sX$ & ", Sorted by Supplier"
            sX$ = sX$ & ", " & SelectedListName & " = " & SelectedListText
            If PartialSelection Then sX$ = sX$ & ", Partial Item selection"
            XLRow% += 1
            XLWS.Cells(XLRow%, "A").Value = "Report basis: " & sX$
            XLRow% += 1
        End If

        ' Clearing sTotHeading means the next call writes an item row unless a totals routine sets
        ' the label again. SomethingPrinted tells DoNewPage and the end of the report that output
        ' exists.
        sTotHeading$ = "" : SomethingPrinted = True

    End Sub

    ''' <summary>
    ''' Loads the current group totals into the Crt fields and prints them as a totals row headed
    ''' "Totals for" sLastGroupHdg. LastRow is stepped back one because it holds the row after the
    ''' last written row, so the SUBTOTAL range ends on the last data row. A blank row follows.
    ''' </summary>
    Private Sub PrintGroupTotals()

        CrtOnHandV@ = GroupTotOnHand#
        CrtPurchOrderQtyV = GroupTotPurchOrderQty#
        CrtSaleOrderQtyV@ = GroupTotSaleOrderQty#
        CrtAvailableQty = GroupTotAvailable@
        CrtSaleQtyV = GroupTotSaleQty : CrtSaleValV@ = GroupTotSaleVal@
        sTotHeading$ = "Totals for " & sLastGroupHdg
        LastRow% -= 1 : Call PrintSummary()                           'Can sort the group totals if desired.
        XLRow% += 1

    End Sub

    ''' <summary>
    ''' Draws a line under the previous row, writes the loaded totals through FormatandPrint as an
    ''' "S" row, then returns sPrintType to "" so following rows are item rows.
    ''' </summary>
    Private Sub PrintSummary()

        Call DrawExcelLine()
        If sPrintType = "" Then sPrintType = "S" 'If totals are to be printed
        'only PRINT TOTALS DON'T MODIFY TOTALS
        Call FormatandPrint()
        sPrintType = ""

    End Sub

    ''' <summary>
    ''' Starts a page. It resets TotLines and, for Excel output, adds a horizontal page break before
    ''' the current row when a page per group is wanted, then calls ReportHeading. The first call,
    ''' before any row is written, also sets the sheet to one page wide, sets column widths and
    ''' number formats, and writes the two column heading rows.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines% = 0
        HdgText$ = "Inventory Stock Alert"      'use fixed size that may exceed the column width

        If PrintToFile <> 0 Then
            MergeCols$ = "DF"
            If SomethingPrinted Then
                ' Once output has started, a page change that needs no heading only clears
                ' NewPage.
                If NeedHdg = 0 Then NewPage = 0 : Exit Sub
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow%, 14))
                    NeedHdg = -1 : PageNbr% = 0
                End If
            End If
        End If

        ReportDate$ = ""

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText$, HdgTabs, MergeCols$, NoDateStamp, TotLines%, XLRow%, PrnCopies%, PrtCancelled%)

        If PrtCancelled Then Exit Sub            'If they press Cancel in Print Dialog

        If SomethingPrinted = 0 Then
            If ExcelFile Then
                XLCol% = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 14))
                ' Fits the sheet to one page wide with no height limit; Zoom must be False for the
                ' FitToPages settings to take effect.
                XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
            End If
            'Amounts are now formatted within here. Will Not format Amounts in Main Screen
            XLWS.Columns("A:A").ColumnWidth = 15
            XLWS.Columns("B:B").ColumnWidth = 25
            XLWS.Columns("C:" & sRightCol$).ColumnWidth = 10
            sRightCol = "J"          'Because of the extra columns coming up

            XLAPP.Range(XLWS.Cells(XLRow%, "A"), XLWS.Cells(XLRow% + 1, "B")).HorizontalAlignment = Excel.Constants.xlLeft
            XLAPP.Range(XLWS.Cells(XLRow%, "C"), XLWS.Cells(XLRow% + 1, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight

            ' Two heading rows stack into the column titles, such as Units over On Hand and
            ' Committed over Sales.
            XLWS.Cells(XLRow%, "C").Value = "Units"
            XLWS.Cells(XLRow%, "D").Value = "Committed"
            XLWS.Cells(XLRow%, "E").Value = "Purchases"
            XLWS.Cells(XLRow%, "F").Value = ""
            XLWS.Cells(XLRow%, "G").Value = "Minimum"
            XLWS.Cells(XLRow%, "H").Value = "Default"
            XLWS.Cells(XLRow%, "I").Value = "Orders"
            XLWS.Cells(XLRow%, "J").Value = "Supplier"
            If ShowSaleCols <> 0 Then
                XLWS.Cells(XLRow%, SalesQtyCol$).Value = "12 Mth Sales"
                XLWS.Cells(XLRow%, SalesValCol$).Value = "12 Mth Sales"
            End If
            If ShowPurchaseCols <> 0 Then
                sX$ = "Last"
                If UseAverageCost <> 0 Then sX$ = "Average"
                If UseStandardCost <> 0 Then sX$ = "Standard"
                XLWS.Cells(XLRow%, PurchCostCol$).Value = sX$
                XLWS.Cells(XLRow%, PurchValCol$).Value = "Total"
            End If

            XLRow% += 1

            XLAPP.Range(XLWS.Cells(XLRow%, "A"), XLWS.Cells(XLRow% + 1, "B")).HorizontalAlignment = Excel.Constants.xlLeft
            XLAPP.Range(XLWS.Cells(XLRow%, "C"), XLWS.Cells(XLRow% + 1, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight

            XLWS.Cells(XLRow%, "A").Value = "Item"
            XLWS.Cells(XLRow%, "B").Value = "Name"
            XLWS.Cells(XLRow%, "C").Value = "On Hand"
            XLWS.Cells(XLRow%, "D").Value = "Sales"
            XLWS.Cells(XLRow%, "E").Value = "On Order"
            XLWS.Cells(XLRow%, "F").Value = "Available"
            XLWS.Cells(XLRow%, "G").Value = "Level"
            XLWS.Cells(XLRow%, "H").Value = "ReOrder"
            XLWS.Cells(XLRow%, "I").Value = "Required"
            XLWS.Cells(XLRow%, "J").Value = "Item Number"
            If ShowSaleCols <> 0 Then
                XLWS.Cells(XLRow%, SalesQtyCol$).Value = "Quantity"
                XLWS.Cells(XLRow%, SalesValCol$).Value = "Value"
                sRightCol$ = SalesValCol$
            End If
            If ShowPurchaseCols <> 0 Then
                XLWS.Cells(XLRow%, PurchCostCol$).Value = "Cost"
                XLWS.Cells(XLRow%, PurchValCol$).Value = "Cost"
                sRightCol$ = PurchValCol$
            End If

            XLAPP.Range(XLWS.Cells(XLRow%, "C"), XLWS.Cells(XLRow%, sRightCol$)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLAPP.Range(XLWS.Cells(XLRow%, "C"), XLWS.Cells(XLRow%, sRightCol$)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            ' The "#,###" format shows whole numbers with thousands separators and shows zero as
            ' an empty cell.
            XLWS.Columns("C:H").NumberFormat = "#,###"
            If ShowSaleCols <> 0 Then XLWS.Columns(SalesQtyCol$ & ":" & SalesValCol$).NumberFormat = "###,##0.00"
            If ShowPurchaseCols <> 0 Then XLWS.Columns(PurchCostCol$ & ":" & PurchValCol$).NumberFormat = "###,##0.00"

            ' Steps past the second heading row and one blank row.
            XLRow% += 2 : TotLines = TotLines + 2
        End If

    End Sub

    ''' <summary>
    ''' Underlines cells C to sRightCol on the row above XLRow, the last row written, to set off the
    ''' totals row that follows.
    ''' </summary>
    Private Sub DrawExcelLine()

        XLAPP.Range(XLWS.Cells(XLRow% - 1, "C"), XLWS.Cells(XLRow% - 1, sRightCol$)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

    End Sub

    ''' <summary>
    ''' Loads item invoices dated from sODBCFromDate to sODBCToDate through the AccountRight API,
    ''' 100 at a time. It then adds each item line's shipped quantity and tax-exclusive value to
    ''' ArySalesQty and ArySalesVal for its item, and to the location sales arrays when sorting by
    ''' location. Those arrays must be sized before the call.
    ''' </summary>
    Private Sub ReadSales()

        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Item Sale Invoices ..."
        ReadingDBase.Show()
        Dim PC As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
        Dim InvoiceService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim Collection As New Collection
        Dim ItemInvoice As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        ' Skip starts at -100, so the first pass, after adding 100, asks for records 0 to 99, and
        ' the third pass uses $top=100&$skip=200. An empty page ends the paging.
        PageTopV = 100 : PageSkipV = -100
        Do
            Try
                PageSkipV = PageSkipV + 100

                ' The OData filter includes both end dates; $top and $skip choose the page.
                sX$ = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date le datetime'" & sODBCToDate & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                PC = InvoiceService.GetRange(APIDataFile, sX$, APICredentials)
                If PC.Items.Count = 0 Then Exit Do
                For Each ItemInvoice In PC.Items
                    Collection.Add(ItemInvoice)
                Next
            Catch ex As Exception
                Okay = False : sX = "Error when reading Item Sales: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)

                ' On a time-out the user may continue, which restarts paging from the first page
                ' and empties Collection so no invoice is kept twice. Any other error, or
                ' answering No, closes the reading form and leaves with Okay False.
                If TimeOutError <> 0 Then
                    'Handle However Here - TimeoutError% flag is set ignored or dealt with in the calling procedure !!
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True 'which will be getting the response
                Else
                    Call MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed Then ReadingDBase.Close() : Okay = False : Exit Sub
                PageTopV = 100 : PageSkipV = -100 : TimeOutError = 0
                Collection.Clear()
            End Try
        Loop
        ' RecCount of Nothing (0) marks the first invoice, when the progress bar is set up for
        ' Collection.Count invoices.
        RecCount = Nothing 'use it for printing progress
        ReadingDBase.Close()
        ' Totals are applied only after every page has been read, so a restart after a time-out
        ' cannot count an invoice twice.
        For Each ItemInvoice In Collection
            If RecCount = Nothing Then
                Progress.PBar.Minimum = 0                ' Set the minimum value of the progress bar.
                Progress.PBar.Maximum = Collection.Count            ' Set the maximum value of the progress bar.
                Progress.Text = "Reading Sales ..."
                Progress.Show()                                ' Show the form.
                ProgressShowing = True
            End If

            'Add these Sales Total to the pertinent Item(s)                    
            Okay = True : sTrnSrce = "SJ" : sTrnDate$ = Left$(ItemInvoice.Date, 10) : sTrnRef$ = ItemInvoice.Number : sTrnMemo$ = ItemInvoice.JournalMemo : sTrnCardName$ = ItemInvoice.Customer.Name

            Dim TaxRateTotX(0 To TotLinkedTaxSub%) As Decimal

                ' A line whose Item UID cannot be read, such as one with no item, throws and is
                ' skipped.
                For LineNbr% = 0 To ItemInvoice.Lines.Count - 1
                    Try
                        XItemUID$ = ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).Item.UID.ToString
                    Catch ex As Exception
                        Continue For
                    End Try

                XQty# = ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).ShipQuantity
                If ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).Total = 0 And XQty# = 0 Then Continue For    'Shipping Charges
                ' A missing or unreadable tax code gives a 0% rate instead of stopping the read.
                Try
                    sCrtTaxCode$ = ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).TaxCode.Code
                    Call GetTaxRate(sCrtTaxCode$, XTaxRate@, TrnTaxCode$)
                Catch ex As Exception
                    sCrtTaxCode$ = "" : XTaxRate@ = 0
                End Try
                TrnTotal@ = ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).Total
                    ' Inclusive invoices divide by (100 + rate) and multiply by 100, so 115 at 15%
                    ' gives 100. Exclusive invoices keep the total as the exclusive amount and
                    ' gross it up for TrnInclAmt. Both amounts are rounded by Roundup to 2 places.
                    If ItemInvoice.IsTaxInclusive = True Then
                    TrnInclAmt@ = TrnTotal@
                    TrnExclAmt@ = TrnInclAmt@ / (100 + XTaxRate@) * 100
                Else
                    TrnInclAmt@ = TrnTotal@ * (100 + XTaxRate@) / 100
                    TrnExclAmt@ = TrnTotal@
                    End If
                Call Roundup(TrnInclAmt@, 2)
                Call Roundup(TrnExclAmt@, 2)
                    XGSTAmt@ = TrnInclAmt - TrnExclAmt

                    ' BinarySearch finds the item by UID, so InvItemUID must be in UID order.
                    ' Lines for items not in the item arrays are not counted.
                    ItemSub& = BinarySearch(InvItemUID$, XItemUID$, TotItemSub&)
                    If ItemSub& > 0 Then
                        ArySalesQty(ItemSub&) += XQty# : ArySalesVal(ItemSub&) += TrnExclAmt@
                    End If

                    ' Location sales go to every location-item row whose location identifier and
                    ' item match the line, found by a linear scan of TotLocnItemSub rows per line.
                    If SortByLocation = True Then       'Setup the Total Sales Qty and Amt for this Item and Location}
                        sX$ = ItemInvoice.Lines.ElementAtOrDefault(LineNbr%).Location.Identifier
                        For I% = 1 To TotLocnItemSub
                            If LocnLocnIDent$(I%) = sX$ And LocnItemSub(I%) = ItemSub& Then
                                LocnSalesQty!(I%) += XQty# : LocnSalesAmt@(I%) += TrnExclAmt@
                            End If
                        Next I%
                    End If
                Next LineNbr%
                RecCount += 1
                ' Update the progress bar.
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
                ' Escape stops adding further invoices; sales already added stay in the arrays.
                If EscapeKeyPressed Then Exit For
            Next ItemInvoice

            If ProgressShowing = True Then Progress.Hide() : Progress.Close() : ProgressShowing = False

        End Sub

    End Module
