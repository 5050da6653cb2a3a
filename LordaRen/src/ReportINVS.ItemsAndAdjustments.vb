' Loads inventoried items from an AccountRight company file through the MYOB AccountRight SDK into
' the module's parallel Ary* arrays, and can then fold inventory adjustment lines into those
' items' on-hand figures. INVAL_ReadItems pages through every item into a Collection, filters it,
' and copies each kept item's fields into module-level scratch variables. It then calls
' UpdateItemArray, which appends those variables as the next row of every array.
' INVS_LoadInventoryAdjustments must run after the items are loaded, because it looks items up by
' UID in AryItemUID across the first INVSTotItemSub rows. Both routines report progress on the
' shared Progress form using RecCount and ProgressShowing.
Partial Module ReportINVS





    Public Sub INVAL_ReadItems()

        ' Row 0 is never filled, because UpdateItemArray increments INVSTotItemSub before writing.
        ' The first item lands at index 1, and IncreaseArrays is called whenever the count passes
        ' INVSMaxItemSub.
        INVSTotItemSub = 0
        INVSMaxItemSub = 0

        ReDim AryItemUID(INVSMaxItemSub)
        ReDim AryItemCode(INVSMaxItemSub)
        ReDim AryItemName(INVSMaxItemSub)
        ReDim AryBuySellInv(INVSMaxItemSub)
        ReDim AryItemSupplierUID(INVSMaxItemSub)
        ReDim AryProfit(INVSMaxItemSub)
        ReDim AryInvType(INVSMaxItemSub)

        ReDim AryTBItemSub(INVSMaxItemSub)
        ReDim AryQtyOnHand(INVSMaxItemSub)
        ReDim AryValOnHand(INVSMaxItemSub)

        ReDim AryAvCost(INVSMaxItemSub)
        ReDim AryAvStockValue(INVSMaxItemSub)
        ReDim AryLastUnitCost(INVSMaxItemSub)
        ReDim AryMonthlyQty(INVSMaxItemSub)

        ReDim ArySupply(INVSMaxItemSub)
        ReDim AryMinimumLevel(INVSMaxItemSub)
        ReDim AryDefaultOrder(INVSMaxItemSub)

        ReDim AryList1ID(INVSMaxItemSub)
        ReDim AryList2ID(INVSMaxItemSub)
        ReDim AryList3ID(INVSMaxItemSub)
        ReDim ArySelectGroup(INVSMaxItemSub)
        ReDim ArySortGroup(INVSMaxItemSub)
        ReDim AryShowGroup(INVSMaxItemSub)
        ReDim AryPurchaseOrders(INVSMaxItemSub)
        ReDim ArySalesOrders(INVSMaxItemSub)
        ReDim ArySupplSub(INVSMaxItemSub)

        ReDim AryBuyUnitQty(INVSMaxItemSub)
        ReDim ArySellUnitQty(INVSMaxItemSub)

        ReDim AryLastPurchDate(INVSMaxItemSub)
        ReDim AryRequired(INVSMaxItemSub)

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Item details ..."
        ReadingDBase.Show()

        Dim clItems As MYOB.AccountRight.SDK.Services.Inventory.ItemService
        clItems = New MYOB.AccountRight.SDK.Services.Inventory.ItemService(APIConfig,
                                                                        Nothing, APITokens)

        Dim itm As MYOB.AccountRight.SDK.Contracts.[Version2].Inventory.Item

        Dim cRecordCollection As MYOB.AccountRight.SDK.Contracts.[Version2].PagedCollection(
            Of MYOB.AccountRight.SDK.Contracts.[Version2].Inventory.Item)

        Dim cColl As New Collection

        ' Skip starts at -100 so the first pass of the loop adds 100 and asks for skip 0. The
        ' pages requested are then 0–99, 100–199 and so on until a page comes back empty.
        PageTopV = 100
        PageSkipV = -100

        Do
            Try
                PageSkipV = PageSkipV + 100
                sX = "?$orderby=UID" & "&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                cRecordCollection = clItems.GetRange(APIDataFile, sX, APICredentials)
                ' An empty page is the only normal way out of the paging loop.
                If cRecordCollection.Items.Count = 0 Then Exit Do

                For Each itm In cRecordCollection.Items
                    cColl.Add(itm)
                Next
            Catch ex As Exception
                sX = "Error while reading Items: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbCrLf
                ' On a timeout the user may choose to go on; any other error, or answering No,
                ' ends the whole read with Okay = False.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = MsgBoxResult.No Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' When the user continues after a timeout, paging restarts from the first page and
                ' the partly filled collection is cleared. Without this, items already fetched
                ' would be added twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                cColl.Clear()
            End Try
        Loop

        For Each itm In cColl
            ' The progress form is set up on the first pass only. Maximum is the count of all
            ' fetched items, because skipped items still advance RecCount at NextItem.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = cColl.Count
                Progress.Text = "Reading Items ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Non-inventoried items are never stored. Inactive ones are stored only when
            ' IncludeInactiveItems is set.
            If itm.IsInventoried = False Then GoTo NextItem

            If (itm.IsActive = False) And (Not IncludeInactiveItems) Then
                GoTo NextItem
            End If

            XItemUID = itm.UID.ToString
            sCrtUID = itm.UID.ToString
            sCrtItemCode = itm.Number
            sCrtItemName = itm.Name
            ' LongestItemCode keeps the longest code length seen so far across all items, not just
            ' the kept ones.
            L = Len(sCrtItemCode)
            If L > LongestItemCode Then LongestItemCode = L

            ' Builds a flag string from the item's bought, sold and inventoried settings. For
            ' example, an item that is bought and inventoried but not sold gives "BI".
            sCrtBuySellInv = ""
            If itm.IsBought Then sCrtBuySellInv = "B"
            If itm.IsSold Then sCrtBuySellInv = sCrtBuySellInv & "S"
            If itm.IsInventoried Then sCrtBuySellInv = sCrtBuySellInv & "I"

            XSupplID = 0
            ' Items with no buying details, restocking information or supplier raise an exception
            ' here. The catch turns that into an empty supplier UID and name, and the same pattern
            ' below supplies defaults for other optional fields.
            Try
                XSupplUID = itm.BuyingDetails.RestockingInformation.Supplier.UID.ToString
                sCrtSupplName = itm.BuyingDetails.RestockingInformation.Supplier.Name
            Catch ex As Exception
                XSupplUID = ""
                sCrtSupplName = ""
            End Try

            XQtyOH = itm.QuantityOnHand
            XValOH = itm.CurrentValue
            Roundup(XValOH, 2)

            XPurchaseOrders = itm.QuantityOnOrder
            XSalesOrders = itm.QuantityCommitted

            Try
                XMinimumLevel = itm.BuyingDetails.RestockingInformation.MinimumLevelForRestockingAlert
            Catch ex As Exception
                XMinimumLevel = 0
            End Try
            Try
                XDefaultOrder = itm.BuyingDetails.RestockingInformation.DefaultOrderQuantity
            Catch ex As Exception
                XDefaultOrder = 0
            End Try

            ' Units-per-buying and units-per-selling default to 1 rather than 0 when the details
            ' are absent.
            Try
                XBuyQty = itm.BuyingDetails.ItemsPerBuyingUnit
            Catch ex As Exception
                XBuyQty = 1
            End Try

            Try
                XSellQty = itm.SellingDetails.ItemsPerSellingUnit
            Catch ex As Exception
                XSellQty = 1
            End Try

            XAvCost = itm.AverageCost

            Roundup(XAvCost, 2)

            Try
                ' The last purchase price is passed through Roundup with 2, as the average cost
                ' above is, and falls back to 0 if the buying details are missing.
                XLastCost = itm.BuyingDetails.LastPurchasePrice
                Roundup(XLastCost, 2)

            Catch ex As Exception
                XLastCost = 0
            End Try
            Try
                sSupplItemNo = itm.BuyingDetails.RestockingInformation.SupplierItemNumber.ToString
            Catch ex As Exception
                sSupplItemNo = ""
            End Try

            ItemOkay = True
            ' Each custom list contributes its value text and its label. A missing list leaves
            ' both empty.
            Try
                sList1Text = itm.CustomList1.Value
                sXA1 = itm.CustomList1.Label.ToString
            Catch ex As Exception
                sList1Text = ""
                sXA1 = ""
            End Try
            Try
                sList2Text = itm.CustomList2.Value
                sXA2 = itm.CustomList2.Label.ToString
            Catch ex As Exception
                sList2Text = ""
                sXA2 = ""
            End Try
            Try
                sList3Text = itm.CustomList3.Value
                sXA3 = itm.CustomList3.Label.ToString
            Catch ex As Exception
                sList3Text = ""
                sXA3 = ""
            End Try

            XList1ID = 0
            XList2ID = 0
            XList3ID = 0
            ' Only non-empty list values are looked up. FindItemCustomListID hands the matching ID
            ' back through xLong, and a list with no value keeps ID 0.
            For I = 1 To 3
                If I = 1 Then
                    sX = sList1Text
                    If sX <> "" Then
                        FindItemCustomListID(I, sX, xLong)
                        XList1ID = xLong
                    End If
                End If
                If I = 2 Then
                    sX = sList2Text
                    If sX <> "" Then
                        FindItemCustomListID(I, sX, xLong)
                        XList2ID = xLong
                    End If
                End If
                If I = 3 Then
                    sX = sList3Text
                    If sX <> "" Then
                        FindItemCustomListID(I, sX, xLong)
                        XList3ID = xLong
                    End If
                End If
            Next

            SortListID = 0
            ShowListID = 0
            ' Picks the item's text from the custom list chosen for sorting or showing. For
            ' example, SortListNbr = 2 with SortByGroup on copies the second list's value into
            ' SortListText.
            If (SortByGroup) And (SortListNbr > 0) Then
                If SortListNbr = 1 Then SortListText = sList1Text
                If SortListNbr = 2 Then SortListText = sList2Text
                If SortListNbr = 3 Then SortListText = sList3Text
            End If

            If ShowList > 0 Then
                If ShowList = 1 Then ShowListText = sList1Text
                If ShowList = 2 Then ShowListText = sList2Text
                If ShowList = 3 Then ShowListText = sList3Text
            End If

            If ItemOkay Then
                UpdateItemArray()
            End If

NextItem:
            RecCount = RecCount + 1

            ' DoEvents lets the progress bar repaint and lets an Escape key press set
            ' EscapeKeyPressed, which stops the loop after the current item.
            Progress.PBar.Value = RecCount
            Application.DoEvents()

            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' The loaded flags are set only when the full list was processed without Escape.
        If EscapeKeyPressed Then Exit Sub
        CustomListsItemLoaded = True
        INVS_ItemsRead = True

    End Sub
    ''' <summary>
    ''' Appends one row built from the scratch values INVAL_ReadItems has just set for the current
    ''' item, so it must be called only after all of them are assigned. Each Ary* array receives the
    ''' same index, which keeps the parallel arrays aligned row by row.
    ''' </summary>
    Private Sub UpdateItemArray()
        INVSTotItemSub = INVSTotItemSub + 1
        If INVSTotItemSub > INVSMaxItemSub Then IncreaseArrays()

        AryItemUID(INVSTotItemSub) = XItemUID
        AryItemCode(INVSTotItemSub) = sCrtItemCode
        AryItemName(INVSTotItemSub) = sCrtItemName
        AryBuySellInv(INVSTotItemSub) = sCrtBuySellInv
        AryAvCost(INVSTotItemSub) = XAvCost
        AryLastUnitCost(INVSTotItemSub) = XLastCost

        AryPurchaseOrders(INVSTotItemSub) = 0
        ArySalesOrders(INVSTotItemSub) = 0

        AryMinimumLevel(INVSTotItemSub) = XMinimumLevel

        AryDefaultOrder(INVSTotItemSub) = XDefaultOrder

        AryList1ID(INVSTotItemSub) = XList1ID
        AryList2ID(INVSTotItemSub) = XList2ID
        AryList3ID(INVSTotItemSub) = XList3ID
        ArySelectGroup(INVSTotItemSub) = sXSelectGrp
        ArySortGroup(INVSTotItemSub) = sXSortGrp
        AryShowGroup(INVSTotItemSub) = sXShowGrp
        AryBuyUnitQty(INVSTotItemSub) = XBuyQty
        ArySellUnitQty(INVSTotItemSub) = XSellQty
        AryQtyOnHand(INVSTotItemSub) = XQtyOH
        AryValOnHand(INVSTotItemSub) = XValOH
        AryPurchaseOrders(INVSTotItemSub) = XPurchaseOrders
        ArySalesOrders(INVSTotItemSub) = XSalesOrders
        ' GetSupplierName receives the item's supplier UID, which is empty when the item has none.
        ' The SupplSub it returns is stored as this item's supplier slot.
        GetSupplierName(XSupplUID, INVSTotItemSub, SupplSub, TotSupplSub, MaxSupplSub, SupplNameLen, ArySupplName)
        ArySupplSub(INVSTotItemSub) = SupplSub
        ArySupplItemNo(INVSTotItemSub) = sSupplItemNo
    End Sub
    ''' <summary>
    ''' Adds every inventory adjustment line to the matching item's on-hand quantity and value. It
    ''' requires INVAL_ReadItems to have filled AryItemUID first.
    ''' </summary>
    Private Sub INVS_LoadInventoryAdjustments()
        Dim clStockAdjust As MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService
        clStockAdjust = New MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService(APIConfig,
                                                                        Nothing, APITokens)
        Dim siv As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.InventoryAdjustment
        Dim cRecordCollection As MYOB.AccountRight.SDK.Contracts.[Version2].PagedCollection(
            Of MYOB.AccountRight.SDK.Contracts.Version2.Inventory.InventoryAdjustment)

        Dim cColl As New Collection
        ' Unlike the item read, paging here follows NextPageLink until the service reports no
        ' further page. Any exception during fetching ends the routine with Okay = False and a "no
        ' adjustments" message.
        Try
            sX = "?$orderby=UID"
            cRecordCollection = clStockAdjust.GetRange(APIDataFile, sX, APICredentials)

            For Each siv In cRecordCollection.Items
                cColl.Add(siv)
            Next

            Do While cRecordCollection.NextPageLink IsNot Nothing
                cRecordCollection = clStockAdjust.GetRange(APIDataFile, cRecordCollection.NextPageLink.Query,
                                                APICredentials)
                For Each siv In cRecordCollection.Items
                    cColl.Add(siv)
                Next
            Loop

        Catch ex As Exception
            sX = "Reading Inventory Adjustments - No Adjustments found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each siv In cColl
            ' The progress form is set up only when RecCount is 0 on entry to this loop.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = cColl.Count
                Progress.Text = "Reading Inventory Adjustments ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sXDate = siv.Date
            '(I assume the IVs are just entered as negative amounts so no special logic is needed re increases/decreases)
            '   If it isn't true and IVs can only increase then we just have to use the total Adjustment Value 
            'and ignore and of the detail amounts (as the are always listed as negative)
            '   No examples have been found so far and detailed adjustments are amoung the data we already have, 
            'so will go the add up the detail amounts
            For LineNbr = 0 To siv.Lines.Count - 1
                XItemUID = siv.Lines.ElementAtOrDefault(LineNbr).Item.UID.ToString
                AmtV = siv.Lines.ElementAtOrDefault(LineNbr).Amount.Value
                QtyV = siv.Lines.ElementAtOrDefault(LineNbr).Quantity
                sCrtLocnUID = ""
                ' Items were requested ordered by UID and stored in that order, which is what
                ' BinarySearch over the first INVSTotItemSub rows depends on. Only a positive
                ' index is used, so lines for items that were filtered out or never loaded are
                ' ignored.
                ItemSub = BinarySearch(AryItemUID, XItemUID, INVSTotItemSub)
                If ItemSub > 0 Then
                    ' Adjustments change the stored figures only when ShowCurrentStock is off. For
                    ' example, an item holding 10 units worth 150 with a line of quantity -2 and
                    ' amount -30 ends at 8 units worth 120.
                    If Not ShowCurrentStock Then
                        AryQtyOnHand(ItemSub) = AryQtyOnHand(ItemSub) + QtyV
                        AryValOnHand(ItemSub) = AryValOnHand(ItemSub) + AmtV
                    End If
                End If

            Next

            ' RecCount counts adjustments, not lines, matching the progress bar maximum.
            RecCount = RecCount + 1

            Progress.PBar.Value = RecCount
            Application.DoEvents()

        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
