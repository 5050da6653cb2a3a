Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports Microsoft.Office.Interop

Module ReportINVAB
    Public INVAB_ItemsRead As Short
    ''' <summary>
    ''' Each band's first and last month as YYMM text, index 1 being the newest band, which ends in
    ''' the as-at month; index 0 is not used. The readers compare these as strings, which orders
    ''' correctly because every value has exactly four digits.
    ''' </summary>
    Dim AgeFromDate(6) As String
    Dim AgeToDate(6) As String
    ''' <summary>
    ''' Band count from the filter form after adjustment, always 3 to 6; it is copied into MaxBand
    ''' for the rest of the run.
    ''' </summary>
    Dim AgeBandCols As Short
    ''' <summary>
    ''' Band width code from the filter form: 1 single months, 2 three months, 3 six months, 4
    ''' twelve months.
    ''' </summary>
    Dim AgeBandVal As Short
    Dim AgeBandName As String
    ''' <summary>
    ''' One of S, M or F as read from the filter form; any other value is turned into S before use.
    ''' </summary>
    Dim AgeBasis As String
    Dim BandNbr As Short
    ''' <summary>
    ''' Band figures handed to PrintITSABSummary, filled from the group or grand total arrays just
    ''' before each call.
    ''' </summary>
    Dim CrtQtyOH(6) As Single
    Dim CrtSaleSub As Short
    Dim CrtValOH(6) As Decimal
    Dim DoubleSpace As Short
    Dim ECol As Short
    Dim FoundBalance As Boolean
    Dim GrTotQtyOH As Decimal
    Dim GrTotValOH As Decimal
    ''' <summary>
    ''' Grand totals per band over every printed item; index 0 is not used, since the on-hand grand
    ''' totals are kept in GrTotQtyOH and GrTotValOH.
    ''' </summary>
    Dim GrTotQty(6) As Decimal
    Dim GrTotVal(6) As Decimal
    ''' <summary>
    ''' Totals for the current sort group: index 0 holds the group's on-hand figure and 1 to MaxBand
    ''' the bands. They are zeroed at each group break.
    ''' </summary>
    Dim GroupTotQty(6) As Decimal
    Dim GroupTotVal(6) As Decimal
    Dim ItemsDetected As Short
    Dim iAcctgFY As Short
    Dim iFM As Short
    Dim iFY As Short
    Dim iFYNbr As Short
    Dim iMthNbr As Short
    Dim iPDNbr As Short
    Dim iStartFM As Short
    Dim iStartFY As Short
    Dim InvSub As Short
    Dim LastBand As Short
    Dim LastStockValue As Decimal
    Dim MaxBand As Short
    Dim MaxABItemSub As Integer
    Dim PercentQty As Decimal
    Dim PercentValue As Decimal
    Dim PrintGrTots As Short
    Dim RecSet1Read As Short
    Dim RecSet2Read As Short
    Dim RecsRead As Short
    Dim sCrtFYPD As String
    Dim SelectedItemPrinted As Short
    Dim ShowItem As String
    Dim sCrntGroup As String
    Dim sCrtVal As String
    Dim sLastGroup As String
    Dim sSelectListName As String
    Dim sSortListName As String
    Dim SOHChange As Decimal
    Dim SOHValue As Decimal
    Dim SOHUnits As Decimal
    Dim STVal As Single
    Dim sSumType As String
    Dim sThisMth As String
    Dim sThisYear As String
    Dim sToYM As String
    Dim sXSelectGrp As String
    Dim sXShowGrp As String
    Dim sXSortGrp As String
    Dim sXSupply As String
    Dim sXTRNOver As String
    Dim TopBand As Short
    Dim TotABItemSub As Integer
    Dim TotSalesQty As Single
    Dim TotSalesVal As Decimal
    Dim TotQtyOH As Single
    Dim TotValOH As Decimal
    Dim ValueV As Decimal
    Dim ValCol As String
    Dim XPeriod As Short
    Dim XPurchaseOrders As Single
    Dim XSalesOrders As Single
    Dim XTransferID As Integer
    Dim ValV As Decimal
    Dim XAdjustmentID As Integer
    ''' <summary>
    ''' Parallel per-item arrays indexed by item sub from 1 up, with slot 0 unused. UpdateItemArray
    ''' grows them all together in steps of 100, so any new per-item array must be resized there as
    ''' well.
    ''' </summary>
    Private AryItemUID() As String
    Private AryItemCode() As String
    Private AryItemName() As String
    Private AryList1Text() As String
    Private AryList2Text() As String
    Private AryList3Text() As String
    ''' <summary>
    ''' Band figures per item: the first index is the band (0 to 6, with 0 reached only by the FIFO
    ''' carry) and the second is the item sub. The item sub must stay the last dimension, because
    ''' ReDim Preserve can only resize the last one.
    ''' </summary>
    Private AryQtyOH(,) As Single
    Private AryValOH(,) As Decimal
    ''' <summary>
    ''' The item's on-hand quantity and value as read from the API, except under basis M, where they
    ''' are replaced by the sum of the bands.
    ''' </summary>
    Private AryEndQtyOH() As Single
    Private AryEndValOH() As Decimal
    Private ArySelectGroup() As String
    Private ArySortGroup() As String
    Public Sub INVABReportModule(ByRef RptNo As String)
        'Print out the report file INVAB item aged balances
        'First get the user input - what dates etc
        GroupNameLen = 25
        LongestItemCode = 0
        LongestItemName = 0
        NbrWdth = 9
        NewPage = 0
        NeedHdg = True
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        PrintGrTots = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotLines = 0
        '
        RptItemCodeLen = 15
        RptItemNameLen = 25
        ItemsDetected = 0
        sLastGroup = ""
        sSumType = ""
        TotSortSub = 0
        TotTBItems = 0
        '
        GrTotQtyOH = 0
        GrTotValOH = 0
        ' Clear band totals 1 to 6, whatever band count the last run used; index 0 of the group
        ' totals is cleared later, just before printing starts.
        I = 1
        Do While I <= 6
            GroupTotQty(I) = 0
            GroupTotVal(I) = 0
            GrTotQty(I) = 0
            GrTotVal(I) = 0
            I = I + 1
        Loop


        DateRangeMth.OnlyToNeeded = True
        DateRangeMth.Label2.Text = "Inventory as at:"
        DateRangeMth.ShowDialog()
        ' Each dialog leaves ExitOkay False when the user backs out, and the report then ends at
        ' that point.
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If
        UseOnlyToDate = True
        '*******************************
        sFromDate = "01/01/2001"
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()
        If EscapeKeyPressed Then Exit Sub
        ' These shared helpers derive the API and flipped forms of the dates; the flipped to date
        ' supplies the year and month that the bands are counted back from.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate,
                        sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)


        '   Select the report options
        FilterITSAB.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        Else
            AgeBasis = FilterITSAB.ShowMovements    'S=units, M=money, F=money+Purchases etc
            If AgeBasis <> "S" And AgeBasis <> "M" And AgeBasis <> "F" Then AgeBasis = "S"
            ' The form's value plus 2 gives the band count, so 1 gives 3 and 4 gives 6; a result
            ' outside 3 to 6, such as 5 giving 7, falls back to 3 bands.
            AgeBandCols = CShort(FilterITSAB.AgeBandCols + 2)
            If AgeBandCols < 3 Or AgeBandCols > 6 Then AgeBandCols = 3
            ' B puts the item code in column A and the name in column B, which moves the on-hand
            ' quantity and value to columns C and D further down.
            ShowItem = "B"
            If SortByGroup Then
                SortListNbr = SortList
                ' Take the name of the first item-type custom list whose number matches the sort
                ' list; that name labels each group heading line.
                For I = 1 To TotListSub
                    If CustomListNbr(I) = SortListNbr Then
                        If CustomListType(I) = "I" Then
                            sSortListName = CustomListName(I)
                            Exit For
                        End If
                    End If
                Next
                ' Grouping replaces sorting by item, so the sort keys built later start with the
                ' group name.
                SortbyItem = False
            Else
                SortListNbr = 0
            End If

            SelectedList = SelectedList
            SelectedListID = SelectedListID
            If SelectedList > 0 Then
                '****************************************************************
                For I = 1 To TotListSub
                    If CustomListNbr(I) = SelectedList Then
                        If CustomListType(I) = "I" Then
                            sSelectListName = CustomListName(I)
                            Exit For
                        End If
                    End If
                Next
            End If
            AgeBandVal = FilterITSAB.AgeBand
        End If

        ' The item arrays also hold each run's months and end totals, so every run reads the items
        ' afresh.
        If INVAB_ItemsRead <> True Then
            '   Read the item details
            RecCount = 0
            TotABItemSub = 0
            '
            MaxABItemSub = 0
            ReDim AryItemUID(MaxABItemSub)
            ReDim AryItemCode(MaxABItemSub)
            ReDim AryItemName(MaxABItemSub)
            ReDim AryList1Text(MaxABItemSub)
            ReDim AryList2Text(MaxABItemSub)
            ReDim AryList3Text(MaxABItemSub)
            ReDim AryQtyOH(6, MaxABItemSub)
            ReDim AryValOH(6, MaxABItemSub)
            ReDim AryEndQtyOH(MaxABItemSub)
            ReDim AryEndValOH(MaxABItemSub)
            ReDim ArySelectGroup(MaxABItemSub)
            ReDim ArySortGroup(MaxABItemSub)
            ReDim SortArray(MaxABItemSub)
            '
            '************************************************************************
            ReadingDBase.Msg.Text = "Requesting Item details ..."
            ReadingDBase.Show()
            Dim ItemService As New ItemService(APIConfig, Nothing, APITokens)
            '========================================================================
            Dim SetItems As PagedCollection(Of Inventory.Item)
            Dim OneItem As Inventory.Item
            Dim allItems As New Collection
            Try
                ' Items are requested in UID order and stored in arrival order, and AryItemUID is
                ' the array every reader searches with BinarySearch.
                sX = "?$orderby=UID"
                SetItems = ItemService.GetRange(APIDataFile, sX, APICredentials)
                For Each OneItem In SetItems.Items
                    allItems.Add(OneItem)
                Next
                Do While SetItems.NextPageLink IsNot Nothing    'Keep reading while there is any further data
                    SetItems = ItemService.GetRange(APIDataFile, SetItems.NextPageLink.Query, APICredentials)
                    For Each OneItem In SetItems.Items
                        allItems.Add(OneItem)
                    Next
                Loop
            Catch ex As Exception
                ' Any failure while paging stops the whole report, with Okay set False.
                sX = "No Items found"
                ReadingDBase.Hide()
                Okay = False
                Exit Sub
            End Try

            For Each OneItem In allItems
                ' The progress bar is set up on the first item, once the total item count is
                ' known.
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 1

                    'Number of records for pbar maximum
                    Progress.PBar.Maximum = allItems.Count
                    Progress.Text = "Reading Items"
                    Progress.Show()
                    ProgressShowing = True
                End If
                '   Go thru array and find relevant values
                If OneItem.IsActive = False And Not IncludeInactiveItems Then
                Else
                    ItemOkay = 0
                    If OneItem.IsInventoried = False Then
                    Else
                        XItemUID = OneItem.UID.ToString
                        sCrtUID = OneItem.UID.ToString
                        sCrtItemCode = OneItem.Number
                        sCrtItemName = OneItem.Name
                        ' The longest code and name lengths seen set the widths of columns A and B
                        ' in DoNewPage.
                        L = Len(LTrim(sCrtItemCode))
                        If L > LongestItemCode Then LongestItemCode = CShort(L)
                        L = Len(LTrim(sCrtItemName))
                        If L > LongestItemName Then LongestItemName = CShort(L)
                        '
                        XQtyOH = OneItem.QuantityOnHand
                        XValOH = OneItem.CurrentValue
                        XPurchaseOrders = CSng(OneItem.QuantityOnOrder)
                        XSalesOrders = CSng(OneItem.QuantityCommitted)
                        ItemOkay = True
                        ' An item with no entry in a custom list throws on .Value and gets empty
                        ' text, so one missing list does not drop the item.
                        Try
                            sList1Text = OneItem.CustomList1.Value
                        Catch ex As Exception
                            sList1Text = ""
                        End Try
                        Try
                            sList2Text = OneItem.CustomList2.Value
                        Catch ex As Exception
                            sList2Text = ""
                        End Try
                        Try
                            sList3Text = OneItem.CustomList3.Value
                        Catch ex As Exception
                            sList3Text = ""
                        End Try
                        ' Both IDs are cleared here and not set again, so the group text lookup
                        ' below runs only when a selection list is in use.
                        SortListID = 0
                        ShowListID = 0
                        If SortByGroup And SortListNbr > 0 Then
                            If SortListNbr = 1 Then SortListText = sList1Text
                            If SortListNbr = 2 Then SortListText = sList2Text
                            If SortListNbr = 3 Then SortListText = sList3Text
                        End If
                        If ShowList > 0 Then
                            If ShowList = 1 Then ShowListText = sList1Text
                            If ShowList = 2 Then ShowListText = sList2Text
                            If ShowList = 3 Then ShowListText = sList3Text
                        End If

                        ' Group texts are cleared for each item, so one item's groups never carry
                        ' into the next.
                        sXSelectGrp = ""
                        sXSortGrp = ""
                        sXShowGrp = ""
                        If ItemOkay And (SelectedList > 0 Or SortListID > 0 Or ShowListID > 0) Then
                            GetCustomListText(CustomListID, TotListSub, SelectedListID, SortListID, ShowListID, sXSelectGrp, sXSortGrp, sXShowGrp, GroupNameLen)
                        End If

                        If ItemOkay Then UpdateItemArray()
                    End If
                End If
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
                ' Escape ends item reading early, and the routine then returns without producing a
                ' report.
                If EscapeKeyPressed Then Exit For
            Next

            If ProgressShowing = True Then
                Progress.Close()
                ProgressShowing = False
            End If
            If EscapeKeyPressed Then Exit Sub
        End If

        '   If results = None then end of process, empty report
        If TotABItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup()
            Exit Sub
        End If

        MaxBand = AgeBandCols
        ' The flipped to date starts with a two-digit year followed by a two-digit month, and
        ' every band date is counted back from there.
        YY = Val(Left(sFlippedToDate, 2))
        MM = Val(Mid(sFlippedToDate, 3, 2))
        If AgeBandVal = 1 Then
            'Months
            '   Start at LastMonth (as the To date) and count back.
            '   The first line must also end on this date
            MM = MM + 1
            If MM = 13 Then MM = 1 : YY = YY + 1
            For I = 1 To MaxBand
                MM = MM - 1
                If MM = 0 Then MM = 12 : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeToDate(I) = sXYear & sXMonth
                AgeFromDate(I) = sXYear & sXMonth
            Next
            ' An empty name tells DoNewPage to leave out the band span heading row.
            AgeBandName = ""
        ElseIf AgeBandVal = 2 Then
            '3 Months
            MM = MM + 1
            If MM > 12 Then MM = 1 : YY = YY + 1
            For I = 1 To MaxBand
                MM = MM - 1
                ' MM can only reach 0 here, because the previous band's start is at least 1, so
                ' this turns 0 into December of the year before.
                If MM < 1 Then MM = 12 - MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeToDate(I) = sXYear & sXMonth
                MM = MM - 2
                ' A start that falls back past January wraps to 12 plus MM. For example, an end
                ' month of 1 less 2 gives -1, which becomes 11 of the previous year.
                If MM < 1 Then MM = 12 + MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeFromDate(I) = sXYear & sXMonth
            Next
            AgeBandName = "3 Months"
        ElseIf AgeBandVal = 3 Then
            '6 Months
            MM = MM + 1
            If MM > 12 Then MM = 1 : YY = YY + 1
            For I = 1 To MaxBand
                MM = MM - 1
                If MM < 1 Then MM = 12 - MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeToDate(I) = sXYear & sXMonth
                MM = MM - 5
                If MM < 1 Then MM = 12 + MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeFromDate(I) = sXYear & sXMonth
            Next
            AgeBandName = "6 Months"
        ElseIf AgeBandVal = 4 Then
            '12 Months
            MM = MM + 1
            If MM > 12 Then MM = 1 : YY = YY + 1
            For I = 1 To MaxBand
                MM = MM - 1
                If MM < 1 Then MM = 12 - MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeToDate(I) = sXYear & sXMonth
                MM = MM - 11
                If MM < 1 Then MM = 12 + MM : YY = YY - 1
                StringDates(YY, MM, sXYear, sXMonth)
                AgeFromDate(I) = sXYear & sXMonth
            Next
            AgeBandName = " Yearly"
        End If

        ' The oldest band's first month becomes the lower date bound for the sales and purchase
        ' readers, with a fixed 20 century prefix; for example 2307 gives 2023-07-01.
        sX = AgeFromDate(MaxBand)
        sODBCFromDate = "20" & Left(sX, 2) & "-" & Mid(sX, 3, 2) & "-01"
        ' The readers use sAPIToDatePlusOne from here as the exclusive upper bound of their date
        ' filter.
        FindAPI_Dates(sODBCFromDate, sODBCToDate, sAPIFromDateLessOne, sAPIToDatePlusOne)

        '   Display the select filter screens
        ReDim AryTBItemSelected(TotABItemSub)
        ReDim TickBoxUID(TotABItemSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        TickBoxEntries = 0
        ' Only items whose chosen custom list text equals SelectedListText are offered. With no
        ' selection list, or a zero list ID, every item is offered.
        For ItemSub = 1 To TotABItemSub
            ItemOkay = True
            If SelectedList > 0 Then
                If SelectedList = 1 Then
                    If SelectedListID > 0 Then
                        If AryList1Text(ItemSub) <> SelectedListText Then ItemOkay = 0
                    End If
                ElseIf SelectedList = 2 Then
                    If SelectedListID > 0 Then
                        If AryList2Text(ItemSub) <> SelectedListText Then ItemOkay = 0
                    End If
                ElseIf SelectedList = 3 Then
                    If SelectedListID > 0 Then
                        If AryList3Text(ItemSub) <> SelectedListText Then ItemOkay = 0
                    End If
                End If
            End If

            If ItemOkay Then
                ' Each entry carries its item sub, so a tick maps straight back to the item
                ' arrays.
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryItemCode(ItemSub) & "   " & AryItemName(ItemSub),
                                           ItemSub))
                TickBoxUID(ItemSub) = AryItemUID(ItemSub)
                TickBoxEntries += 1
            End If
        Next

        ' With nothing to offer, the report ends after this message and no transactions are read.
        If TickBoxEntries = 0 Then
            N = MsgBox("No Items found matching your selection", vbOKCancel, "No matching Items")
        Else
            FilterTickBoxes.TotTBSub = TickBoxEntries
            '
            '   Preselect all items.
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.CurrentArray = "INVAB"
            FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = ("Select your Items")
            FilterTickBoxes.CanPreSelect = True
            FilterTickBoxes.Showing = True
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            ' The readers run only after the tick dialog. Under S and M each sale is taken off the
            ' band of its month, while under F every sale is taken off the oldest band. Purchases
            ' and adjustments then add to the bands under every basis, into band cells that start
            ' at zero because the item arrays were just created.
            If AgeBasis = "S" Or AgeBasis = "M" Then
                '   Adjust current balances to the Aged Balance date.
                '       by reversing invoice sales and negative adjustments
                INVAB_ReadItemInvoices()
                If EscapeKeyPressed Then Exit Sub
            End If
            If AgeBasis = "F" Then
                INVAB_ReadSalesHistory()
            End If
            '
            INVAB_ReadPurchases()
            INVAB_ReadTransfers()
            INVAB_ReadAdjustments()
            '
            If TotABItemSub = 0 Then
                sTxt = "No Items found in the data file "
                iMsgR = MsgBox(sTxt, , "No data for report")
                MainWrapup()
                Exit Sub
            End If
            For ItemSub = 1 To TotABItemSub
                If AgeBasis = "S" Then
                    ' Under S, fold each band into the next newer one, working from the oldest.
                    ' Band k then holds itself plus every older band. Example with 3 bands of 4,
                    ' 2, 1 gives 7, 3, 1. The stock held before the oldest band (the on-hand less
                    ' band 1) is then added to every band, so band 1 is the item's full balance.
                    For BandNbr = MaxBand To 1 Step -1
                        If BandNbr < MaxBand Then
                            AryQtyOH(BandNbr, ItemSub) = AryQtyOH(BandNbr, ItemSub) + AryQtyOH(BandNbr + 1, ItemSub)
                            AryValOH(BandNbr, ItemSub) = AryValOH(BandNbr, ItemSub) + AryValOH(BandNbr + 1, ItemSub)
                        End If
                    Next
                    ' Example: on-hand 10 with folded bands 7, 3, 1 gives QtyV 3, and the bands
                    ' become 10, 6, 4.
                    QtyV = AryEndQtyOH(ItemSub) - AryQtyOH(1, ItemSub) : ValueV = AryEndValOH(ItemSub) - AryValOH(1, ItemSub)
                    For BandNbr = 1 To MaxBand : AryQtyOH(BandNbr, ItemSub) += QtyV : AryValOH(BandNbr, ItemSub) += ValueV : Next
                End If

                If AgeBasis = "M" Then
                    ' The loop runs MaxBand down to 0 but adds band BandNbr+1, so exactly bands
                    ' 1..MaxBand are added to the end totals. Under M these are the item's total
                    ' movement, as the group totals sum them, so they start at 0, not at the on-hand.
                    AryEndQtyOH(ItemSub) = 0 : AryEndValOH(ItemSub) = 0
                    For BandNbr = MaxBand To 0 Step -1
                        If BandNbr < MaxBand Then
                            AryEndQtyOH(ItemSub) = AryEndQtyOH(ItemSub) + AryQtyOH(BandNbr + 1, ItemSub)
                            AryEndValOH(ItemSub) = AryEndValOH(ItemSub) + AryValOH(BandNbr + 1, ItemSub)
                        End If
                    Next
                End If

                If AgeBasis = "F" Then
                    ' FIFO carry. A negative band is cleared and its shortfall is taken from the
                    ' next newer band. Example with 3 bands of 10, 5, -8: band 2 becomes -3, then
                    ' band 1 becomes 7, giving 7, 0, 0. A negative band 1 is carried into index 0,
                    ' which the arrays have but no band loop prints. First the oldest band takes the
                    ' on-hand less the newer bands, so it also holds the stock bought before it.
                    AryQtyOH(MaxBand, ItemSub) = AryEndQtyOH(ItemSub) : AryValOH(MaxBand, ItemSub) = AryEndValOH(ItemSub)
                    For BandNbr = 1 To MaxBand - 1 : AryQtyOH(MaxBand, ItemSub) -= AryQtyOH(BandNbr, ItemSub) : AryValOH(MaxBand, ItemSub) -= AryValOH(BandNbr, ItemSub) : Next
                    For BandNbr = MaxBand To 1 Step -1
                        If AryQtyOH(BandNbr, ItemSub) < 0 Then
                            QtyV = -AryQtyOH(BandNbr, ItemSub)
                            AryQtyOH(BandNbr - 1, ItemSub) = AryQtyOH(BandNbr - 1, ItemSub) - QtyV
                            AryQtyOH(BandNbr, ItemSub) = 0
                        End If
                        '
                        If AryValOH(BandNbr, ItemSub) < 0 Then
                            ValueV = 0 - AryValOH(BandNbr, ItemSub)
                            AryValOH(BandNbr - 1, ItemSub) = AryValOH(BandNbr - 1, ItemSub) - ValueV
                            AryValOH(BandNbr, ItemSub) = 0
                        End If
                    Next
                End If

            Next
            '
            '   Prepare an array to print from - only for selected Items
            ReDim SortArray(TotABItemSub)
            SortSub = 0
            For ItemSub = 1 To TotABItemSub
                sX = AryItemCode(ItemSub)
                If AryTBItemSelected(ItemSub) = 0 Then      'This item not selected
                Else
                    sXItemCode = Left(AryItemCode(ItemSub), FullItemCodeLen)
                    sXGroup = Left(ArySortGroup(ItemSub), GroupNameLen)
                    sXSub = CStr(ItemSub)
                    SortSub = SortSub + 1
                    If SortbyItem = True Then
                        SortLen = CShort((FullItemCodeLen + FullItemCodeLen) + 5)
                        ' Mid writes each field into its slot of a space-filled string and cuts
                        ' anything too long, so the keys are of equal length and sort field by
                        ' field.
                        SortArray(SortSub) = Space(SortLen)
                        Mid(SortArray(SortSub), 1, FullItemCodeLen) = sXItemCode
                        Mid(SortArray(SortSub), FullItemCodeLen + 1, FullItemCodeLen) = sXGroup
                        Mid(SortArray(SortSub), FullItemCodeLen + FullItemCodeLen + 1, 5) = sXSub
                    End If
                    ' If both flags were set, this group layout would overwrite the item layout;
                    ' choosing grouping clears SortbyItem above.
                    If SortByGroup = True Then
                        SortLen = CShort((GroupNameLen + FullItemCodeLen) + 5)
                        SortArray(SortSub) = Space(SortLen)
                        Mid(SortArray(SortSub), 1, GroupNameLen) = sXGroup
                        Mid(SortArray(SortSub), GroupNameLen + 1, FullItemCodeLen) = sXItemCode
                        Mid(SortArray(SortSub), GroupNameLen + FullItemCodeLen + 1, 5) = sXSub
                    End If
                End If
            Next

            TotSortSub = SortSub
            ' When every item was unticked, the report ends here with a message.
            If TotSortSub = 0 Then
                N = MsgBox("No Items found matching the selection details", vbOKCancel, "No Sales")
            Else
                '
                QSort(SortArray, 1, TotSortSub, sSortOrder)
                '
                If ShowItem = "B" Then
                    QtyCol = "C"
                    ValCol = "D"
                    ECol = 4
                Else
                    QtyCol = "B"
                    ValCol = "C"
                    ECol = 3
                End If

                BodyFont = 8

                ' Preset line counts are used when they are set. RptLines takes the landscape
                ' count, which matches the landscape sheet opened below.
                If PTLines > 0 Then
                    PtrtLines = PTLines
                    LscpLines = LSLines
                Else
                    If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
                End If
                RptLines = LscpLines
                PrnOrient = 2
                ' When writing to a file, the user picks the Excel file name; cancelling that step
                ' ends the report with no output.
                If PrintToFile Then
                    OutputFileType = "EXCEL"
                    GetOutputFileName(ExitOkay, OutputFileType)
                    If ExitOkay Then
                        PrintToPrinter = 0
                        PrintToFile = -1
                        ExcelFile = True
                        ExcelOutputFile = True
                    Else
                        Exit Sub
                    End If
                    OpenExcelFile(XLAPP, XLWB, XLWS, "L")   'L = Landscape
                    XLRow = 1
                    ExcelFile = True
                    ShowPrtDialog = False
                End If

                ' The group totals, including index 0, are zeroed before the first row is written.
                ItemOkay = 0
                TotQtyOH = 0
                TotValOH = 0
                GroupTotQty(0) = 0
                GroupTotVal(0) = 0
                For I = 1 To MaxBand
                    GroupTotQty(I) = 0
                    GroupTotVal(I) = 0
                Next
                For SortSub = 1 To TotSortSub
                    If SortSub = 1 And PrintToFile Then
                        Progress.PBar.Minimum = 0
                        Progress.PBar.Maximum = TotSortSub
                        Progress.Text = "Writing to Excel ..."
                        Progress.Show()
                        ProgressShowing = True
                    End If
                    'Ready for printing. Format stuff and get all details for this item
                    '   Unpack item sub from SortArray
                    ItemSub = CLng(Val(Right(SortArray(SortSub), 5)))
                    sCrtItemCode = LTrim(AryItemCode(ItemSub))
                    sCrtItemName = LTrim(AryItemName(ItemSub))
                    sCrntGroup = ArySortGroup(ItemSub)
                    If SelectedList > 0 Then
                        sSelectedItems = ArySelectGroup(ItemSub)
                    End If
                    '

                    TotQtyOH = AryEndQtyOH(ItemSub)
                    TotValOH = AryEndValOH(ItemSub)
                    '
                    '   Accumulate all units and values
                    QtyV = 0 : ValueV = 0
                    ' The band sum joins the on-hand figures in the skip test, so an item is left
                    ' out only when its on-hand and all of its bands are zero.
                    For I = 1 To MaxBand
                        QtyV = CSng(QtyV) + AryQtyOH(I, ItemSub)
                        ValueV = ValueV + AryValOH(I, ItemSub)
                    Next
                    If TotQtyOH = 0 And TotValOH = 0 And QtyV = 0 And ValueV = 0 Then
                        GoTo NextItem
                    End If
                    '
                    '   Check for NeedHdg
                    '       If yes Heading
                    '
                    If TotLines >= RptLines Then NewPage = True : NeedHdg = False
                    If NeedHdg Or NewPage Then DoNewPage()
                    If PrtCancelled Then GoTo NextItem
                    ' In Demo run mode without Lorlaro, output stops once past 30 lines: the
                    ' sCeasePrinting text is written, and PrtCancelled makes every later item skip
                    ' to NextItem.
                    If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                        XLRow = XLRow + 1
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True 'No more for demo version
                        GoTo NextItem
                    End If
                    '
                    '       if new Group, update Last Group
                    If SortByGroup And SelectedList = 0 Then
                        If sCrntGroup <> sLastGroup Then
                            If sLastGroup <> "" Then
                                If sLastGroup <> "" Then
                                    TotQtyOH = CSng(GroupTotQty(0))
                                    TotValOH = GroupTotVal(0)
                                    For I = 1 To MaxBand
                                        CrtQtyOH(I) = CSng(GroupTotQty(I))
                                        CrtValOH(I) = GroupTotVal(I)
                                    Next
                                    PrintITSABSummary()
                                End If
                            End If
                            ' With NewPageFlag, each group after the first gets a page break and a
                            ' fresh heading in place of a group title line.
                            If NewPageFlag And SomethingPrinted Then
                                NeedHdg = True
                                PageNbr = 0
                                XLRow = XLRow + 2
                                DoNewPage()
                            End If
                            If Not NewPageFlag Then
                                XLWS.Cells(XLRow, "A").Value = sSortListName & ":  " & sCrntGroup
                                XLRow = XLRow + 2
                                TotLines = TotLines + 2
                            End If
                            ' The group totals restart at zero for the new group, and this item is
                            ' added to them below.
                            sLastGroup = sCrntGroup
                            TotQtyOH = 0
                            TotValOH = 0
                            GroupTotQty(0) = 0
                            GroupTotVal(0) = 0
                            For I = 1 To MaxBand
                                GroupTotQty(I) = 0
                                GroupTotVal(I) = 0
                            Next
                        End If
                    End If
                    ' With a selection list, one heading naming the list and this item's selection
                    ' text is written before the first printed item.
                    If SelectedList > 0 Then
                        If Not SelectedItemPrinted Then
                            sX = "Selected " & sSelectListName & ":  " & sSelectedItems
                            XLWS.Cells(XLRow, "A").Value = sX
                            XLRow = XLRow + 2
                            TotLines = TotLines + 2
                            sLastGroup = sSelectedItems
                        End If
                    End If

                    '       print all records
                    sX = sCrtItemCode
                    TotQtyOH = AryEndQtyOH(ItemSub)
                    TotValOH = AryEndValOH(ItemSub)

                    If ShowItem = "C" Then
                        XLWS.Cells(XLRow, "A").Value = sCrtItemCode
                    ElseIf ShowItem = "N" Then
                        XLWS.Cells(XLRow, "A").Value = sCrtItemName
                    ElseIf ShowItem = "B" Then
                        XLWS.Cells(XLRow, "A").Value = sCrtItemCode
                        XLWS.Cells(XLRow, "B").Value = sCrtItemName
                    End If

                    ' Quantity format: DecimalsForQty 0 passes -1 to PrepareFigs, and any other
                    ' count passes itself. Zero figures are written as blank cells.
                    FmtStr = LTrim(Str(TotQtyOH))
                    If DecimalsForQty = 0 Then
                        FmtDecimals = -1
                    Else
                        FmtDecimals = DecimalsForQty
                    End If
                    FmtLen = 8
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtQty = FmtStr
                    If TotQtyOH = 0 Then sCrtQty = ""

                    ' Values are formatted with FmtDecimals 0; the value columns also carry a
                    ' two-decimal number format set in DoNewPage.
                    FmtStr = CStr(TotValOH)
                    FmtDecimals = 0
                    FmtLen = 12
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtVal = FmtStr
                    If TotValOH = 0 Then sCrtVal = ""

                    XLWS.Cells(XLRow, QtyCol) = sCrtQty
                    XLWS.Cells(XLRow, ValCol) = sCrtVal
                    '   Print the individual Bands
                    For INbr = 1 To MaxBand
                        FmtStr = AryQtyOH(INbr, ItemSub)
                        If DecimalsForQty = 0 Then
                            FmtDecimals = -1
                        Else
                            FmtDecimals = DecimalsForQty
                        End If
                        FmtLen = 8
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtQty = FmtStr
                        If AryQtyOH(INbr, ItemSub) = 0 Then sCrtQty = ""

                        FmtStr = CStr(AryValOH(INbr, ItemSub))
                        FmtDecimals = 0
                        FmtLen = 12
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtVal = FmtStr
                        If AryValOH(INbr, ItemSub) = 0 Then sCrtVal = ""

                        '   Put print line to Excel spreadsheet.
                        XLWS.Cells(XLRow, ECol + INbr * 2 - 1) = sCrtQty
                        XLWS.Cells(XLRow, ECol + INbr * 2) = sCrtVal
                    Next INbr

                    XLRow = XLRow + 1
                    TotLines = TotLines + 1
                    SomethingPrinted = True
                    If SelectedList > 0 Then
                        SelectedItemPrinted = True
                    End If

                    ' Under S and F the group's on-hand total adds band 1, which under S equals
                    ' the item's full balance after the fold. Under M it adds every band, which
                    ' matches the M end totals.
                    If AgeBasis = "S" Or AgeBasis = "F" Then
                        '   Add current balance to the group band 1
                        GroupTotQty(0) = CSng(GroupTotQty(0)) + AryQtyOH(1, ItemSub)
                        GroupTotVal(0) = GroupTotVal(0) + AryValOH(1, ItemSub)
                    End If
                    If AgeBasis = "M" Then
                        '   Add & subtract values from the existing balance
                        For I = 1 To MaxBand
                            GroupTotQty(0) = GroupTotQty(0) + AryQtyOH(I, ItemSub)
                            GroupTotVal(0) = GroupTotVal(0) + AryValOH(I, ItemSub)
                        Next
                    End If
                    ' The per-band figures feed both the group totals and the grand totals; the
                    ' grand on-hand total comes from the end totals instead.
                    For I = 1 To MaxBand
                        GroupTotQty(I) = CSng(GroupTotQty(I)) + AryQtyOH(I, ItemSub)
                        GroupTotVal(I) = GroupTotVal(I) + AryValOH(I, ItemSub)
                        GrTotQty(I) = CSng(GrTotQty(I)) + AryQtyOH(I, ItemSub)
                        GrTotVal(I) = GrTotVal(I) + AryValOH(I, ItemSub)
                    Next
                    '   Update grand totals
                    GrTotQtyOH = CSng(GrTotQtyOH) + AryEndQtyOH(ItemSub)
                    GrTotValOH = GrTotValOH + AryEndValOH(ItemSub)
' Skipped items jump here, so the progress bar still advances for them.
NextItem:
                    If PrintToFile Then
                        Progress.PBar.Value = SortSub
                        Application.DoEvents()
                    End If
                Next SortSub
                '
                '   Print the last group total, and then print grand totals
                '
                If Not PrtCancelled Then
                    If SomethingPrinted Then
                        If SortByGroup Then
                            If sLastGroup <> "" Then
                                TotQtyOH = CSng(GroupTotQty(0))
                                TotValOH = GroupTotVal(0)
                                For I = 1 To MaxBand
                                    CrtQtyOH(I) = CSng(GroupTotQty(I))
                                    CrtValOH(I) = GroupTotVal(I)
                                Next
                                PrintITSABSummary()
                            End If
                        End If
                        If Not NewPageFlag Then
                            sSumType = "GT"
                            ' The grand totals start a new page when fewer than five lines remain
                            ' on the current one.
                            If TotLines >= RptLines - 5 Then NewPage = True : NeedHdg = False
                            If NeedHdg Or NewPage Then DoNewPage()
                            TotQtyOH = CSng(GrTotQtyOH)
                            TotValOH = GrTotValOH
                            For I = 1 To MaxBand
                                CrtQtyOH(I) = CSng(GrTotQty(I))
                                CrtValOH(I) = GrTotVal(I)
                            Next
                            PrintITSABSummary()
                        End If
                    Else
                        sTxt = "No output to print for Report "
                        iMsgR = MsgBox(sTxt, , "No data for report")
                    End If
                End If
                MainWrapup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one totals row from TotQtyOH, TotValOH, CrtQtyOH and CrtValOH, which the caller fills
    ''' first. An empty sSumType marks a group total and GT the grand total. Only GT gets shading, a
    ''' double underline and, under M and F, the percentage rows.
    ''' </summary>
    Private Sub PrintITSABSummary()
        '   called by ReportINVAB
        FmtStr = CStr(TotQtyOH)
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 8
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtQty = FmtStr

        FmtStr = CStr(TotValOH)
        FmtDecimals = 0
        FmtLen = 12
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtVal = FmtStr
        '
        If sSumType = "GT" And Not NewPageFlag Or sSumType = "" Then
            XLRow = XLRow + 1
            If sSumType = "GT" Then XLRow = XLRow + 1
        End If
        '
        '   Put a line above these values
        XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, ECol + MaxBand * 2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        If sSumType = "GT" Then XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, ECol + MaxBand * 2)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        If sSumType = "GT" And Not NewPageFlag Then XLWS.Cells(XLRow, "A") = "Grand Totals"
        XLWS.Cells(XLRow, QtyCol) = sCrtQty
        XLWS.Cells(XLRow, ValCol) = sCrtVal
        '   Total the Bands
        For BandNbr = 1 To MaxBand
            FmtStr = CStr(CrtQtyOH(BandNbr))
            If DecimalsForQty = 0 Then
                FmtDecimals = -1
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 8
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtQty = FmtStr

            FmtStr = CStr(CrtValOH(BandNbr))
            FmtDecimals = 0
            FmtLen = 12
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtVal = FmtStr
            XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1) = sCrtQty
            XLWS.Cells(XLRow, ECol + BandNbr * 2) = sCrtVal
        Next
        '   Put a double line below these values
        XLRow = XLRow + 1
        If sSumType = "GT" Then XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, ECol + MaxBand * 2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        ' Three lines are counted toward the page for this totals block.
        TotLines = TotLines + 3
        ' Percentages are shown only on the grand total, and only under M or F.
        If sSumType = "GT" And AgeBasis <> "S" And Not NewPageFlag Then
            '   Print percentages
            If TotQtyOH > 0 Then
                TempTot = 0
                For BandNbr = 1 To MaxBand
                    ' LastBand is the highest band with a non-zero quantity. It takes 100 less the
                    ' rounded shares before it, so the row adds to 100. Example: if the first two
                    ' shares round to 33 and 33, the last band shows 34.
                    If CrtQtyOH(BandNbr) <> 0 Then LastBand = BandNbr
                Next

                XLWS.Cells(XLRow, "A") = "Percentages - Quantity"
                XLWS.Cells(XLRow, QtyCol) = "100 %"
                ' Under F, band 1's share is 100 less the rounded shares of bands 2 onward.
                ' Example: bands 2 and 3 at 20 and 15 give band 1 a share of 65.
                If AgeBasis = "F" Then
                    AmtV = 0
                    For BandNbr = 2 To MaxBand
                        If CrtQtyOH(BandNbr) <> 0 And TotQtyOH <> 0 Then
                            TotV = (CrtQtyOH(BandNbr) / TotQtyOH) * 100
                            Roundup(TotV, 0)
                            AmtV = AmtV + TotV
                        End If
                    Next
                    PercentQty = 100 - AmtV
                End If

                For BandNbr = 1 To MaxBand
                    If CrtQtyOH(BandNbr) <> 0 And TotQtyOH <> 0 Then
                        If AgeBasis = "F" And BandNbr = 1 Then
                            TotV = PercentQty
                        Else
                            TotV = (CrtQtyOH(BandNbr) / TotQtyOH) * 100
                        End If
                        Roundup(TotV, 0)

                        If BandNbr = LastBand Then
                            TotV = 100 - TempTot
                        Else
                            TempTot = TempTot + TotV
                        End If
                        FmtStr = CStr(TotV)
                        FmtLen = 5
                        FmtDecimals = -1
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtQty = FmtStr
                        XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1) = sCrtQty & "%"
                    End If
                Next
                XLRow = XLRow + 1
            End If
            '   Print value percentages
            If TotValOH > 0 Then

                TempTot = 0
                For BandNbr = 1 To MaxBand
                    If CrtValOH(BandNbr) <> 0 Then LastBand = BandNbr
                Next

                XLWS.Cells(XLRow, "A") = "Percentages - Value"
                XLWS.Cells(XLRow, "D") = "100 %"
                If AgeBasis = "F" Then
                    AmtV = 0
                    For BandNbr = 2 To MaxBand
                        If CrtValOH(BandNbr) <> 0 And TotValOH <> 0 Then
                            TotV = (CrtValOH(BandNbr) / TotValOH) * 100
                            Roundup(TotV, 0)
                            AmtV = AmtV + TotV
                        End If
                    Next
                    PercentValue = 100 - AmtV
                End If

                For BandNbr = 1 To MaxBand
                    If CrtValOH(BandNbr) <> 0 And TotValOH <> 0 Then
                        If AgeBasis = "F" And BandNbr = 1 Then
                            TotV = PercentValue
                        Else
                            TotV = (CrtValOH(BandNbr) / TotValOH) * 100
                        End If
                        Roundup(TotV, 0)

                        If BandNbr = LastBand Then
                            TotV = 100 - TempTot
                        Else
                            TempTot = TempTot + TotV
                        End If

                        FmtStr = CStr(TotV)
                        FmtLen = 5
                        FmtDecimals = -1
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtVal = FmtStr
                        XLWS.Cells(XLRow, ECol + BandNbr * 2) = sCrtVal & "%"
                    End If
                Next
                XLRow = XLRow + 1
            End If
        End If

        ' Every totals block ends with the selection basis line, two rows further down.
        sX = "Report Basis: " & SelectedListName & " = " & SelectedListText
        If PartialSelection Then sX = sX & ", Partial Item selection"
        XLRow = XLRow + 2
        XLWS.Cells(XLRow, "A") = sX
        XLRow = XLRow + 1
    End Sub


    ''' <summary>
    ''' Turns a year and a month into two-digit text, padding single digits, so 3 and 7 give 03 and
    ''' 07.
    ''' </summary>
    Private Sub StringDates(ByRef YY As Short, ByRef MM As Short, ByRef sXYear As String, ByRef sXMonth As String)
        sXYear = CStr(YY)
        If Len(sXYear) = 1 Then sXYear = "0" & sXYear
        sXMonth = CStr(MM)
        If Len(sXMonth) = 1 Then sXMonth = "0" & sXMonth
    End Sub
    ''' <summary>
    ''' Converts a financial year and period into YYMM text, shifted by FirstMonthForReporting, and
    ''' also sets sThisYear and sThisMth. Example: first month 7, year 2024 and period 8 give month
    ''' 14, which wraps to 2 of 2024, so 2402; period 1 gives 2307.
    ''' </summary>
    Public Sub GetYearMonth(ByRef iFY As Short, ByRef iFM As Short, ByRef sX As String)
        'Local routine
        If FirstMonthForReporting = 1 Then
            XYear = iFY
            XPeriod = iFM
        Else
            XYear = CShort(iFY - 1)
            XPeriod = CShort((FirstMonthForReporting + iFM) - 1)
            If XPeriod > 12 Then
                XPeriod = CShort(XPeriod - 12) : XYear = CShort(XYear + 1)
            End If
        End If
        sThisYear = Right(CStr(XYear), 2)
        sThisMth = CStr(XPeriod)
        If Len(sThisMth) = 1 Then sThisMth = "0" & sThisMth
        sX = sThisYear & sThisMth
    End Sub
    ''' <summary>
    ''' Writes the page heading through ReportHeading and, on the first call only, sets the column
    ''' widths and the three heading rows. In Excel mode, later calls return early unless NeedHdg is
    ''' set, so a page overflow alone adds no repeated heading.
    ''' </summary>
    Private Sub DoNewPage()
        'Print report heading
        TotLines = 0

        If AgeBasis = "S" Then
            HdgText = "Inventory Aged Balances"
        ElseIf AgeBasis = "M" Then
            HdgText = "Inventory Aged Item Movements"
        ElseIf AgeBasis = "F" Then
            HdgText = "Inventory Aged Balance (FIFO)"
        End If
        ' With NewPageFlag, the second heading line names the current group.
        If NewPageFlag Then
            HdgText2 = sCrntGroup
        End If

        If PrintToFile Then
            MergeCols = "EH"
            If SomethingPrinted Then
                If NeedHdg = False Then
                    NewPage = False
                    Exit Sub
                End If
                ' A page break is placed at the current row before each group after the first.
                If NewPageFlag Then     ' Only if first was printed
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines,
                      XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        ' The sheet layout is set only once, while nothing has yet been printed.
        If Not SomethingPrinted Then
            If ExcelFile Then
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False

                'Set the column widths in the Excel "cells" worksheet.
                'Item code, Item Name, Qty and Value
                If ShowItem = "C" Then
                    L = LongestItemCode + 5
                    ' Code widths under 12 become 15.
                    If L < 12 Then L = 15
                    XLWS.Columns("A:A").ColumnWidth = L
                    XLWS.Columns("A:A").HorizontalAlignment = Excel.Constants.xlLeft
                ElseIf ShowItem = "N" Then
                    L = LongestItemName + 5
                    XLWS.Columns("A:A").ColumnWidth = L
                    XLWS.Columns("A:A").HorizontalAlignment = Excel.Constants.xlLeft
                Else
                    L = LongestItemCode + 5
                    XLWS.Columns("A:A").ColumnWidth = L
                    L = LongestItemName + 5
                    XLWS.Columns("B:B").ColumnWidth = L

                    XLWS.Columns("A:B").HorizontalAlignment = Excel.Constants.xlLeft
                End If
                ' Columns from the quantity column through O get width 12.
                XLWS.Columns(QtyCol & ":O").ColumnWidth = 12

                ' Figures are right-aligned from the current row down to row 300.
                XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(300, ECol + MaxBand * 2)).HorizontalAlignment = Excel.Constants.xlRight
                '   Output title line

                If AgeBandName <> "" Then
                    For BandNbr = 1 To MaxBand
                        XLWS.Range(XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1), XLWS.Cells(XLRow, ECol + BandNbr * 2)).MergeCells = True
                        XLWS.Range(XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1), XLWS.Cells(XLRow, ECol + BandNbr * 2)).HorizontalAlignment = Excel.Constants.xlCenter
                        XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1) = AgeBandName & " to "
                    Next
                End If

                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = "Item"
                XLWS.Cells(XLRow, QtyCol).Value = "Units"
                XLWS.Cells(XLRow, ValCol).Value = "Total"
                '
                For BandNbr = 1 To MaxBand
                    iFY = CShort(Val(Left(AgeToDate(BandNbr), 2)))
                    sThisYear = CStr(iFY)
                    If Len(sThisYear) = 1 Then sThisYear = "0" & sThisYear
                    iFM = CShort(Val(Mid(AgeToDate(BandNbr), 3, 2)))
                    XLWS.Range(XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1), XLWS.Cells(XLRow, ECol + BandNbr * 2)).MergeCells = True
                    XLWS.Range(XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1), XLWS.Cells(XLRow, ECol + BandNbr * 2)).HorizontalAlignment = Excel.Constants.xlCenter
                    XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1) = Mths(iFM) & " 20" & sThisYear
                Next

                XLRow = XLRow + 1
                If ShowItem = "N" Then
                    XLWS.Cells(XLRow, "A").Value = "Name"
                Else
                    XLWS.Cells(XLRow, "A").Value = "Code"
                End If

                XLWS.Cells(XLRow, QtyCol).Value = "On Hand"
                XLWS.Cells(XLRow, ValCol).Value = "Value"
                XLWS.Columns(ValCol & ":" & ValCol).NumberFormat = "##,###,##0.00"

                ' The value column letter for band n is the character at position ECol+2n of this
                ' string, so band 1 with ECol 4 gives F; the string reaches P, the value column of
                ' a sixth band.
                sX = "ABCDEFGHIJKLMNOP"
                For BandNbr = 1 To MaxBand
                    N = ECol + BandNbr * 2
                    sX1 = Mid(sX, N, 1)
                    XLWS.Cells(XLRow, ECol + BandNbr * 2 - 1) = "Qty"
                    XLWS.Cells(XLRow, ECol + BandNbr * 2) = "Value"
                    XLWS.Columns(sX1 & ":" & sX1).NumberFormat = "##,###,##0.00"
                Next


                XLRow = XLRow + 1
                XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, ECol + MaxBand * 2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends the item held in the shared current-item variables at the next sub. Example: the
    ''' 101st item raises MaxABItemSub from 100 to 200 before it is stored at 101.
    ''' </summary>
    Private Sub UpdateItemArray()
        '   Add this item to the item arrays, enlarging them when needed
        '
        TotABItemSub = TotABItemSub + 1
        If TotABItemSub > MaxABItemSub Then
            MaxABItemSub = MaxABItemSub + 100
            ReDim Preserve AryItemUID(MaxABItemSub)
            ReDim Preserve AryItemCode(MaxABItemSub)
            ReDim Preserve AryItemName(MaxABItemSub)
            ReDim Preserve AryList1Text(MaxABItemSub)
            ReDim Preserve AryList2Text(MaxABItemSub)
            ReDim Preserve AryList3Text(MaxABItemSub)
            ReDim Preserve AryQtyOH(6, MaxABItemSub)
            ReDim Preserve AryValOH(6, MaxABItemSub)
            ReDim Preserve AryEndQtyOH(MaxABItemSub)
            ReDim Preserve AryEndValOH(MaxABItemSub)
            ReDim Preserve ArySelectGroup(MaxABItemSub)
            ReDim Preserve ArySortGroup(MaxABItemSub)
            ReDim Preserve SortArray(MaxABItemSub)
        End If
        ' ItemSub is left pointing at the new item.
        ItemSub = TotABItemSub

        AryItemUID(ItemSub) = XItemUID
        AryItemCode(ItemSub) = sCrtItemCode
        AryItemName(ItemSub) = sCrtItemName
        ArySelectGroup(ItemSub) = sXSelectGrp
        ArySortGroup(ItemSub) = sXSortGrp
        AryList1Text(ItemSub) = sList1Text
        AryList2Text(ItemSub) = sList2Text
        AryList3Text(ItemSub) = sList3Text

        ' End totals start at the item's current on-hand quantity and value from the API. The
        ' M pass replaces them with the sum of its bands.
        AryEndQtyOH(ItemSub) = XQtyOH
        AryEndValOH(ItemSub) = XValOH
    End Sub

    ''' <summary>
    ''' Takes each sale's shipped quantity and cost of goods sold off the band of its month, as the
    ''' purchases add theirs.
    ''' </summary>
    Private Sub INVAB_ReadItemInvoices()
        '   Use the item sales invoices to update the Aging balances
        '
        RecSet2Read = 0
        RecCount = 0

        '   Reading sales information.
        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"    'Include Invoices
        TargetTable = "INV"

        If SalesByDate = True Then
            ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
            ReadingDBase.Show()
        End If
        Dim ItemInvsvc As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim AllSaleData As PagedCollection(Of Sale.ItemInvoice)
        Dim ItemInv As Sale.ItemInvoice

        Dim allInvs As New Collection
        ItemInv = New Sale.ItemInvoice()
        ' Pages of 100 are requested by raising $skip from 0 in steps of 100 until an empty page
        ' comes back. Any error ends the reader with a message and Okay set False.
        PageTopV = 100
        PageSkipV = -100
        Do While True
            Try
                If SalesBySource = True Then
                    '   Use the UID of the invoice to find the invoice required.
                    sX = "?$filter=UID eq guid'" & sSaleUID & "'"
                Else
                    PageSkipV = PageSkipV + 100
                    ' Dates run from the oldest band's first day up to, but not including,
                    ' sAPIToDatePlusOne.
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" &
                        "&$top=" & PageTopV & "&$skip=" & PageSkipV

                    '   Time period Sales
                    '   Note: TO date must be ( < "To date + 1")
                End If

                AllSaleData = ItemInvsvc.GetRange(APIDataFile, sX, APICredentials)
                If AllSaleData.Items.Count = 0 Then Exit Do
                For Each ItemInv In AllSaleData.Items
                    allInvs.Add(ItemInv)
                Next
            Catch ex As Exception
                sX = "Error while reading Item Sales: " & vbNewLine
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try
        Loop
        RecCount = 0

        ReadingDBase.Close()

        For Each ItemInv In allInvs
            If RecCount = 0 And SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = allInvs.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            '   Go thru Invoice Details
            For LineNbr = 0 To ItemInv.Lines.Count - 1
                Try
                    ' Lines without an item throw here and are skipped, and lines with a zero
                    ' total are skipped too.
                    XItemUID = ItemInv.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try

                If ItemInv.Lines(LineNbr).Total = 0 Then Continue For
                ' BinarySearch gives a sub above zero only for items in the arrays, so sales of
                ' items passed over at loading are ignored.
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotABItemSub)
                If ItemSub > 0 Then
                    sXDate = ItemInv.Date
                    ' The date text is read as day/month/year: characters 9-10 are the year's last
                    ' two digits and 4-5 the month, so 15/03/2024 gives 2403.
                    sX = Mid(sXDate, 9, 2) & Mid(sXDate, 4, 2)
                    ' A sale after the newest band's end month is not counted.
                    If sX > AgeToDate(1) Then
                        '   Do nothing - not in this date
                    Else
                        QtyV = ItemInv.Lines(LineNbr).ShipQuantity
                        ValueV = ItemInv.Lines(LineNbr).CostOfGoodsSold
                        '   Find the date it is
                        For BandNbr = MaxBand To 1 Step -1
                            If sX > AgeToDate(BandNbr) Then
                                '   Do nothing - age later than this
                            Else
                                AryQtyOH(BandNbr, ItemSub) = AryQtyOH(BandNbr, ItemSub) - QtyV
                                AryValOH(BandNbr, ItemSub) = AryValOH(BandNbr, ItemSub) - ValueV
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ReadingDBase.Close()
    End Sub

    ''' <summary>
    ''' Reads the same sales and date range as INVAB_ReadItemInvoices, but takes every counted
    ''' sale's quantity and cost off the oldest band rather than the band of its month.
    ''' </summary>
    Private Sub INVAB_ReadSalesHistory()
        '   Adjust current on hand values back to the sales date.
        '   Reverse ALL sales to date.
        '
        '   Reading sales information.
        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"    'Include Invoices
        TargetTable = "INV"

        If SalesByDate = True Then
            ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
            ReadingDBase.Show()
        End If

        Dim ItemInvsvc As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim AllSaleData As PagedCollection(Of Sale.ItemInvoice)
        Dim ItemInv As Sale.ItemInvoice

        Dim allInvs As New Collection
        ItemInv = New Sale.ItemInvoice()
        PageTopV = 100
        PageSkipV = -100
        Do While True
            Try
                If SalesBySource = True Then
                    '   Use the UID of the invoice to find the invoice required.
                    sX = "?$filter=UID eq guid'" & sSaleUID & "'"
                Else
                    PageSkipV = PageSkipV + 100
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" &
                        "&$top=" & PageTopV & "&$skip=" & PageSkipV

                    '   Time period Sales
                    '   Note: TO date must be ( < "To date + 1")
                End If

                AllSaleData = ItemInvsvc.GetRange(APIDataFile, sX, APICredentials)
                If AllSaleData.Items.Count = 0 Then Exit Do
                For Each ItemInv In AllSaleData.Items
                    allInvs.Add(ItemInv)
                Next
            Catch ex As Exception
                sX = "Error while reading Item Sales: " & vbNewLine
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()

        For Each ItemInv In allInvs
            If RecCount = 0 And SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = allInvs.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            '   Go thru Invoice Details
            For LineNbr = 0 To ItemInv.Lines.Count - 1
                Try
                    XItemUID = ItemInv.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try

                If ItemInv.Lines(LineNbr).Total = 0 Then Continue For
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotABItemSub)
                If ItemSub > 0 Then
                    sXDate = ItemInv.Date
                    sX = Mid(sXDate, 9, 2) & Mid(sXDate, 4, 2)
                    ' Sales after the newest band's end month are left out, as in the per-band
                    ' reader.
                    If sX > AgeToDate(1) Then
                        '   Do nothing - not in this date
                    Else
                        QtyV = ItemInv.Lines(LineNbr).ShipQuantity
                        ValueV = ItemInv.Lines(LineNbr).CostOfGoodsSold
                        '   All invs must be added as reversal
                        AryQtyOH(MaxBand, ItemSub) = AryQtyOH(MaxBand, ItemSub) - QtyV
                        AryValOH(MaxBand, ItemSub) = AryValOH(MaxBand, ItemSub) - ValueV
                    End If
                End If
            Next

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            ' Escape stops reading, and the sales read so far stay posted.
            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ReadingDBase.Close()
    End Sub

    Private Sub INVAB_ReadAdjustments()
        '   Apply the inventory adjustments to the age bands
        RecCount = 0
        Dim InvAdjsvc As New InventoryAdjustmentService(APIConfig, Nothing, APITokens)
        Dim allAdjs As PagedCollection(Of Inventory.InventoryAdjustment)
        Dim InvAdj As Inventory.InventoryAdjustment
        '
        Dim allInvs As New Collection
        Try
            ' Adjustments are read in UID order, page by page, until NextPageLink is empty.
            sX = "?$orderby=UID"
            allAdjs = InvAdjsvc.GetRange(APIDataFile, sX, APICredentials)
            For Each InvAdj In allAdjs.Items
                allInvs.Add(InvAdj)
            Next
            Do While allAdjs.NextPageLink IsNot Nothing    'Keep reading while there is any further data
                allAdjs = InvAdjsvc.GetRange(APIDataFile, allAdjs.NextPageLink.Query, APICredentials)
                For Each InvAdj In allAdjs.Items
                    allInvs.Add(InvAdj)
                Next
            Loop
        Catch ex As Exception
            ' A read failure shows a message, sets Okay False and leaves the bands as they are.
            sX = "No Items found"
            iMsgR = MsgBox(sX)
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()

        For Each InvAdj In allInvs
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = allInvs.Count
                Progress.Text = "Reading Inventory Adjustments ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Adjustments are read with no date filter. Any one older than the oldest band's start
            ' lands in MaxBand, because every band end month is later than it. Under FIFO every
            ' negative one is taken off MaxBand, as the sales are.
            sXDate = InvAdj.Date
            '   Go thru Adj Details & get each item code.
            LineNbr = 0
            Do While LineNbr <= InvAdj.Lines.Count - 1
                '   Adjustments have no selection basis
                XItemUID = InvAdj.Lines(LineNbr).Item.UID.ToString
                AmtV = InvAdj.Lines(LineNbr).Amount.Value     '   Total value of the adj.
                QtyV = InvAdj.Lines(LineNbr).Quantity
                '
                '	Find the item sub
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotABItemSub)
                '   ItemSub <= 0 if not found or not wanted
                If ItemSub > 0 Then
                    QtyV = InvAdj.Lines(LineNbr).Quantity
                    ValueV = InvAdj.Lines(LineNbr).Amount.Value
                    ' The year comes from the last two characters of the date text and the month
                    ' from characters 4-5.
                    sThisYear = Right(sXDate, 2)
                    sThisMth = Mid(sXDate, 4, 2)
                    sX = sThisYear & sThisMth
                    '   Find the date it is
                    If QtyV < 0 And AgeBasis = "F" Then
                        AryQtyOH(MaxBand, ItemSub) = AryQtyOH(MaxBand, ItemSub) + CSng(QtyV)
                    Else
                        For BandNbr = MaxBand To 1 Step -1
                            If sX > AgeToDate(BandNbr) Then
                                '   Do nothing - age later than this
                            Else
                                AryQtyOH(BandNbr, ItemSub) = AryQtyOH(BandNbr, ItemSub) + CSng(QtyV)
                                Exit For
                            End If
                        Next
                    End If
                    ' The value is placed by the same rule on its own sign, so one line's quantity
                    ' and value can land in different bands.
                    If ValueV < 0 And AgeBasis = "F" Then  'A decrease in the balance
                        AryValOH(MaxBand, ItemSub) = AryValOH(MaxBand, ItemSub) + ValueV
                    Else
                        For BandNbr = MaxBand To 1 Step -1
                            If sX > AgeToDate(BandNbr) Then
                                '   Do nothing - age later than this
                            Else
                                AryValOH(BandNbr, ItemSub) = AryValOH(BandNbr, ItemSub) + ValueV
                                Exit For
                            End If
                        Next
                    End If
                End If
                LineNbr = LineNbr + 1
            Loop

            RecCount = RecCount + 1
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
    ''' Adds each purchase bill line's quantity and total to the band of its bill month, under every
    ''' basis, so it must run after the band dates are set.
    ''' </summary>
    Private Sub INVAB_ReadPurchases()
        '   We show the stock on hand at ToDate.
        '
        '   Reading purchase information.
        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"    'Include Invoices
        TargetTable = "INV"

        If SalesByDate = True Then
            ReadingDBase.Msg.Text = "Requesting Item Purchase Invoices ..."
            ReadingDBase.Show()
        End If
        Dim ItemBillsvc As New ItemBillService(APIConfig, Nothing, APITokens)
        Dim AllItemData As PagedCollection(Of Purchase.ItemBill)
        Dim OneItemBill As New Purchase.ItemBill

        Dim allInvs As New Collection

        ' Bills in the date range are read page by page through NextPageLink; a failure shows a
        ' message and sets Okay False.
        Try
            If SalesBySource = True Then
                '   Use the UID of the invoice to find the invoice required.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                '   Time period Purchases
                '   Note: TO date must be ( < "To date + 1")
            End If
            AllItemData = ItemBillsvc.GetRange(APIDataFile, sX, APICredentials)

            For Each OneItemBill In AllItemData.Items
                allInvs.Add(OneItemBill)
            Next

            Do While AllItemData.NextPageLink IsNot Nothing    'Keep reading while there is any further data
                AllItemData = ItemBillsvc.GetRange(APIDataFile, AllItemData.NextPageLink.Query, APICredentials)
                For Each OneItemBill In AllItemData.Items
                    allInvs.Add(OneItemBill)
                Next
            Loop
        Catch ex As Exception
            sX = "No Item Purchases found"
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()

        For Each OneItemBill In allInvs
            If RecCount = 0 And SalesByDate = True Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = allInvs.Count
                Progress.Text = "Reading Item Purchases ..."
                Progress.Show()
                ProgressShowing = True
            End If

            '   Go thru Purchase Details
            Try
                ' A bill whose Lines cannot be read is passed over at NextTran.
                N = OneItemBill.Lines.Count
            Catch ex As Exception
                GoTo NextTran
            End Try

            For LineNbr = 0 To OneItemBill.Lines.Count - 1
                Try
                    XItemUID = OneItemBill.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                If OneItemBill.Lines(LineNbr).Total = 0 Then Continue For
                '
                '	Find the item sub
                ItemSub = BinarySearch(AryItemUID, XItemUID, TotABItemSub)
                If ItemSub <= 0 Then Continue For
                '

                sXDate = OneItemBill.Date
                ' The bill date is read the same way as sale dates, day/month/year, giving YYMM
                ' text.
                sX = Mid(sXDate, 9, 2) & Mid(sXDate, 4, 2)
                If sX > AgeToDate(1) Then
                    '   Do nothing - not in this date
                Else
                    '
                    '       Negative qty & values reduce the current balance
                    '       Others go into the band of their date
                    QtyV = OneItemBill.Lines(LineNbr).BillQuantity
                    ValueV = OneItemBill.Lines(LineNbr).Total
                    ' A line with both quantity and total negative is taken off the oldest band.
                    ' Any other line, including one with mixed signs, goes to the band of its
                    ' month.
                    If QtyV < 0 And ValueV < 0 Then
                        AryQtyOH(MaxBand, ItemSub) = AryQtyOH(MaxBand, ItemSub) + CSng(QtyV)
                        AryValOH(MaxBand, ItemSub) = AryValOH(MaxBand, ItemSub) + ValueV
                    Else
                        For BandNbr = MaxBand To 1 Step -1
                            If sX > AgeToDate(BandNbr) Then
                                '   Do nothing - age later than this
                            Else
                                AryQtyOH(BandNbr, ItemSub) = AryQtyOH(BandNbr, ItemSub) + CSng(QtyV)
                                AryValOH(BandNbr, ItemSub) = AryValOH(BandNbr, ItemSub) + ValueV
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
NextTran:
            If SalesByDate Then
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End If
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    Private Sub INVAB_ReadTransfers()

    End Sub
End Module
