' Builds a twelve-month inventory status spreadsheet from the company file through the MYOB
' AccountRight SDK. INVCSReportModule drives the whole run. It asks for dates and print options,
' then loads items once into parallel arrays through UpdateItemArray. It adds monthly quantities
' from item invoices, and from item bills when purchases are included. It then lets the user tick
' suppliers and items, builds fixed-width sort keys and writes one Excel row per item. DoNewPage
' writes headings and column titles, and PrintINVCompSummary writes group and grand total rows
' from CrtQtyTot. All of these routines share module and program-wide state such as XLWS, XLRow,
' the item arrays and the total arrays, so the order matters: the arrays must be filled before the
' transaction readers run, and CrtQtyTot must be loaded before each summary call.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Inventory

''' <summary>
''' Report state lives in module-level fields so the helpers can share it without parameters; any
''' field not reset at the start of INVCSReportModule keeps its value from one run to the next.
''' </summary>
Module ReportINVStatus

    ' GLOBAL VARIABLES
    Public INVCS_ItemsRead As Short
    Dim AgeFromDate(5) As String
    Dim AgeToDate(5) As String
    ''' <summary>
    ''' AryItemUID and the other Ary item arrays are parallel, all indexed by the same ItemSub from
    ''' 1 to TotCSItemSub, and UpdateItemArray never fills slot 0. AryItemUID is filled in the UID
    ''' order requested from the item service, and the sales and purchase readers look items up in
    ''' it by UID text.
    ''' </summary>
    Dim AryItemUID() As String
    Dim AryItemCode() As String
    Dim AryItemName() As String
    Dim AryItemType() As String
    Dim AryOpBal() As Single
    ''' <summary>
    ''' First index is the month column 1..12, matching QtyMthCol; second is ItemSub. Only the last
    ''' dimension ever grows, which is what lets ReDim Preserve keep the figures.
    ''' </summary>
    Dim AryQtyReport(,) As Decimal
    Dim AryQtyMoved() As Decimal
    Dim AryItemQtyOH() As Decimal
    Dim AryItemPurchOrders() As Single
    Dim AryItemSalesOrders() As Single
    Dim ArySelectGroup() As String
    Dim ArySortGroup() As String
    ''' <summary>
    ''' Items per buying and per selling unit, 1 when the item has no such details; the output loop
    ''' multiplies on-order and committed counts by these.
    ''' </summary>
    Dim AryBuyUnitQty() As Double
    Dim ArySellUnitQty() As Double
    Dim AryItemSupplier() As String
    ''' <summary>
    ''' Index into ArySupplName and AryTBListSelected; 0 means the item's supplier was missing or
    ''' not found, which is why ArySupplName(0) is given the "Supplier not Allocated" text.
    ''' </summary>
    Dim AryItemSupplierSub() As Short
    Dim AryListText1() As String
    Dim AryListText2() As String
    Dim AryListText3() As String
    ''' <summary>
    ''' One flag per supplier index 0..TotSupplSub; it is set to -1 once that supplier has been put
    ''' in the supplier tick list, so each supplier appears only once.
    ''' </summary>
    Dim ItemSupplierAdded() As String
    Dim AgeBandVal As Short
    Dim AgeBandName As String
    Dim AverageV As Decimal
    Dim AvailableCol As Short
    Dim AverageCol As Short
    Dim CoverCol As Short
    Dim CompRecsRead As Short
    Dim CrtSaleSub As Short
    Dim DoubleSpace As Short
    Dim ECol As Short
    Dim FirstQtyCol As Short
    Dim FoundBalance As Boolean
    Dim InvSub As Short
    Dim ItemType As String
    Dim ItemsDetected As Short
    Dim LastQtyCol As Short
    Dim LastStockValue As Decimal
    ''' <summary>
    ''' Allocated upper bound of the item arrays, grown in steps of 100; TotCSItemSub is the number
    ''' of slots actually filled.
    ''' </summary>
    Dim MaxCSItemSub As Integer
    Dim SalesOrderCol As Short
    Dim PrintGrTots As Short
    ''' <summary>
    ''' True places the twelve month columns first and the item columns after Total; False puts the
    ''' item columns on the left.
    ''' </summary>
    Dim PrintRight As Boolean
    ''' <summary>
    ''' Month keys as YYYYMM text for columns 1..12, column 12 being the month of the report end
    ''' date; transaction dates are turned into the same text and matched against these.
    ''' </summary>
    Dim QtyMthCol(12) As String
    Dim QtyColTab(12) As Short
    ''' <summary>
    ''' "M" when purchases are included and "U" when only sales count; it decides whether the sales
    ''' totals are cleared and what the footer line says.
    ''' </summary>
    Dim ReportBasis As String
    Dim RequiredCol As Short
    Dim SelectedItemPrinted As Short
    ''' <summary>
    ''' "C" item number only, "N" name only, "B" both; it decides which item columns are written and
    ''' how wide they are made.
    ''' </summary>
    Dim ShowItem As String
    Dim SOHChange As Decimal
    Dim SOHValue As Decimal
    Dim SOHUnits As Decimal
    Dim STVal As Single
    Dim TotalCol As Short
    Dim TotSalesQty As Single
    Dim TotSalesVal As Decimal
    Dim TotValOH As Decimal
    Dim TotCSItemSub As Integer
    Dim UserMthsYtd As Short 'discovered the name of this var is wrong!
    Dim ValCol As String
    Dim ValV As Decimal
    Dim ValidBuiltItem As Short
    Dim ValidComponent As Short
    Dim ValueV As Decimal

    ' variables to store values from file:
    Dim sColLetters As String
    ''' <summary>
    ''' Sort group text of the item being written; it is compared with sLastGroup to detect a group
    ''' break and shown in the heading when NewPageFlag is set.
    ''' </summary>
    Dim sCrntGroup As String
    Dim sCrtFYPD As String
    Dim sCrtVal As String
    Dim sCrtAvailable As String
    Dim sCrtAverage As String
    Dim sCrtCover As String
    Dim sFirstQtyCol As String
    Dim sFromYM As String
    ''' <summary>
    ''' Group and supplier of the previously written item; an empty value means no group has started
    ''' yet, so no total is printed before the first one.
    ''' </summary>
    Dim sLastGroup As String
    Dim sLastSupplier As String
    Dim sSelectedItems As String
    Dim sSelectListName As String
    Dim sSumType As String
    Dim sThisMth As String
    Dim sThisYear As String
    Dim sToYM As String
    Dim sXSelectGrp As String
    Dim sXShowGrp As String
    Dim sXSortGrp As String
    Dim sXSupply As String
    Dim sXSupplier As String
    Dim sXTRNOver As String
    Dim XAvailable As Single
    Dim XBuyQty As Double
    Dim XMoved As Single
    Dim XOpBal As Single
    Dim XQtyOH As Single
    Dim XPurchaseOrders As Single
    Dim XSalesOrders As Single
    Dim XSellQty As Double
    Dim XSupplierID As Integer
    Dim XTransferID As Integer

    ' variables to store values from recordset and config file
    Dim RecSet1Read As Short
    Dim RecSet2Read As Short
    ''' <summary>
    ''' Per-month totals of the current supplier or group, cleared at each break; GrandTotQty keeps
    ''' adding over the whole report.
    ''' </summary>
    Dim GroupTotQty(12) As Decimal
    Dim GrandTotQty(12) As Decimal
    ''' <summary>
    ''' Month figures handed to PrintINVCompSummary; callers copy GroupTotQty or GrandTotQty into it
    ''' immediately before each call.
    ''' </summary>
    Dim CrtQtyTot(12) As Single
    Dim iAcctgFY As Short
    Dim iFM As Short
    Dim iFY As Short
    Dim iFYNbr As Short
    Dim iMthNbr As Short
    Dim iPDNbr As Short
    Dim iStartFM As Short
    Dim iStartFY As Short

    ''' <summary>
    ''' Runs the report in one pass: date and option dialogs, item load, transaction reads, supplier
    ''' and item tick lists, sort, then Excel output. Returning from an early dialog with ExitOkay
    ''' False simply leaves the sub, while later cancellations go through MainWrapup. Most of the
    ''' body is nested inside Else branches, so each empty result (no suppliers, no items, no
    ''' matches) ends the run at that point.
    ''' </summary>
    Public Sub INVCSReportModule(ByRef RptNo As String)

        ' Per-run page, line and width counters are reset here; NeedHdg -1 makes the first written
        ' item call DoNewPage for the heading and column titles.
        GroupNameLen = 25
        LongestItemCode = 0
        LongestItemName = 0
        NbrWdth = 9
        NewPage = 0
        NeedHdg = -1
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        PrintGrTots = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        SortSub = 0
        TotLines = 0

        RptItemCodeLen = 15
        RptItemNameLen = 25


        ItemsDetected = 0
        sSumType = ""

        ItemSub = 0
        TotSortSub = 0
        TotTBItems = 0

        ' Both total arrays are cleared here; GroupTotQty is also cleared at every break, but
        ' GrandTotQty only here.
        For I = 1 To 12
            GroupTotQty(I) = 0
            GrandTotQty(I) = 0
        Next I

        ' ALLOW USER TO SELECT A DATE RANGE THEN BUILD REPORT TABLE :
        If DatefromKeys = 0 Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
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

        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate,
            sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' Divisor for the Average column: with 12 months and a total of 30 sold, the average
        ' starts from 2.5.
        UserMthsYtd = NbrMthsYtd

        ' Rebuilds sToYMD as YYYYMMDD from the DD/MM/YYYY sToDate; for example, 15/03/2024 gives
        ' 20240315, year 2024 and month 3.
        sToYMD = Right(sToDate, 4) & Mid(sToDate, 4, 2) & Left(sToDate, 2)
        YY = Val(Left(sToYMD, 4))
        MM = Val(Mid(sToYMD, 5, 2))
        ' Fills the month keys backwards from the end month: with an end of 15/03/2024, column 12
        ' is 202403, column 10 is 202401, column 9 rolls back to 202312, and column 1 is 202304.
        For I = 12 To 1 Step -1
            sX = MM
            If Len(sX) = 1 Then sX = "0" & sX
            sFromYM = YY & sX
            sToYM = Left(sToYMD, 6)
            QtyMthCol(I) = sFromYM
            MM = MM - 1
            If MM = 0 Then
                YY = YY - 1
                MM = 12
            End If
        Next I

        ' After the loop, MM and YY sit one month before the earliest column, so stepping forward
        ' one month gives that column's month. For the example above this makes sFromDate
        ' 01/04/2023, the start of a full twelve-month window.
        MM = MM + 1
        If MM = 13 Then
            YY = YY + 1
            MM = 1
        End If
        sX = MM
        If Len(sX) = 1 Then sX = "0" & sX
        sFromDate = "01/" & sX & "/" & YY
        sXYear = YY
        If Len(sXYear) = 1 Then sXYear = "0" & sXYear
        sXMonth = MM
        If Len(sXMonth) = 1 Then sXMonth = "0" & sXMonth


        If EscapeKeyPressed = True Then Exit Sub

        ' NOW READ THE DATE RANGE DATA YOU NEED FOR THIS REPORT :
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate,
            sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        ' SetDatesForODBC is run a second time with the widened sFromDate, so the date values used
        ' in the transaction filters start at the first month column. GetFlippedDates then
        ' supplies the text bounds that INVCS_GetSales checks each invoice against.
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' ALLOW USER TO SELECTIVELY OVERRIDE DEFAULT PRINT OPTIONS :
        FilterINVCS.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ' The filter dialog's switches become one-letter codes; "B" wins over "N" when both are
        ' set because it is tested last.
        ShowItem = "C"
        If ShowItemName <> 0 Then ShowItem = "N"
        If ShowItemBoth <> 0 Then ShowItem = "B"
        PrintRight = FilterINVCS.PrintRight
        ' IncludePurchases also decides the sign used in INVCS_GetSales and whether
        ' INVCS_GetPurchases runs.
        If IncludePurchases = True Then ReportBasis = "M" Else ReportBasis = "U"
        ItemType = FilterINVCS.ItemType


        ' GET SORT LIST NAME IF APPLICABLE:
        If SortByGroup = True Then
            SortListNbr = SortList
            For I = 1 To TotListSub
                If CustomListNbr(I) = SortListNbr And CustomListType(I) = "I" Then
                    sSortListName = CustomListName(I)
                    Exit For
                End If
            Next I
        Else
            SortListNbr = 0
        End If

        ' GET SELECTED LIST NAME IF APPLICABLE:
        SelectedList = SelectedList
        SelectedListID = SelectedListID
        ' Same lookup for the selected list's name, which DoNewPage shows in the second heading
        ' line.
        If SelectedList > 0 Then
            For I = 1 To TotListSub
                If CustomListNbr(I) = SelectedList And CustomListType(I) = "I" Then
                    sSelectListName = CustomListName(I)
                    Exit For
                End If
            Next I
        End If

        ' Suppliers are read once per session; ArySupplUID and ArySupplName are reused while
        ' SuppliersHaveBeenReadByID stays True. An Escape during the read ends the run.
        If SuppliersHaveBeenReadByID = False Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed = True Then
                Exit Sub
            End If
        End If

        ' With no suppliers the rest of the report, all of which sits in the Else branch, does not
        ' run.
        If TotSupplSub = 0 Then
            sTxt = "No Suppliers found for this report "
            iMsgR = MsgBox(sTxt, , "No Suppliers for report")
        Else
            ' Index 0 collects items with a missing or unknown supplier, so its name is set here
            ' for the tick list and the sort keys.
            ArySupplName(0) = "Supplier not Allocated"
            ReDim ItemSupplierAdded(TotSupplSub) ' set supplier added flags to logical false


            ' The item download and array build run only when no earlier run has completed them;
            ' otherwise the earlier arrays are used unchanged.
            If INVCS_ItemsRead <> -1 Then
                ' The arrays start at bound 0; UpdateItemArray grows them by 100 as items are
                ' accepted.
                TotCSItemSub = 0
                MaxCSItemSub = 0
                ReDim AryItemUID(MaxCSItemSub)
                ReDim AryItemCode(MaxCSItemSub)
                ReDim AryItemName(MaxCSItemSub)
                ReDim AryItemType(MaxCSItemSub)
                ReDim AryOpBal(MaxCSItemSub)
                ReDim AryQtyReport(12, MaxCSItemSub)
                ReDim AryQtyMoved(MaxCSItemSub)
                ReDim AryItemQtyOH(MaxCSItemSub)
                ReDim AryItemSalesOrders(MaxCSItemSub)
                ReDim ArySelectGroup(MaxCSItemSub)
                ReDim ArySortGroup(MaxCSItemSub)
                ReDim AryBuyUnitQty(MaxCSItemSub)
                ReDim ArySellUnitQty(MaxCSItemSub)

                ReDim AryItemSupplier(MaxCSItemSub)
                ReDim AryListText1(MaxCSItemSub)
                ReDim AryListText2(MaxCSItemSub)
                ReDim AryListText3(MaxCSItemSub)

                ProgressShowing = False
                RecCount = 0
                ' Pages through every item 100 at a time, ordered by UID, until an empty page
                ' comes back; the third request, for example, uses $skip=200. Items are collected
                ' first and processed afterwards, so the progress bar can be sized from the full
                ' count.
                Dim service As New ItemService(APIConfig, Nothing, APITokens)
                Dim objItemColl As New Collection
                Dim objItem As New Item
                Dim dataPageV As Version2.PagedCollection(Of Version2.Inventory.Item)
                PageTopV = 100
                PageSkipV = -100
                Do
                    Try
                        PageSkipV += 100
                        sX = "?$orderby=UID&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                        dataPageV = service.GetRange(APIDataFile, sX, APICredentials)
                        If dataPageV.Items.Count = 0 Then
                            Exit Do
                        Else
                            For Each objItem In dataPageV.Items
                                objItemColl.Add(objItem)
                            Next
                        End If
                    Catch ex As Exception
                        sX = "Error while reading Items: " & vbNewLine
                        sX = sX & InterpretMYOBException(ex) & vbNewLine
                        If TimeOutError <> 0 Then
                            sX &= "  Do you wish to continue? "
                            iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                            If iMsgR = vbNo Then EscapeKeyPressed = True
                        Else
                            MessageBox.Show(sX, "An Error has occured ")
                            EscapeKeyPressed = True
                        End If
                        If EscapeKeyPressed = True Then
                            ReadingDBase.Close()
                            Okay = False
                            Exit Sub
                        Else
                            PageTopV = 100
                            PageSkipV = -100
                            TimeOutError = 0
                            objItemColl.Clear()
                        End If
                    End Try
                Loop
                For Each objItem In objItemColl
                    ' The progress bar is set up at the first item, once the total count is known.
                    If RecCount = 0 Then
                        Progress.PBar.Minimum = 1
                        Progress.PBar.Maximum = objItemColl.Count
                        Progress.Text = "Reading Items"
                        Progress.Show()
                        ProgressShowing = True
                    End If

                    ' Inactive items are skipped unless IncludeInactiveItems is set; the jump
                    ' still counts the record for progress.
                    If objItem.IsActive = False And IncludeInactiveItems = False Then GoTo NextItem

                    ItemOkay = 0
                    XItemUID = objItem.UID.ToString
                    sCrtUID = objItem.UID.ToString
                    sCrtItemCode = objItem.Number
                    sCrtItemName = objItem.Name

                    ' Keeps the longest trimmed item code and name seen across all items read.
                    L = Len(LTrim(sCrtItemCode))
                    If L > LongestItemCode Then LongestItemCode = L
                    L = Len(LTrim(sCrtItemName))
                    If L > LongestItemName Then LongestItemName = L

                    XQtyOH = CSng(objItem.QuantityOnHand)
                    XPurchaseOrders = CSng(objItem.QuantityOnOrder)
                    XSalesOrders = CSng(objItem.QuantityCommitted)

                    ' Items without buying or selling details throw here, so a unit size of 1 is
                    ' used; these sizes later scale on-order and committed counts into single
                    ' units.
                    Try
                        XBuyQty = CDbl(objItem.BuyingDetails.ItemsPerBuyingUnit)
                    Catch ex As Exception
                        XBuyQty = 1
                    End Try
                    Try
                        XSellQty = CDbl(objItem.SellingDetails.ItemsPerSellingUnit)
                    Catch ex As Exception
                        XSellQty = 1
                    End Try

                    ' ItemOkay uses -1 for true and 0 for false; only inventoried items reach the
                    ' arrays.
                    ItemOkay = -1

                    If objItem.IsInventoried = False Then ItemOkay = 0

                    ' A missing custom list throws on .Value and is taken as empty text, which
                    ' later puts the item under "Unallocated Group".
                    Try
                        sList1Text = objItem.CustomList1.Value
                    Catch ex As Exception
                        sList1Text = ""
                    End Try
                    Try
                        sList2Text = objItem.CustomList2.Value
                    Catch ex As Exception
                        sList2Text = ""
                    End Try
                    Try
                        sList3Text = objItem.CustomList3.Value
                    Catch ex As Exception
                        sList3Text = ""
                    End Try

                    ' SortListID and ShowListID are zeroed just before the test below, so
                    ' GetCustomListText runs only when SelectedList is positive.
                    SortListID = 0
                    ShowListID = 0

                    If SortByGroup = True And SortListNbr > 0 Then
                        If SortListNbr = 1 Then SortListText = sList1Text
                        If SortListNbr = 2 Then SortListText = sList2Text
                        If SortListNbr = 3 Then SortListText = sList3Text
                    End If
                    If ShowList > 0 Then
                        If ShowList = 1 Then ShowListText = sList1Text
                        If ShowList = 2 Then ShowListText = sList2Text
                        If ShowList = 3 Then ShowListText = sList3Text
                    End If
                    sXSelectGrp = ""
                    sXSortGrp = ""
                    sXShowGrp = ""
                    If (ItemOkay And (SelectedList > 0 Or SortListID > 0 Or ShowListID > 0)) <> 0 Then
                        GetCustomListText(CustomListID, TotListSub, SelectedListID, SortListID, ShowListID, sXSelectGrp, sXSortGrp, sXShowGrp, GroupNameLen)
                    End If

                    ' Any missing link in the restocking supplier chain throws and falls back to
                    ' index 0; a search result below 1 also maps to 0, the unallocated supplier.
                    sXSupplier = ""
                    Try
                        sXSupplier = objItem.BuyingDetails.RestockingInformation.Supplier.Name
                        XSupplierUID = objItem.BuyingDetails.RestockingInformation.Supplier.UID.ToString
                        SupplSub = BinarySearch(ArySupplUID, XSupplierUID, TotSupplSub)
                        If SupplSub < 1 Then SupplSub = 0
                    Catch ex As Exception
                        sXSupplier = "No Supplier specified"
                        SupplSub = 0
                    End Try

                    ' Only accepted items are appended, so ItemSub values are dense from 1 and
                    ' follow the UID order of the download.
                    If ItemOkay <> 0 Then Call UpdateItemArray()
' Shared tail for kept and skipped items: it counts the record, lets the UI process events so an
' Escape can register, and stops the loop if Escape was pressed.
NextItem:
                    RecCount += 1
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                    If EscapeKeyPressed = True Then
                        Exit For
                    End If
                Next
                If ProgressShowing = True Then
                    Progress.Close()
                    ProgressShowing = False
                End If
                If EscapeKeyPressed = True Then Exit Sub
                ' Marks the arrays complete only after the loop has finished; an Escape returns
                ' first, so the next run downloads again.
                INVCS_ItemsRead = -1
            End If

            ' No accepted items means there is nothing to report; MainWrapup ends the run.
            If TotCSItemSub = 0 Then
                sTxt = "No Items found in data file "
                iMsgR = MsgBox(sTxt, , "No data for report")
                Call MainWrapup()
            Else
                CompRecsRead = 0
                ProgressShowing = False
                RecCount = 0

                If ProgressShowing = True Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If
                ' Adjustments are read after the item arrays exist and before any sales or
                ' purchases.
                GetBuiltItems()
                CompRecsRead = 0
                ProgressShowing = False
                RecCount = 0
                If ProgressShowing = True Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If
                RecSet2Read = 0

                RecCount = 0
                '*** READ TRANSACTION DETAILS
                'Get Data from Transaction Tables
                ' *** SALES TRANSACTIONS:
                If ReportBasis = "U" Then
                    TotSalesQty = 0
                    TotSalesVal = 0
                End If

                For ItemSub = 1 To TotCSItemSub
                    sX = AryItemCode(ItemSub)
                Next ItemSub
                If ProgressShowing = True Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If

                ' *** ITEM SALES:
                INVCS_GetSales()


                ' An Escape during the sales read ends the run before purchases or any selection.
                If EscapeKeyPressed = True Then Exit Sub

                ' *** ITEM PURCHASES:
                If IncludePurchases = True Then
                    ' Bills are read only when purchases are included, so each month's figure
                    ' becomes purchases minus sales for that item.
                    INVCS_GetPurchases()
                End If

                ' *** NOW TICK BOX THE SUPPLIERS THAT ARE TO BE SELECTED

                ReDim AryTBListSelected(TotSupplSub)
                ' Builds the supplier tick list from items that have monthly movement, stock on
                ' hand or open orders, or that IncludeNoSales lets through; each supplier index is
                ' offered once, with its index stored in the CLstItem.
                ReDim TickBoxUID(TotCSItemSub)
                FilterTickBoxes.LstGroup.Items.Clear()
                TickBoxEntries = 0
                For ItemSub = 1 To TotCSItemSub
                    TotQty = 0
                    Okay = False
                    For I = 1 To 12
                        If AryQtyReport(I, ItemSub) <> 0 Then Okay = True
                        TotQty += AryQtyReport(I, ItemSub)
                    Next
                    If AryItemQtyOH(ItemSub) <> 0 Or XOpBal <> 0 Or TotQty <> 0 _
                        Or XPurchaseOrders <> 0 Or XSalesOrders <> 0 Then Okay = True

                    ' When IncludeNoSales is set, an item with no movement and a zero total is
                    ' still counted as wanted.
                    If (Not Okay And TotQty = 0 And IncludeNoSales) <> 0 Then Okay = True

                    If Okay = True Then
                        SupplSub = AryItemSupplierSub(ItemSub)
                        If SupplSub > 0 Then sXSupplier = ArySupplName(SupplSub) Else sXSupplier = "Supplier not Allocated"
                        If Not ItemSupplierAdded(SupplSub) Then
                            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sXSupplier, SupplSub))
                            TickBoxEntries += 1
                            ItemSupplierAdded(SupplSub) = -1
                        End If
                    End If
                Next

                ' Every supplier starts ticked; after the dialog, AryTBListSelected is read as the
                ' suppliers the user chose.
                For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                Next
                FilterTickBoxes.CurrentArray = "INVCS-SUPPL"
                FilterTickBoxes.Text = "Suppliers"
                FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    Call MainWrapup()
                Else

                    ' With exactly one supplier chosen, its name goes into SelectedSupplier, which
                    ' DoNewPage shows in the second heading line; with several chosen it stays
                    ' empty.
                    If NbrSelected = 1 Then
                        For SupplSub = 0 To TotSupplSub
                            If AryTBListSelected(SupplSub) <> 0 Then
                                SelectedSupplier = ArySupplName(SupplSub)
                            End If
                        Next

                    Else
                        SelectedSupplier = ""
                    End If

                    '*** NOW TICK BOX THE Items THAT ARE TO BE SELECTED

                    ReDim AryTBItemSelected(TotCSItemSub)
                    ' Builds the item tick list: an item passes when its selected custom list text
                    ' equals SelectedListText (tested only when SelectedListID is positive) and
                    ' its supplier is ticked. TickBoxUID maps each entry back to the item's UID.
                    ReDim TickBoxUID(TotCSItemSub)
                    FilterTickBoxes.LstGroup.Items.Clear()
                    TickBoxEntries = 0
                    ' *************************************************************
                    For ItemSub = 1 To TotCSItemSub
                        ItemOkay = -1
                        If SelectedList > 0 Then
                            If SelectedList = 1 Then
                                If SelectedListID > 0 And AryListText1(ItemSub) <> SelectedListText Then ItemOkay = 0
                            ElseIf SelectedList = 2 Then
                                If SelectedListID > 0 And AryListText2(ItemSub) <> SelectedListText Then ItemOkay = 0
                            ElseIf SelectedList = 3 Then
                                If SelectedListID > 0 And AryListText3(ItemSub) <> SelectedListText Then ItemOkay = 0
                            End If
                        End If

                        If ItemOkay <> 0 Then
                            SupplSub = AryItemSupplierSub(ItemSub)
                            If AryTBListSelected(SupplSub) <> 0 Then
                                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryItemCode(ItemSub) & "   " & AryItemName(ItemSub), ItemSub))
                                TickBoxUID(ItemSub) = AryItemUID(ItemSub)

                                TickBoxEntries += 1
                            End If
                        End If
                    Next
                    ' With no candidate items, the message ends this branch and nothing is
                    ' written.
                    If TickBoxEntries = 0 Then
                        N = MsgBox("No Items found matching your selection", MsgBoxStyle.OkCancel, "No matching Items")
                    Else
                        FilterTickBoxes.TotTBSub = TickBoxEntries
                        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                        Next
                        FilterTickBoxes.CurrentArray = "INVCS"
                        FilterTickBoxes.Text = "Items"
                        FilterTickBoxes.LblHeading.Text = "Select your Items"
                        FilterTickBoxes.CanPreSelect = -1
                        FilterTickBoxes.Showing = -1
                        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
                        FilterTickBoxes.ShowDialog()
                        If ExitOkay = False Then
                            Call MainWrapup()

                        Else

                            ' Column numbers are turned into letters by their position in this
                            ' string, so DoNewPage can only address columns 1 to 26.
                            sColLetters = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                            ' SET OUTPUT COLUMNS AND COL LETTERS :
                            If PrintRight = True Then
                                If SortByGroup = True Then FirstQtyCol = 2 Else FirstQtyCol = 1
                                LastQtyCol = FirstQtyCol + 11
                                TotalCol = LastQtyCol + 1
                                RightXLCol = TotalCol
                                If ShowItem = "B" Then
                                    ItemCodeCol = TotalCol + 1
                                    ItemNameCol = ItemCodeCol + 1
                                    AverageCol = ItemNameCol + 1
                                    AvailableCol = AverageCol + 1
                                    CoverCol = AvailableCol + 1
                                    SalesOrderCol = CoverCol + 1
                                    RequiredCol = SalesOrderCol + 1
                                    RightXLCol = RequiredCol
                                Else
                                    ' CSV OUTPUT
                                End If
                            Else
                                ' ITEM CODE, TOTAL, AMOUNT
                                If ShowItem = "B" Then
                                    ' Item-first layout with both item columns: code 1, name 2,
                                    ' months 3-14, Total 15, Average 16, Available 17, Cover 18,
                                    ' Orders 19, Required 20.
                                    ItemCodeCol = 1
                                    ItemNameCol = 2
                                    FirstQtyCol = 3
                                    LastQtyCol = FirstQtyCol + 11
                                    TotalCol = LastQtyCol + 1
                                    AverageCol = TotalCol + 1
                                    AvailableCol = AverageCol + 1
                                    CoverCol = AvailableCol + 1
                                    SalesOrderCol = CoverCol + 1
                                    RequiredCol = SalesOrderCol + 1
                                    RightXLCol = RequiredCol
                                Else
                                    ' ITEM NAME ONLY
                                    ItemCodeCol = 1
                                    ' Single item column: code and name share column 1, months
                                    ' 2-13, Total 14, then Available 15, Orders 16, Required 17.
                                    ItemNameCol = 1
                                    FirstQtyCol = 2
                                    LastQtyCol = FirstQtyCol + 11
                                    TotalCol = LastQtyCol + 1
                                    AvailableCol = TotalCol + 1
                                    SalesOrderCol = AvailableCol + 1
                                    RequiredCol = SalesOrderCol + 1
                                    RightXLCol = RequiredCol
                                End If
                            End If

                            ' Landscape settings for line counting; RptLines is the line budget
                            ' checked before the grand total is printed.
                            BodyFont = 8
                            LscpLines = LSLines
                            RptLines = LscpLines
                            PrnOrient = 2

                            ' Sort keys are built only for items that are ticked, whose supplier
                            ' is ticked and that pass the activity and item-type tests; SortSub
                            ' counts them.
                            ReDim SortArray(TotCSItemSub)
                            SortSub = 0

                            For ItemSub = 1 To TotCSItemSub
                                If AryTBItemSelected(ItemSub) = 0 Then GoTo NextSortItem
                                SupplSub = AryItemSupplierSub(ItemSub)
                                If AryTBListSelected(SupplSub) = 0 Then GoTo NextSortItem

                                sXSupplier = Left(AryItemSupplier(ItemSub), GroupNameLen)

                                sXItemCode = Left(AryItemCode(ItemSub), FullItemCodeLen)

                                sXGroup = ""

                                ' retrieve list text required: selected, sort or show :
                                If SelectedList = 1 Then sXGroup = Left(AryListText1(ItemSub), GroupNameLen)
                                If SelectedList = 2 Then sXGroup = Left(AryListText2(ItemSub), GroupNameLen)
                                If SelectedList = 3 Then sXGroup = Left(AryListText3(ItemSub), GroupNameLen)
                                ' Group text comes from the selected custom list, cut to
                                ' GroupNameLen; items with no text are grouped under "Unallocated
                                ' Group".
                                If sXGroup = "" Then
                                    sXGroup = "Unallocated Group"
                                End If

                                sXSub = CStr(ItemSub)

                                ' save a few things in work variables for routines
                                XOpBal = AryOpBal(ItemSub)
                                XPurchaseOrders = AryItemPurchOrders(ItemSub)
                                XSalesOrders = AryItemSalesOrders(ItemSub)

                                ' *** SET OKAY TO FALSE IF ALL CRITERIA NOT MET:
                                TotQty = 0
                                Okay = False
                                For I = 1 To 12
                                    If AryQtyReport(I, ItemSub) <> 0 Then Okay = True
                                    TotQty = TotQty + AryQtyReport(I, ItemSub)
                                Next I
                                If AryItemQtyOH(ItemSub) <> 0 Or XOpBal <> 0 Or TotQty <> 0 _
                                    Or XPurchaseOrders <> 0 Or XSalesOrders <> 0 Then _
                                    Okay = True
                                If (Not Okay And TotQty = 0 And IncludeNoSales) <> 0 Then Okay = True

                                ' Item-type filter: "E" drops any item marked built ("B"), and "C"
                                ' keeps only items marked as components ("C").
                                If ItemType = "E" And InStr(AryItemType(ItemSub), "B") > 0 Then Okay = False
                                If ItemType = "C" And InStr(AryItemType(ItemSub), "C") = 0 Then Okay = False

                                If Okay = True Then
                                    SortSub += 1

                                    ' Only add if wanted
                                    If SortbyItem = True Then
                                        'Code & code Sub :
                                        SortLen = FullItemCodeLen + FullItemCodeLen + 5
                                        ' Item key layout is the code twice, then the 5-character
                                        ' ItemSub. With FullItemCodeLen 10, item AB100 at ItemSub
                                        ' 7 becomes "AB100     AB100     7    ", so items sort by
                                        ' code.
                                        SortArray(SortSub) = Space(SortLen)
                                        Mid(SortArray(SortSub), 1, FullItemCodeLen) = sXItemCode
                                        Mid(SortArray(SortSub), FullItemCodeLen + 1, FullItemCodeLen) = sXItemCode
                                        Mid(SortArray(SortSub), FullItemCodeLen + FullItemCodeLen + 1, 5) = sXSub
                                    End If

                                    ' Add supplier :
                                    If SortBySupplier = True Then
                                        ' Supplier key is the supplier name padded to
                                        ' GroupNameLen, then the code, then ItemSub, so items sort
                                        ' by supplier and then by code. When several sort flags
                                        ' are set, the last block that runs (group) decides the
                                        ' key.
                                        SortLen = GroupNameLen + FullItemCodeLen + 5
                                        SortArray(SortSub) = Space(SortLen)
                                        Mid(SortArray(SortSub), 1, GroupNameLen) = sXSupplier
                                        Mid(SortArray(SortSub), GroupNameLen + 1, FullItemCodeLen) = sXItemCode
                                        Mid(SortArray(SortSub), GroupNameLen + FullItemCodeLen + 1, 5) = sXSub
                                    End If

                                    ' Add List Field content :
                                    If SortByGroup = True Then
                                        ' Group key is the group text padded to GroupNameLen, then
                                        ' the code and ItemSub, so each group's items come out
                                        ' together for the break logic below.
                                        SortLen = GroupNameLen + FullItemCodeLen + 5
                                        SortArray(SortSub) = Space(SortLen)
                                        Mid(SortArray(SortSub), 1, GroupNameLen) = sXGroup
                                        Mid(SortArray(SortSub), GroupNameLen + 1, FullItemCodeLen) = sXItemCode
                                        Mid(SortArray(SortSub), GroupNameLen + FullItemCodeLen + 1, 5) = sXSub
                                    End If

                                End If
NextSortItem:
                            Next

                            TotSortSub = SortSub

                            If TotSortSub = 0 Then
                                N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
                            Else

                                ' QSort orders keys 1..TotSortSub using sSortOrder. Every key ends
                                ' in the 5-character item index, so the index is always
                                ' recoverable from the key's right end.
                                Call QSort(SortArray, 1, TotSortSub, sSortOrder)

                                OutputFileType = "EXCEL"
                                ' Output always goes to an Excel file; cancelling the file name
                                ' prompt ends the run without calling MainWrapup.
                                GetOutputFileName(ExitOkay, OutputFileType)
                                If ExitOkay = True Then
                                    PrintToPrinter = 0
                                    PrintToFile = -1
                                    ExcelFile = -1
                                    ExcelOutputFile = True
                                Else
                                    Exit Sub
                                End If

                                Call OpenExcelFile(XLAPP, XLWB, XLWS, "L")

                                ' COLUMNS ARE SET
                                ' SO NOW PRINT THE REPORT HEADER
                                XLRow = 1


                                ExcelFile = -1
                                ShowPrtDialog = 0
                                ItemOkay = 0
                                ' Walks the sorted keys; for each item it handles the heading,
                                ' supplier and group breaks, the activity test, one output row,
                                ' and the totals.
                                For SortSub = 1 To TotSortSub
                                    If PrintToFile <> 0 And ProgressShowing = False Then
                                        Progress.PBar.Minimum = 0
                                        Progress.PBar.Maximum = TotSortSub
                                        Progress.Text = "Writing to Excel ..."
                                        Progress.Show()
                                        ProgressShowing = True
                                    End If

                                    ' The item index comes back from the last five characters of
                                    ' the key; for example, "7    " gives 7.
                                    ItemSub = Val(Right(SortArray(SortSub), 5))
                                    sCrtItemCode = AryItemCode(ItemSub)
                                    sCrtItemName = AryItemName(ItemSub)
                                    sXSupplier = AryItemSupplier(ItemSub)
                                    sCrntGroup = ArySortGroup(ItemSub)
                                    If SelectedList > 0 Then sSelectedItems = ArySelectGroup(ItemSub)

                                    If NeedHdg <> 0 Or NewPage <> 0 Then
                                        Call DoNewPage()
                                    End If

                                    If PrtCancelled <> 0 Then Exit For

                                    ' In Demo run mode, once more than 30 lines or rows have been
                                    ' written and Lorlaro is 0, a sCeasePrinting row is written
                                    ' and output stops as if cancelled.
                                    If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Lorlaro = 0 Then
                                        XLRow += 1
                                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                                        PrtCancelled = -1
                                        Exit For
                                    End If

                                    ' On a supplier change, the previous supplier's totals are
                                    ' printed first; sLastSupplier is empty only before the first
                                    ' supplier.
                                    If SortBySupplier = True Then   'add supplier
                                        If sXSupplier <> sLastSupplier Then
                                            If sLastSupplier <> "" Then
                                                For I = 1 To 12
                                                    CrtQtyTot(I) = GroupTotQty(I)
                                                Next I
                                                PrintINVCompSummary()
                                            End If

                                            ' With NewPageFlag, each later supplier starts a new
                                            ' page with its own heading; without it, a "Supplier:"
                                            ' caption row is written instead.
                                            If NewPageFlag <> 0 And SomethingPrinted <> 0 Then
                                                NeedHdg = -1
                                                PageNbr = 0
                                                XLRow = XLRow + 2
                                                DoNewPage()
                                            End If

                                            If NewPageFlag = 0 Then
                                                XLWS.Cells(XLRow, "A").Value = "Supplier:  " & sXSupplier
                                                XLRow = XLRow + 1
                                                TotLines = TotLines + 1
                                            End If
                                            For I = 1 To 12
                                                GroupTotQty(I) = 0
                                            Next I
                                        End If
                                    End If

                                    ' Group breaks follow the same pattern as supplier breaks,
                                    ' with a bold caption of list name and group; captions are
                                    ' only written when output goes to file.
                                    If SortByGroup = True Then
                                        If sCrntGroup <> sLastGroup Then
                                            If sLastGroup <> "" Then
                                                For I = 1 To 12
                                                    CrtQtyTot(I) = GroupTotQty(I)
                                                Next I
                                                PrintINVCompSummary()
                                            End If


                                            If PrintToFile <> 0 Then
                                                ' check for new page when reqd. :
                                                If NewPageFlag <> 0 And SomethingPrinted <> 0 Then
                                                    NeedHdg = -1
                                                    PageNbr = 0
                                                    XLRow = XLRow + 2
                                                    DoNewPage()
                                                End If

                                                If NewPageFlag = 0 Then
                                                    XLWS.Cells(XLRow, "A").font.bold = True
                                                    XLWS.Cells(XLRow, "A").Value = sSortListName & ":  " & sCrntGroup
                                                    XLRow = XLRow + 1
                                                    XLWS.Cells(XLRow, "A").font.bold = False
                                                    TotLines = TotLines + 1
                                                End If
                                            End If

                                            For I = 1 To 12
                                                GroupTotQty(I) = 0
                                            Next I
                                        End If
                                    End If
                                    ' Remembered after both break checks, so the next item is
                                    ' compared with this one.
                                    sLastSupplier = sXSupplier
                                    sLastGroup = sCrntGroup

                                    XOpBal = AryOpBal(ItemSub)
                                    XMoved = AryQtyMoved(ItemSub)
                                    XQtyOH = AryItemQtyOH(ItemSub)


                                    XBuyQty = AryBuyUnitQty(ItemSub)
                                    XSellQty = ArySellUnitQty(ItemSub)


                                    ' Order counts are held per buying or selling unit and are
                                    ' scaled to single units here; for example, 2 on order at 6
                                    ' per buying unit counts as 12.
                                    XPurchaseOrders = AryItemPurchOrders(ItemSub) * XBuyQty
                                    XSalesOrders = AryItemSalesOrders(ItemSub) * XSellQty

                                    ' *** SET OKAY TO FALSE IF ALL CRITERIA NOT MET:
                                    TotQty = 0
                                    Okay = False
                                    For I = 1 To 12
                                        If AryQtyReport(I, ItemSub) <> 0 Then Okay = True
                                        TotQty = TotQty + AryQtyReport(I, ItemSub)
                                    Next
                                    ' Available is on hand plus on order minus committed; for
                                    ' example, 20 on hand, 12 on order and 5 committed gives 27.
                                    ' Any non-zero Available keeps the row even with no monthly
                                    ' movement.
                                    XAvailable = XQtyOH + XPurchaseOrders - XSalesOrders
                                    If XAvailable <> 0 Then Okay = True
                                    If (Not Okay And TotQty = 0 And IncludeNoSales) <> 0 Then Okay = True
                                    If Okay = True Then

                                        ' OUTPUT THE DATA :

                                        If DoubleSpacing <> 0 Then
                                            ' Double spacing leaves one blank row before each
                                            ' item.
                                            XLRow += 1
                                        End If
                                        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, RightXLCol)).Font.Name = "Calibri"
                                        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, RightXLCol)).Font.Size = 10
                                        If PrintRight = False Then
                                            If ShowItem = "C" Then
                                                ' The leading apostrophe makes Excel keep the code
                                                ' as text, so a code such as 00123 keeps its zeros.
                                                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                                            ElseIf ShowItem = "N" Then
                                                XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemName
                                            ElseIf ShowItem = "B" Then
                                                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                                                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                                            End If
                                        End If

                                        ' *** DISPLAY QTY VALUES FOR EACH MONTH'
                                        For iNbr = 1 To 12
                                            ' Each month's figure goes through PrepareFigs; a
                                            ' DecimalsForQty of 0 is passed on as -1.
                                            FmtStr = AryQtyReport(iNbr, ItemSub)
                                            If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
                                            FmtLen = 8
                                            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                            sCrtQty = FmtStr
                                            XLWS.Cells(XLRow, FirstQtyCol + iNbr - 1) = sCrtQty
                                        Next iNbr

                                        ' print total
                                        FmtStr = LTrim(Str(TotQty))
                                        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
                                        FmtLen = 8
                                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                        sCrtQty = FmtStr

                                        ' calculate average & coverage for output
                                        AverageV = 0.0#
                                        ' Average is TotQty / UserMthsYtd + 0.4, raised to at
                                        ' least 1, then passed to Roundup with 0 places. For
                                        ' example, 30 over 12 months gives 2.5 + 0.4 = 2.9, and 3
                                        ' over 12 gives 0.65, which is raised to 1. UserMthsYtd
                                        ' must be non-zero here.
                                        If TotQty <> 0.0R Then
                                            AverageV = TotQty / CDec(UserMthsYtd)
                                            'Adds 0.4 to average before rounding up
                                            AverageV = AverageV + 0.4
                                            'ensure average is at least one
                                            If AverageV < 1 Then AverageV = 1
                                            'round the decimal part up to next whole unit
                                            Call Roundup(AverageV, 0)

                                            FmtStr = Str(AverageV)
                                            FmtDecimals = -1
                                            FmtLen = 0
                                            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                                            sCrtAverage = FmtStr
                                        End If
                                        ' When SpacesforZeroValues is set, a zero average is shown
                                        ' as a blank cell.
                                        If AverageV = 0 And SpacesforZeroValues <> 0 Then sCrtAverage = ""

                                        ' *** DISPLAY AVAILABLE
                                        FmtStr = Str(XAvailable)
                                        FmtDecimals = -1
                                        FmtLen = 0
                                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                                        sCrtAvailable = FmtStr
                                        If XAvailable = 0 And SpacesforZeroValues <> 0 Then sCrtAvailable = ""


                                        ' ***
                                        ' *** display Cover :
                                        ' ***
                                        If XAvailable <> 0.0R And AverageV <> 0.0R Then
                                            ' Cover is Available divided by Average, passed to
                                            ' Roundup with 1 place; for example, 27 available over
                                            ' an average of 3 gives 9.0. When either value is
                                            ' zero, Cover is 0.
                                            TotV = CDec(XAvailable / AverageV)
                                            Call Roundup(TotV, 1)
                                        Else
                                            TotV = 0.0R
                                        End If
                                        FmtStr = Str(TotV)
                                        FmtDecimals = 1
                                        FmtLen = 0
                                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                                        sCrtCover = FmtStr
                                        If TotV = 0 And SpacesforZeroValues <> 0 Then sCrtCover = ""


                                        ' *** DISPLAY RIGHT SIDE IF REQUIRED :
                                        sX = sCrtItemCode

                                        ' Total is written here in both layouts; in the PrintRight
                                        ' layout the item columns come after it.
                                        XLWS.Cells(XLRow, TotalCol) = sCrtQty
                                        If PrintRight = True Then
                                            If ShowItem = "C" Then
                                                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                                            ElseIf ShowItem = "N" Then
                                                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                                            ElseIf ShowItem = "B" Then
                                                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                                                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                                            End If
                                        End If
                                        ' Available is formatted again with the quantity decimals,
                                        ' replacing the text built earlier before it is written.
                                        FmtStr = LTrim(Str(XAvailable))
                                        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
                                        FmtLen = 8
                                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                        sCrtAvailable = FmtStr

                                        XLWS.Cells(XLRow, AverageCol).Value = sCrtAverage
                                        XLWS.Cells(XLRow, AvailableCol) = sCrtAvailable
                                        XLWS.Cells(XLRow, CoverCol).Value = sCrtCover
                                        ' Committed units are written as plain text after scaling,
                                        ' without PrepareFigs.
                                        XLWS.Cells(XLRow, SalesOrderCol).Value = CStr(XSalesOrders)
                                        ' The Required column gets ten underscores rather than a
                                        ' figure.
                                        XLWS.Cells(XLRow, RequiredCol) = New String("_", 10)

                                        ' *** DONE, SO INCREMENT XL ROW
                                        XLRow += 1
                                        ' SomethingPrinted tells DoNewPage that the column titles
                                        ' already exist and allows later breaks to add page
                                        ' breaks.
                                        SomethingPrinted = -1
                                        If SelectedList > 0 Then
                                            SelectedItemPrinted = -1
                                        End If

                                        ' ***
                                        ' *** now add to Totals :
                                        ' ***
                                        For I = 1 To 12
                                            ' Each written item adds its monthly figures to both
                                            ' the current group and the grand totals; items
                                            ' failing the activity test add nothing.
                                            GroupTotQty(I) = GroupTotQty(I) + AryQtyReport(I, ItemSub)

                                            GrandTotQty(I) = GrandTotQty(I) + AryQtyReport(I, ItemSub)
                                        Next I

                                    End If
                                    ' *************************************************************************
                                    ' ****************************** END OF LOOP ******************************
                                    ' *************************************************************************
                                    If PrintToFile <> 0 Then
                                        ' Progress follows the position in the sorted list, not
                                        ' the number of rows written.
                                        Progress.PBar.Value = SortSub
                                        Application.DoEvents()
                                    End If

                                Next SortSub

                                ' ****** FINISHED PRINTING ************

                                If PrtCancelled = 0 Then
                                    ' When no item passed the tests, a message replaces all total
                                    ' rows.
                                    If SomethingPrinted <> 0 Then


                                        ' *** Print either final list total OR I/TOTAL

                                        ' SHOW LAST SUPPLIER TOTAL :
                                        If SortBySupplier = True Then
                                            ' The last supplier or group has no following break,
                                            ' so its totals are printed here.
                                            If sLastSupplier <> "" Then
                                                For I = 1 To 12
                                                    CrtQtyTot(I) = GroupTotQty(I)
                                                Next I
                                                PrintINVCompSummary()
                                            End If
                                        End If

                                        ' SHOW LAST GROUP TOTAL :
                                        If SortByGroup = True Then
                                            If sLastGroup <> "" Then
                                                For I = 1 To 12
                                                    CrtQtyTot(I) = GroupTotQty(I)
                                                Next I
                                                PrintINVCompSummary()
                                            End If

                                        End If

                                        ' ORDER BY ITEM CODE OR NAME, NO GROUP :
                                        If NewPageFlag = 0 And SortbyItem = True Then
                                            ' Grand totals are printed only in item order without
                                            ' page-per-group. sSumType "GT" makes
                                            ' PrintINVCompSummary add a spacer row, shade the band
                                            ' and use a double border. When fewer than 5 lines
                                            ' remain, a new page is forced: with RptLines 40, a
                                            ' TotLines of 36 triggers it.
                                            sSumType = "GT"
                                            ' check for end of page, but if report is ordered by
                                            ' item code/name, group wasn't checked or changed :
                                            If TotLines >= RptLines - 5 Then
                                                NewPage = -1
                                                NeedHdg = 0
                                            End If

                                            If NeedHdg <> 0 Or NewPage <> 0 Then
                                                DoNewPage()
                                            End If

                                            If sSumType = "GT" And NewPageFlag = 0 And SortByGroup = True Then
                                                XLRow = XLRow + 1
                                                TotLines = TotLines + 1
                                            End If

                                            For I = 1 To 12
                                                CrtQtyTot(I) = GrandTotQty(I)
                                            Next I

                                            PrintINVCompSummary()
                                        End If


                                        ' The footer line states the basis, the item-type filter
                                        ' and the selected list value, and notes when only part of
                                        ' the items was ticked.
                                        If NewPageFlag = 0 Then
                                            sX = "Report Basis: "
                                            If ReportBasis = "M" Then sX &= "Includes Purchases"
                                            If ReportBasis = "U" Then sX &= "Excludes Purchases"
                                            If ItemType = "E" Then sX &= "Excludes Built Items"
                                            If ItemType = "C" Then sX &= "Components Only"
                                            sX = sX & ", " & SelectedListName & " = " & SelectedListText
                                            If PartialSelection = True Then
                                                sX &= ", Partial Item selection"
                                            End If
                                            XLWS.Cells(XLRow, "A").Value = sX
                                        End If
                                    Else
                                        sTxt = "No output to print for Report "
                                        iMsgR = MsgBox(sTxt, , "No data for report")
                                    End If
                                End If

                                ' MainWrapup runs whether or not anything was written.
                                Call MainWrapup()
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Starts a page: builds the heading text, calls ReportHeading and, only before any data row
    ''' exists, sets up page layout, column widths, alignment and the column title rows. The second
    ''' heading line prefers the current group or supplier when NewPageFlag is set, then the
    ''' selected list value, then the single chosen supplier. It always finishes by freezing panes
    ''' at the current row.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Inventory Status Report"
        If SelectedSupplier <> "" Then
            HdgText2 = "Supplier:  " & SelectedSupplier
        Else
            HdgText2 = ""
        End If
        If SortByGroup = True And NewPageFlag <> 0 Then
            HdgText2 = sSortListName & ":  " & sCrntGroup
        ElseIf SortBySupplier = True And NewPageFlag <> 0 Then
            HdgText2 = "Supplier:  " & sXSupplier
        ElseIf SelectedListID > 0 Then
            HdgText2 = sSelectListName & ":  " & SelectedListText
        End If
        MergeCols = "EH"

        ' Once rows exist, a call with NeedHdg 0 only clears NewPage and skips the heading. With
        ' NeedHdg set and NewPageFlag on, a horizontal page break is added at the current row in
        ' column 14, and the page number restarts.
        If SomethingPrinted <> 0 Then
            If NeedHdg = 0 Then
                NewPage = 0
                GoTo SkipHeading
            Else
                If NewPageFlag <> 0 Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1
                    PageNbr = 0
                End If
            End If
        End If
        ' PrtCancelled is tested right after the heading, so a cancelled heading skips the column
        ' setup.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled <> 0 Then
            ' user cancelled printing from the printer dialog
        ElseIf SomethingPrinted = 0 Then
            ' *** PRINT THE GRID LINES :
            XLCol = 1
            ' Layout is set once, before the first data row: any earlier page breaks are cleared,
            ' and the sheet fits one page wide with any number of pages tall.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

            ' Month columns get width 9, with the range built from letters; for example,
            ' FirstQtyCol 3 and LastQtyCol 14 give C:N.
            sX = Mid(sColLetters, FirstQtyCol, 1)
            sTxt = Mid(sColLetters, LastQtyCol, 1)

            XLWS.Columns(sX & ":" & sTxt).ColumnWidth = 9

            ' Figure columns are right-aligned from the title rows down to row 300.
            XLWS.Range(XLWS.Cells(XLRow, FirstQtyCol), XLWS.Cells(300, RequiredCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight

            ' "Committed" sits one row above "Orders" in the same column, forming a two-line
            ' title.
            sX = Mid(sColLetters, SalesOrderCol, 1)
            XLWS.Cells(XLRow, sX).Value = "Committed"
            XLRow = XLRow + 1

            ' Item column widths follow ShowItem: 15 for a code, 25 for a name, both when "B".
            sX = Mid(sColLetters, ItemCodeCol, 1)
            sTxt = Mid(sColLetters, ItemNameCol, 1)
            If ShowItem = "C" Then
                XLWS.Columns(sX & ":" & sX).ColumnWidth = 15
                XLWS.Columns(sX & ":" & sX).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                XLWS.Cells(XLRow, sX).Value = "Item Number"
            ElseIf ShowItem = "N" Then
                XLWS.Columns(sX & ":" & sX).ColumnWidth = 25
                XLWS.Columns(sX & ":" & sX).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                XLWS.Cells(XLRow, sX).Value = "Item Name"
            Else
                XLWS.Columns(sX & ":" & sX).ColumnWidth = 15
                XLWS.Columns(sTxt & ":" & sTxt).ColumnWidth = 25
                XLWS.Columns(sX & ":" & sTxt).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                XLWS.Cells(XLRow, sX).Value = "Item"
                XLWS.Cells(XLRow, sTxt).Value = "Name"
            End If

            For I = 1 To 12
                ' Each month title comes from the MM part of its QtyMthCol key; for example,
                ' 202304 gives Mths(4).
                J = Val(Mid(QtyMthCol(I), 5, 2))
                sX = Mths(J)
                XLWS.Cells(XLRow, FirstQtyCol + I - 1) = sX
            Next I
            XLWS.Cells(XLRow, TotalCol).Value = "Total"
            XLWS.Cells(XLRow, AverageCol).Value = "Average"
            XLWS.Cells(XLRow, AvailableCol).Value = "Available"
            XLWS.Cells(XLRow, CoverCol).Value = "Cover"
            XLWS.Cells(XLRow, SalesOrderCol).Value = "Orders"
            XLWS.Cells(XLRow, RequiredCol).Value = "Required"

            XLRow = XLRow + 1
            ' A continuous line under the title row marks where the data starts.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, RequiredCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        End If

SkipHeading:
        ' Selecting column A of the current row before freezing keeps every row above fixed while
        ' scrolling.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub
    ''' <summary>
    ''' Draws a single bottom border under the row above XLRow, from FirstQtyCol to the last column
    ''' passed in; PrintINVCompSummary passes RequiredCol so the line spans all figure columns.
    ''' </summary>
    Private Sub DrawExcelLine(ByRef XLWS As Object, ByRef XLRow As Integer,
                              ByRef FirstQtyCol As Object, ByRef TotalCol As Object)
        XLWS.Range(XLWS.Cells(XLRow - 1, FirstQtyCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

    End Sub
    ''' <summary>
    ''' Turns a period number into a calendar year and month as YYYYMM text. With
    ''' FirstMonthForReporting 7, iFY 2024 and iPDNbr 8: iFY becomes 2023, iFM is 7+8-1 = 14, which
    ''' wraps to month 2 of 2024, giving "202402". With a first month of 1, the period number is
    ''' used as the month.
    ''' </summary>
    Private Sub GetDate(ByRef iFY As Object, ByRef iFM As Object, ByRef iPDNbr As Object,
                        ByRef sThisYear As Object, ByRef sThisMth As Object, ByRef sX As Object)
        ' *** calculate year/period which will begin reading last transactions from :
        '     Set end of financial year/start of new financial year
        '     based on Financial Year/Start Month from configuration file
        If FirstMonthForReporting = 1 Then
            iFY = iFY
            iFM = iPDNbr
        Else
            iFY = iFY - 1
            iFM = FirstMonthForReporting + iPDNbr - 1
            If iFM > 12 Then
                iFM = iFM - 12
                iFY = iFY + 1
            End If
        End If
        sThisYear = CStr(iFY)
        sThisMth = CStr(iFM)
        If Len(sThisMth) = 1 Then sThisMth = "0" & sThisMth
        sX = sThisYear & sThisMth
    End Sub
    ''' <summary>
    ''' Writes one total row from CrtQtyTot at XLRow: twelve month figures and their sum in
    ''' TotalCol, under a line. TotQty is shared with the main loop and is overwritten here. For
    ''' "GT", a spacer row comes first when not paging by group, the band is shaded with the RGBC
    ''' colour, "Grand Totals" goes in column A when item columns lead, and a double underline is
    ''' added. XLRow ends two rows further down.
    ''' </summary>
    Private Sub PrintINVCompSummary()
        TotQty = 0
        If sSumType = "GT" And NewPageFlag = 0 Then
            XLRow += 1
            TotLines += 1
        End If

        Call DrawExcelLine(XLWS, XLRow, FirstQtyCol, RequiredCol)

        If sSumType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow, FirstQtyCol), XLWS.Cells(XLRow, RequiredCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

        End If

        If sSumType = "GT" And NewPageFlag = 0 And PrintRight = False Then XLWS.Cells(XLRow, "A") = "Grand Totals"

        For iMth = 1 To 12
            FmtStr = CrtQtyTot(iMth)
            If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
            FmtLen = 8
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtQty = FmtStr
            XLWS.Cells(XLRow, FirstQtyCol + iMth - 1) = sCrtQty
            TotQty += CrtQtyTot(iMth)
        Next iMth

        FmtStr = TotQty
        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
        FmtLen = 8
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtQty = FmtStr
        XLWS.Cells(XLRow, TotalCol) = sCrtQty

        If sSumType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow, FirstQtyCol), XLWS.Cells(XLRow, RequiredCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble
        End If
        XLRow += 2

    End Sub
    ''' <summary>
    ''' Appends the current item from the work fields as the next slot. When the arrays are full,
    ''' all of them grow by 100 first; for example, the 101st item raises the bound from 100 to 200.
    ''' </summary>
    Private Sub UpdateItemArray()

        If ItemOkay <> 0 Then
            TotCSItemSub += 1
            If TotCSItemSub > MaxCSItemSub Then
                MaxCSItemSub += 100
                ReDim Preserve AryItemUID(MaxCSItemSub)
                ReDim Preserve AryItemCode(MaxCSItemSub)
                ReDim Preserve AryItemName(MaxCSItemSub)
                ReDim Preserve AryItemType(MaxCSItemSub)
                ReDim Preserve AryOpBal(MaxCSItemSub)
                ReDim Preserve AryQtyReport(12, MaxCSItemSub)
                ReDim Preserve AryQtyMoved(MaxCSItemSub)
                ReDim Preserve AryItemQtyOH(MaxCSItemSub)
                ReDim Preserve AryItemPurchOrders(MaxCSItemSub)
                ReDim Preserve AryItemSalesOrders(MaxCSItemSub)
                ReDim Preserve ArySelectGroup(MaxCSItemSub)
                ReDim Preserve ArySortGroup(MaxCSItemSub)
                ReDim Preserve AryBuyUnitQty(MaxCSItemSub)
                ReDim Preserve ArySellUnitQty(MaxCSItemSub)

                ReDim Preserve AryItemSupplier(MaxCSItemSub)
                ReDim Preserve AryItemSupplierSub(MaxCSItemSub)


                ReDim Preserve AryListText1(MaxCSItemSub)
                ReDim Preserve AryListText2(MaxCSItemSub)
                ReDim Preserve AryListText3(MaxCSItemSub)
            End If
            ItemSub = TotCSItemSub
            AryItemUID(ItemSub) = XItemUID
            AryItemCode(ItemSub) = sCrtItemCode
            AryItemName(ItemSub) = sCrtItemName
            ' Opening balance always starts at 0.
            AryOpBal(ItemSub) = 0
            AryItemQtyOH(ItemSub) = CDec(XQtyOH)
            AryItemPurchOrders(ItemSub) = XPurchaseOrders
            AryItemSalesOrders(ItemSub) = XSalesOrders
            ArySelectGroup(ItemSub) = sXSelectGrp
            ArySortGroup(ItemSub) = sXSortGrp
            AryBuyUnitQty(ItemSub) = XBuyQty
            ArySellUnitQty(ItemSub) = XSellQty

            AryItemSupplier(ItemSub) = sXSupplier
            AryItemSupplierSub(ItemSub) = SupplSub
            AryListText1(ItemSub) = sList1Text
            AryListText2(ItemSub) = sList2Text
            AryListText3(ItemSub) = sList3Text

            ' Component and built flags are appended as letters, and the item-type filter tests
            ' for them with InStr.
            If ValidComponent <> 0 Then AryItemType(ItemSub) &= "C"
            If ValidBuiltItem <> 0 Then AryItemType(ItemSub) &= "B"
        End If

    End Sub
    ''' <summary>
    ''' Downloads item invoices dated in the window, 100 per request, then for each invoice inside
    ''' the flipped-date bounds adds every item line's ShipQuantity to AryQtyMoved and to the
    ''' matching month column. With purchases included, the quantity is subtracted instead, so bills
    ''' can later add on top of it.
    ''' </summary>
    Private Sub INVCS_GetSales()

        RecCount = 0
        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"
        TargetTable = "INV"
        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()
        Dim service As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim objItemInvColl As New Collection
        Dim objItemInv As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        Dim dataPageV As Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
        PageTopV = 100
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                ' SalesBySource is set False above, so the date filter branch is the one used.
                If SalesBySource = True Then
                    sX = "?$filter=UID eq guid'" & sSaleUID & "'&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                Else
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                End If
                dataPageV = service.GetRange(APIDataFile, sX, APICredentials)
                If dataPageV.Items.Count = 0 Then
                    Exit Do
                Else
                    For Each objItemInv In dataPageV.Items
                        objItemInvColl.Add(objItemInv)
                    Next
                End If
            Catch ex As Exception
                sX = "Error while reading Item Sales: " & vbNewLine
                sX = sX & InterpretMYOBException(ex) & vbNewLine
                If TimeOutError <> 0 Then
                    sX &= "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    PageTopV = 100
                    PageSkipV = -100
                    TimeOutError = 0
                    objItemInvColl.Clear()
                End If
            End Try
        Loop

        For Each objItemInv In objItemInvColl
            ' ReadingDBase stays up until the first invoice, where the progress bar replaces it.
            If RecCount = 0 And SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = objItemInvColl.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Builds two keys from the invoice date: year and month for the column match, and
            ' two-digit year, month and day for the range test. For example, 15/03/2024 gives
            ' 202403 and 240315.
            sXDate = objItemInv.Date 'DD/MM/YYYY
            sX = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2)
            sX2 = Mid(sXDate, 9, 2) & Mid(sXDate, 4, 2) & Mid(sXDate, 1, 2)

            ' Bounds are compared as text, so sFlippedFromDate and sFlippedToDate must use the
            ' same two-digit-year, month, day layout for the order to hold.
            If sX2 < sFlippedFromDate Or sX2 > sFlippedToDate Then GoTo NextSale


            For LineNbr = 0 To objItemInv.Lines.Count - 1
                Try
                    ' Lines without an item throw when the UID is read and are skipped.
                    XItemUID = objItemInv.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    GoTo NextLine
                End Try
                ' A line is skipped only when both its shipped quantity and its total are zero.
                If objItemInv.Lines(LineNbr).ShipQuantity = 0 And objItemInv.Lines(LineNbr).Total = 0 Then GoTo NextLine
                ' A result of 0 or less means the item is not in the array (inactive, not
                ' inventoried or never read), so the line is ignored.
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotCSItemSub)
                If ItemSub <= 0 Then GoTo NextLine

                QtyV = objItemInv.Lines(LineNbr).ShipQuantity
                If IncludePurchases = True Then AryQtyMoved(ItemSub) -= QtyV Else AryQtyMoved(ItemSub) += QtyV

                ' A date outside the twelve month keys still changes AryQtyMoved but no month
                ' column.
                For I = 1 To 12
                    If sX = QtyMthCol(I) Then
                        If IncludePurchases = True Then AryQtyReport(I, ItemSub) -= QtyV Else AryQtyReport(I, ItemSub) += QtyV
                        Exit For
                    End If
                Next

NextLine:
            Next LineNbr

            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then
                Exit For
            End If
NextSale:
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub
    ''' <summary>
    ''' Reads every item bill in the window by following NextPageLink, then adds each item line's
    ''' BillQuantity to AryQtyMoved and to the matching month column. Any download failure shows "No
    ''' transactions found" and ends the read with Okay False, leaving the sales figures already
    ''' added in place.
    ''' </summary>
    Private Sub INVCS_GetPurchases()

        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"
        TargetTable = "INV"
        Dim service As New MYOB.AccountRight.SDK.Services.Purchase.ItemBillService(APIConfig, Nothing, APITokens)
        Dim objCollItmBill As New Collection
        Dim objItmBill As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill
        Dim dataPageV As Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill)
        Try
            If SalesBySource = True Then
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            dataPageV = service.GetRange(APIDataFile, sX, APICredentials)
            ' The first page comes from the filter query, and each later page from the link the
            ' service returns, until it returns none.
            For Each objItmBill In dataPageV.Items
                objCollItmBill.Add(objItmBill)
            Next
            Do Until dataPageV.NextPageLink Is Nothing
                dataPageV = service.GetRange(APIDataFile, dataPageV.NextPageLink.Query, APICredentials)
                For Each objItmBill In dataPageV.Items
                    objCollItmBill.Add(objItmBill)
                Next
            Loop
        Catch ex As Exception
            sX = "No transactions found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        '*** PURCHASE TRANSACTIONS :
        ' Need to read through all bills over read period and
        ' add the purchased quantities to the item arrays.
        For Each objItmBill In objCollItmBill
            If RecCount = 0 And SalesByDate = True Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = objCollItmBill.Count
                Progress.Text = "Reading Item Purchases ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' A bill whose Lines cannot be counted is skipped whole but still counted for
            ' progress.
            Try
                N = objItmBill.Lines.Count
            Catch ex As Exception
                GoTo NextRecord
            End Try

            For LineNbr = 0 To objItmBill.Lines.Count - 1
                Try
                    XItemUID = objItmBill.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    GoTo NextLine
                End Try
                ' Zero-total lines are skipped, whatever their quantity.
                If objItmBill.Lines(LineNbr).Total = 0 Then
                    GoTo NextLine
                End If
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotCSItemSub)
                If ItemSub <= 0 Then
                    GoTo NextLine
                End If
                sX = AryItemName(ItemSub)
                QtyV = objItmBill.Lines(LineNbr).BillQuantity
                sXDate = objItmBill.Date  'DD/MM/YYYY
                ' Month key is year and month from the bill date; for example, 02/11/2023 gives
                ' 202311. Bills are not range-checked against the flipped dates, only by the
                ' service filter.
                sX = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2)
                AryQtyMoved(ItemSub) += QtyV
                For I = 1 To 12
                    If sX = QtyMthCol(I) Then
                        AryQtyReport(I, ItemSub) += QtyV
                        Exit For
                    End If
                Next
NextLine:
            Next LineNbr

NextRecord:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the inventory adjustments dated in the window, following NextPageLink, and walks them
    ''' with a progress bar, taking each adjustment's date and checking its memo for the text
    ''' "Build;". A failed download shows "No transactions found" and sets Okay False.
    ''' </summary>
    Public Sub GetBuiltItems()
        Dim service As New InventoryAdjustmentService(APIConfig, Nothing, APITokens)
        Dim objCollInvAdj As New Collection
        Dim objInvAdj As New InventoryAdjustment
        Dim dataPageV As Version2.PagedCollection(Of InventoryAdjustment)
        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            dataPageV = service.GetRange(APIDataFile, sX, APICredentials)
            For Each objInvAdj In dataPageV.Items
                objCollInvAdj.Add(objInvAdj)
            Next
            Do Until dataPageV.NextPageLink Is Nothing
                dataPageV = service.GetRange(APIDataFile, dataPageV.NextPageLink.Query, APICredentials)
                For Each objInvAdj In dataPageV.Items
                    objCollInvAdj.Add(objInvAdj)
                Next
            Loop
        Catch ex As Exception
            sX = "No transactions found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        For Each objInvAdj In objCollInvAdj
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = objCollInvAdj.Count
                Progress.Text = "Reading Inventory Adjustments ..."
                Progress.Show()
                ProgressShowing = True
            End If
            sCrtDate = objInvAdj.Date
            sX = objInvAdj.Memo
            ' Adjustments without a memo are passed over without checking for the build marker.
            If sX <> Nothing Then
                If sX.Contains("Build;") Then
                    Stop
                End If
            End If
            ' The progress bar advances by one for every adjustment, whatever its memo holds.
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
