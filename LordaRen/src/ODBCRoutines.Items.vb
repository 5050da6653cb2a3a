' Reads every item from the MYOB AccountRight data file through the SDK's ItemService and passes
' each kept item, as flat values, to Dt_UpdateItemsByID. ReadItemsByID first empties the
' DataTransfer item arrays, then fetches all items in pages of 400 into one collection before
' processing any of them. Each item is filtered, its nested SDK properties are copied into shared
' module variables with defaults where they are missing, and its selling price is turned into a
' tax-exclusive figure. Completion flags are set only when the whole pass finishes without the
' user escaping.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact.[Shared]
Imports MYOB.AccountRight.SDK.Exceptions

Partial Module ODBCRoutines
	''' <summary>
	''' TotItemSub and MaxItemSub are zeroed here and handed by reference to Dt_UpdateItemsByID for
	''' each kept item, so whatever that call leaves in them returns to the caller.
	''' </summary>
	Public Sub ReadItemsByID(ByRef MaxItemSub As Integer, ByRef TotItemSub As Integer)
		Dim XCrtAvCost As Decimal
		Dim XCrtLastCost As Decimal
		Dim XCrtStdCost As Decimal
		' Local: a sale reader that reads the items through GLD_GetItemAccount keeps its line's quantity in the global XQty.
		Dim XQty As Double

		Dim XCrtBuyItem As String = ""
		Dim XCrtSellItem As String = ""
		Dim XCrtInvItem As String = ""
		Dim XCrtIsActive As String = ""

		TotItemSub = 0
		MaxItemSub = 0

		RecCount = 0
		ExitOkay = False
		TimeOutError = 0

		' The three custom list counters are reset only while CustomListsItemLoaded is False; once
		' a completed pass sets it, later calls keep the counters already built.
		If CustomListsItemLoaded = False Then
			MaxItemListSub1 = 0
			MaxItemListSub2 = 0
			MaxItemListSub3 = 0
		End If

		' ReDim without Preserve discards earlier contents, and since MaxItemSub was just set to
		' 0, each array starts with a single element at index 0.
		ReDim DataTransfer.InvItemUID(MaxItemSub)
		ReDim DataTransfer.InvItemGUID(MaxItemSub)
		ReDim DataTransfer.InvItemCode(MaxItemSub)
		ReDim DataTransfer.InvItemName(MaxItemSub)
		ReDim DataTransfer.InvItemDescr(MaxItemSub)
		ReDim DataTransfer.InvItemBuy(MaxItemSub)
		ReDim DataTransfer.InvItemSell(MaxItemSub)
		ReDim DataTransfer.InvItemInventory(MaxItemSub)
		ReDim DataTransfer.InvItemBuyPrice(MaxItemSub)
		ReDim DataTransfer.InvItemBuyTaxCode(MaxItemSub)
		ReDim DataTransfer.InvItemSellPerUnit(MaxItemSub)
		ReDim DataTransfer.InvItemSellUnitMeasure(MaxItemSub)
		ReDim DataTransfer.InvItemSellPrice(MaxItemSub)
		ReDim DataTransfer.InvItemValOH(MaxItemSub)
		ReDim DataTransfer.InvItemQtyOH(MaxItemSub)
		ReDim DataTransfer.InvItemQtyCommitted(MaxItemSub)
		ReDim DataTransfer.InvItemQtyOnOrder(MaxItemSub)
		ReDim DataTransfer.InvItemQtyAvailable(MaxItemSub)
		ReDim DataTransfer.InvItemAvCost(MaxItemSub)
		ReDim DataTransfer.InvItemLastCost(MaxItemSub)
		ReDim DataTransfer.InvItemStdCost(MaxItemSub)
		ReDim DataTransfer.InvItemInvAcCode(MaxItemSub)
		ReDim DataTransfer.InvItemIncAcCode(MaxItemSub)
		ReDim DataTransfer.InvItemCOSAcCode(MaxItemSub)
		ReDim DataTransfer.InvItemExpAcCode(MaxItemSub)
		ReDim DataTransfer.InvItemList1ID(MaxItemSub)
		ReDim DataTransfer.InvItemList2ID(MaxItemSub)
		ReDim DataTransfer.InvItemList3ID(MaxItemSub)
		ReDim DataTransfer.InvItemList1Text(MaxItemSub)
		ReDim DataTransfer.InvItemList2Text(MaxItemSub)
		ReDim DataTransfer.InvItemList3Text(MaxItemSub)
		ReDim DataTransfer.InvItemField1(MaxItemSub)
		ReDim DataTransfer.InvItemField2(MaxItemSub)
		ReDim DataTransfer.InvItemField3(MaxItemSub)
		ReDim DataTransfer.InvItemSupplierUID(MaxItemSub)
		ReDim DataTransfer.InvItemSupplierSub(MaxItemSub)
		ReDim DataTransfer.InvItemSupplierItem(MaxItemSub)
		ReDim DataTransfer.InvItemMinimumLevel(MaxItemSub)
		ReDim DataTransfer.InvItemDefaultReOrder(MaxItemSub)
		ReDim DataTransfer.InvItemFound(MaxItemSub)

		GotLocations = False
		If TotLocnSub >= 1 Then GotLocations = True

		' The waiting form stays up while pages download and is closed when the progress bar takes
		' over on the first item.
		If NoProgressBar = False Then
			My.Forms.ReadingDBase.Msg.Text = "Requesting Item details ..."
			My.Forms.ReadingDBase.Show()
		End If

		Dim XCrtValueOH As Decimal

		Dim AllItems As PagedCollection(Of Item)
		Dim APIItemService = New MYOB.AccountRight.SDK.Services.Inventory.ItemService(APIConfig, Nothing, APITokens)
		Dim APIItem As Collection = New Collection()
		Dim Item As New MYOB.AccountRight.SDK.Contracts.Version2.Inventory.Item

		' Skip starts one page below zero because it is advanced before each request: requests go
		' out with skip 0, 400, 800 and so on, ordered by UID so pages line up, until a page comes
		' back empty. A final short page, say 150 items, still costs one more request that returns
		' nothing.
		PageTopV = 400
		PageSkipV = -400

		Do
			Try
				PageSkipV += 400
				sX = "?$orderby=UID&$top=" & PageTopV & "&$skip=" & PageSkipV
				AllItems = APIItemService.GetRange(APIDataFile, sX, APICredentials, Nothing)
				If AllItems.Items.Count = 0 Then Exit Do
				For Each Item In AllItems.Items
					APIItem.Add(Item)
				Next
			Catch ex As Exception
				sX = "Error while reading Items: " & vbNewLine
				sX = sX & InterpretMYOBException(ex) & vbNewLine
				' A nonzero TimeOutError lets the user choose to retry; any other error ends the
				' read with Okay set to False.
				If TimeOutError <> 0 Then
					sX = sX & "  Do you wish to continue? "
					iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
					If iMsgR = vbNo Then EscapeKeyPressed = True
				Else
					MessageBox.Show(sX, "An Error has occured ")
					EscapeKeyPressed = True
				End If
				If EscapeKeyPressed Then
					My.Forms.ReadingDBase.Close()
					Okay = False
					Exit Sub
				Else
					' Retrying restarts from the first page and clears what was gathered, so no
					' item is added to the collection twice.
					PageTopV = 400
					PageSkipV = -400
					TimeOutError = 0
					APIItem.Clear()
				End If
			End Try
		Loop

		' Every page is gathered before processing so the progress bar maximum is the full item
		' count.
		' Tax codes are read first: read by GetTaxRate inside the loop, they overwrite the first item's
		' sTaxCode and sCrtUID.
		If TaxCodesRead = False Then MYOBODBC.ReadTaxCodes(TotLinkedTaxSub)
		For Each Item In APIItem
			If EscapeKeyPressed = True Then Exit For
			' On the first item the progress bar is scaled from 1 to the number of fetched items,
			' which includes the ones about to be skipped.
			If RecCount = 0 And NoProgressBar = False Then
				My.Forms.ReadingDBase.Close()
				My.Forms.Progress.PBar.Minimum = 1
				My.Forms.Progress.PBar.Maximum = APIItem.Count
				My.Forms.Progress.Text = "Reading Item details"
				My.Forms.Progress.Show()
				ProgressShowing = True
			End If
			' Skipped items jump to NextItem rather than continuing the loop directly, so the
			' progress bar still counts them.
			If Item.IsActive = False And Not IncludeInactiveItems Then GoTo NextItem
			sCrtUID = Item.UID.ToString()
			XCrtGuid = Item.UID
			sXItemCode = Item.Number
			sXItemName = Item.Name
			sXItemName = Replace(sXItemName, vbTab, "")
			sXItemName = Replace(sXItemName, vbLf, "")
			sXItemName = Replace(sXItemName, vbCr, "")
			sCrtItemDescr = Item.Description
			BasePrice = Convert.ToDouble(Item.BaseSellingPrice)
			XCrtBuyItem = ""
			If Item.IsBought = True Then XCrtBuyItem = "Y"
			XCrtSellItem = ""
			If Item.IsSold = True Then XCrtSellItem = "Y"
			XCrtInvItem = ""
			If Item.IsInventoried = True Then XCrtInvItem = "Y"
			If InventoryOnly = True And XCrtInvItem <> "Y" Then GoTo NextItem
			SupplSub = 0
			' Supplier lookup runs only when suppliers are loaded; otherwise SupplSub stays 0. An
			' item without a restocking supplier searches for an empty UID.
			If TotSupplSub > 0 Then
				Try
					sCrtSupplUID = Item.BuyingDetails.RestockingInformation.Supplier.UID.ToString()
				Catch Ex As Exception
					sCrtSupplUID = ""
				End Try
				SupplSub = BinarySearch(DataTransfer.ArySupplUID, sCrtSupplUID, TotSupplSub)
				' For this report coming from TALVILIX, only items whose supplier matches the selected
				' supplier are kept.
				If RptNo = "PORDEXL" And ComingFromTALVILIX = True Then
					If SupplSub <> SelectedSupplSub Then GoTo NextItem
				End If
			End If
			XCrtSellPerUnit = 0
			' ItemsPerSellingUnit is nullable; reading Value when it has none, or when
			' SellingDetails is Nothing, throws and leaves 0. The same catch-and-default pattern
			' covers each missing nested object below.
			Try
				XCrtSellPerUnit = Item.SellingDetails.ItemsPerSellingUnit.Value
			Catch Ex As Exception
				XCrtSellPerUnit = 0
			End Try
			Try
				sCrtSellUnitMeasure = Item.SellingDetails.SellingUnitOfMeasure
			Catch Ex As Exception
				sCrtSellUnitMeasure = ""
			End Try
			XQty = Item.QuantityOnHand
			XCrtValueOH = Item.CurrentValue
			BasePrice = Convert.ToDouble(Item.BaseSellingPrice)
			sInclusive = ""
			Try
				If Item.SellingDetails.IsTaxInclusive = True Then sInclusive = "Y"
			Catch Ex As Exception
				sInclusive = ""
			End Try
			' If the item has no selling tax code, the rate is 0 and the inclusive and exclusive
			' amounts below come out equal.
			Try
				sTaxCode = Item.SellingDetails.TaxCode.Code.ToString()
				GetTaxRate(sTaxCode, XTaxRate, TrnTaxCode)
			Catch Ex As Exception
				sTaxCode = ""
				XTaxRate = 0
			End Try
			' With a price of 110 and a 10 percent rate, an inclusive price gives 110 / 110 * 100
			' = 100 exclusive, while an exclusive price gives 110 * 110 / 100 = 121 inclusive.
			TrnTotal = BasePrice
			If sInclusive = "Y" Then
				TrnInclAmt = TrnTotal
				TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
			Else
				TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
				TrnExclAmt = TrnTotal
			End If
			Roundup(TrnInclAmt, 2)
			Roundup(TrnExclAmt, 2)
			' From here on, BasePrice holds the tax-exclusive price, whichever way the item was
			' priced.
			BasePrice = TrnExclAmt
			Try
				XCrtAvCost = Item.AverageCost.Value
			Catch Ex As Exception
				XCrtAvCost = 0
			End Try
			Try
				XCrtLastCost = Item.BuyingDetails.LastPurchasePrice
			Catch Ex As Exception
				XCrtLastCost = 0
			End Try
			Roundup(XCrtLastCost, 2)
			Try
				XCrtStdCost = Item.BuyingDetails.StandardCost
			Catch Ex As Exception
				XCrtStdCost = 0
			End Try
			Roundup(XCrtStdCost, 2)
			Try
				' Convert.ToInt32 rounds fractional quantities to the nearest whole number with
				' ties to even, so 2.5 becomes 2 and 3.5 becomes 4.
				CrtQtyCommittedV = Convert.ToInt32(Item.QuantityCommitted)
			Catch Ex As Exception
				CrtQtyCommittedV = 0
			End Try
			Try
				CrtQtyOnOrderV = Convert.ToInt32(Item.QuantityOnOrder)
			Catch Ex As Exception
				CrtQtyOnOrderV = 0
			End Try
			Try
				CrtQtyAvailableV = Convert.ToInt32(Item.QuantityAvailable)
			Catch Ex As Exception
				CrtQtyAvailableV = 0
			End Try
			Try
				BuyPrice = Item.BuyingDetails.LastPurchasePrice
			Catch Ex As Exception
				BuyPrice = 0
			End Try
			Try
				sBuyTaxCode = Item.BuyingDetails.TaxCode.Code
			Catch Ex As Exception
				sBuyTaxCode = ""
			End Try
			Try
				' CInt uses the same ties-to-even rounding, and a missing restocking block or an
				' alert level with no value falls back to 0.
				CrtMinLevelV = CInt(Item.BuyingDetails.RestockingInformation.MinimumLevelForRestockingAlert.Value)
			Catch Ex As Exception
				CrtMinLevelV = 0
			End Try
			Try
				CrtDefaultReOrderV = CInt(Item.BuyingDetails.RestockingInformation.DefaultOrderQuantity)
			Catch Ex As Exception
				CrtDefaultReOrderV = 0
			End Try
			Try
				sCrtSupplUID = Item.BuyingDetails.RestockingInformation.Supplier.UID.ToString()
			Catch Ex As Exception
				sCrtSupplUID = ""
			End Try
			Try
				sCrtSupplItem = Item.BuyingDetails.RestockingInformation.SupplierItemNumber
			Catch Ex As Exception
				sCrtSupplItem = ""
			End Try
			Try
				XCrtLastCost = Item.BuyingDetails.LastPurchasePrice
			Catch Ex As Exception
				XCrtLastCost = 0
			End Try
			Try
				XCrtStdCost = Item.BuyingDetails.StandardCost
			Catch Ex As Exception
				XCrtStdCost = 0
			End Try
			Try
				If Not Item.AssetAccount.DisplayID Is Nothing Then XInventoryAcCode = Item.AssetAccount.DisplayID
			Catch Ex As Exception
				XInventoryAcCode = ""
			End Try
			Try
				If Not Item.IncomeAccount.DisplayID Is Nothing Then XIncomeAcCode = Item.IncomeAccount.DisplayID
			Catch Ex As Exception
				XIncomeAcCode = ""
			End Try
			Try
				If Not Item.CostOfSalesAccount.DisplayID Is Nothing Then XCostofSalesAcCode = Item.CostOfSalesAccount.DisplayID
			Catch Ex As Exception
				XCostofSalesAcCode = ""
			End Try
			Try
				If Not Item.ExpenseAccount.DisplayID Is Nothing Then XExpenseAcCode = Item.ExpenseAccount.DisplayID
			Catch Ex As Exception
				XExpenseAcCode = ""
			End Try
			' A missing custom list, or one with no value or label, yields empty strings, so the
			' lookup below is skipped for it.
			If Not Item.CustomList1 Is Nothing Then
				If Not Item.CustomList1.Value Is Nothing Then sList1Text = Item.CustomList1.Value.ToString() Else sList1Text = ""
				If Not Item.CustomList1.Label Is Nothing Then sXA1 = Item.CustomList1.Label.ToString() Else sXA1 = ""
			Else
				sList1Text = ""
				sXA1 = ""
			End If
			If Not Item.CustomList2 Is Nothing Then
				If Not Item.CustomList2.Value Is Nothing Then sList2Text = Item.CustomList2.Value.ToString() Else sList2Text = ""
				If Not Item.CustomList2.Label Is Nothing Then sXA2 = Item.CustomList2.Label.ToString() Else sXA2 = ""
			Else
				sList2Text = ""
				sXA2 = ""
			End If
			If Not Item.CustomList3 Is Nothing Then
				If Not Item.CustomList3.Value Is Nothing Then sList3Text = Item.CustomList3.Value.ToString() Else sList3Text = ""
				If Not Item.CustomList3.Label Is Nothing Then sXA3 = Item.CustomList3.Label.ToString() Else sXA3 = ""
			Else
				sList3Text = ""
				sXA3 = ""
			End If
			' Each list ID stays 0 when its text is empty; otherwise FindItemCustomListID hands
			' the ID for that text back through XLong.
			XList1ID = 0
			XList2ID = 0
			XList3ID = 0
			For I = 1 To 3
				If I = 1 Then
					sX = sList1Text
					If sX <> "" Then
						FindItemCustomListID(I, sX, XLong)
						XList1ID = XLong
					End If
				End If
				If I = 2 Then
					sX = sList2Text
					If sX <> "" Then
						FindItemCustomListID(I, sX, XLong)
						XList2ID = XLong
					End If
				End If
				If I = 3 Then
					sX = sList3Text
					If sX <> "" Then
						FindItemCustomListID(I, sX, XLong)
						XList3ID = XLong
					End If
				End If
			Next
			' In this nested single-line If, both Else parts give an empty string, so a missing
			' field and a field with no value are treated the same way.
			If Not Item.CustomField1 Is Nothing Then If Not Item.CustomField1.Value Is Nothing Then sCrtField1 = Item.CustomField1.Value.ToString() Else sCrtField1 = "" Else sCrtField1 = ""
			If Not Item.CustomField2 Is Nothing Then If Not Item.CustomField2.Value Is Nothing Then sCrtField2 = Item.CustomField2.Value.ToString() Else sCrtField2 = "" Else sCrtField2 = ""
			If Not Item.CustomField3 Is Nothing Then If Not Item.CustomField3.Value Is Nothing Then sCrtField3 = Item.CustomField3.Value.ToString() Else sCrtField3 = "" Else sCrtField3 = ""
			ItemOkay = True
			If InventoryOnly = True And Item.IsInventoried = False Then ItemOkay = False
			' These are reassigned just before the update so the shared sCrtUID and XCrtGuid hold
			' this item's UID when Dt_UpdateItemsByID is called.
			sCrtUID = Item.UID.ToString()
			XCrtGuid = Item.UID
			If ItemOkay Then
				Dt_UpdateItemsByID(sXItemCode, sXItemName, XCrtBuyItem, XCrtSellItem, XCrtInvItem, XCrtSellPerUnit, XQty, XCrtValueOH, BasePrice, XCrtAvCost,
								   XCrtLastCost, XCrtStdCost, XList1ID, XList2ID, XList3ID, sCrtField1, sCrtField2, sCrtField3, XCrtIsActive, TotItemSub, MaxItemSub)
			End If
NextItem:
			' RecCount advances only while the progress bar is in use, and the first step is 1,
			' which matches the bar's Minimum. DoEvents keeps the form responsive so an escape can
			' be seen.
			If NoProgressBar = False Then
				RecCount += 1
				My.Forms.Progress.PBar.Value = RecCount
				Application.DoEvents()
			End If
			If EscapeKeyPressed = True Then Exit For
		Next
		' Both forms are closed whether the loop finished or the user escaped.
		My.Forms.ReadingDBase.Close()
		If ProgressShowing = True Then
			My.Forms.Progress.Hide()
			My.Forms.Progress.Close()
			ProgressShowing = False
		End If
		' After an escape, the completion flags below are left unset by this call.
		If EscapeKeyPressed = True Then Exit Sub
		' These flags record whether the last completed pass covered all items or inventoried
		' items only.
		If InventoryOnly = False Then FullItemsHaveBeenRead = True
		If InventoryOnly = True Then HaveReadInventoryItems = True
		CustomListsItemLoaded = True
		ExitOkay = True
		' NoProgressBar is cleared here, so suppressing the progress display lasts for one call
		' only.
		NoProgressBar = False
	End Sub

End Module
