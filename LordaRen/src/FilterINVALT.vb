' A stock alert report filter dialog: on Load it seeds its controls from shared settings and fills
' three combo boxes from the custom-list arrays returned by GetCustomLists. On the Exit_Renamed
' click it writes the chosen sort, scope, cost basis, sales-price flag and custom-list filter back
' into shared variables, checks the group choice, then shows PrintOptions. ExitOkay tells the
' caller whether the run went ahead: Command1 clears it, and a confirmed print sets it. The radio
' handlers tie the category sort options to the list filter, enabling them only while no filter
' list is picked.
Option Strict Off
Option Explicit On
Friend Class FilterINVALT
	Inherits System.Windows.Forms.Form
	Public ActiveGroup As Short
	Public ExcludeNoOrders As Short
	Public ZeroSale As Short
	''' <summary>
	''' Each of these becomes -1 once its combo gets a real entry; a value of zero later disables
	''' that list's label, filter radio and sort option.
	''' </summary>
	Dim iActiveItems1 As Short
	Dim iActiveItems2 As Short
	Dim iActiveItems3 As Short
	''' <summary>
	''' Reused as a scratch reference while scanning combo items for duplicate text; each scan
	''' replaces the starting instance.
	''' </summary>
	Dim listEntry As New CLstItem
	
	''' <summary>
	''' Cancel path: ExitOkay is cleared before closing so the caller can tell that no report was
	''' confirmed.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Confirm path: every choice is copied into shared variables before PrintOptions opens, so
	''' those values are already written even if the form stays open.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		StockAlertFormat = "L"
		' All sort flags are cleared first so that a flag left over from an earlier run cannot
		' survive alongside the new choice.
		SortbyItem = False : SortbyAvailable = False : SortbySales = False : SortByGroup = False : SortByLocation = False : SortBySupplier = False
		If OptSortAvailable.Checked = True Then SortbyAvailable = True
		If OptSortItem.Checked = True Then SortbyItem = True
		If OptSortSales.Checked = True Then SortbySales = True
		If OptSortGroup.Checked = True Then SortByGroup = True
		' Location sort counts only when locations exist (TotLocnSub > 0); otherwise none of these
		' sort flags is set.
		If OptSortLocn.Checked = True And TotLocnSub > 0 Then SortByLocation = True
		If OptSortSuppl.Checked = True Then SortBySupplier = True
		' The scope defaults to "ALL"; the reorder or stock-on-hand option overrides it with "ORD"
		' or "SOH".
		StockAlertReport = "ALL"
		If OptReOrder.Checked = True Then StockAlertReport = "ORD"
		If OptStock.Checked = True Then StockAlertReport = "SOH"
		' The shared flags use -1 for on and 0 for off.
		ShowSalesPrice = 0
		If ChkSales.Checked = True Then ShowSalesPrice = -1
		UseLastCost = 0 : UseAverageCost = 0 : UseStandardCost = 0
		If OptLastCost.Checked = True Then UseLastCost = -1
		If OptAvCost.Checked = True Then UseAverageCost = -1
		If OptStdCost.Checked = True Then UseStandardCost = -1
		
		' SortList records which of the three custom lists drives a group sort, with 0 meaning
		' none, and GroupDefinitionItem takes that list's label caption.
		SortList = 0 '                                                                         23/1/16
		If SortByGroup = True Then
			If OptSortCat1.Checked = True Then
				SortList = 1
				GroupDefinitionItem = LblList1.Text
			ElseIf OptSortCat2.Checked = True Then 
				SortList = 2
				GroupDefinitionItem = LblList2.Text
			ElseIf OptSortCat3.Checked = True Then 
				SortList = 3
				GroupDefinitionItem = LblList3.Text
			End If
		End If
		' The filter is reset, then set only when custom lists exist; SelectedList 1 to 3 means a
		' list filter is chosen.
		SelectedList = 0 : SelectedListID = 0 : SelectedListText = "" ' 	                   19/1/16
		If TotListSub > 0 Then
			If Opt1.Checked = True Then
				SelectedList = 1
				iListIndex = CmbList1.SelectedIndex
				' A negative index means nothing was picked, so the ID stays 0. Picking the
				' leading " All entries" item also gives ID 0, but the text becomes "All entries"
				' after LTrim.
				If iListIndex < 0 Then
					iListIndex = 0 ' 																		   10/8/17
					SelectedListText = "All Items"
				Else
					' Every combo item is a CLstItem built in Load, so the cast yields that
					' entry's ID.
					sItem = CType(CmbList1.Items.Item(CmbList1.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID ' 													   23/1/16
					SelectedListText = LTrim(CmbList1.Text) ' 												   17/8/17
				End If
				SelectedListName = ItemCustomList1Name
			End If
			If Opt2.Checked = True Then
				SelectedList = 2
				iListIndex = CmbList2.SelectedIndex
				If iListIndex < 0 Then
					iListIndex = 0 ' 																		   10/8/17
					SelectedListText = "All Items"
				Else
					sItem = CType(CmbList2.Items.Item(CmbList2.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID ' 													   23/1/16
					SelectedListText = LTrim(CmbList2.Text) ' 												   17/8/17
				End If
				SelectedListName = ItemCustomList2Name
			End If
			If Opt3.Checked = True Then
				SelectedList = 3
				iListIndex = CmbList3.SelectedIndex
				If iListIndex < 0 Then
					iListIndex = 0 ' 																		   10/8/17
					SelectedListText = "All Items"
				Else
					sItem = CType(CmbList3.Items.Item(CmbList3.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID ' 													   23/1/16
					SelectedListText = LTrim(CmbList3.Text) ' 												   17/8/17
				End If
				SelectedListName = ItemCustomList3Name
			End If
			' Choosing no selection overrides any list filter set above.
			If OptSelectNone.Checked = True Then
				SelectedList = 0 : SelectedListID = 0
				SelectedListName = "Selection" : SelectedListText = "All Items" ' 						   26/3/16
			End If
			' If a group sort is asked for but no category option is chosen, the filter list
			' becomes the sort list and the filter is dropped. Example: Opt2 checked and SortList
			' 0 gives SortList 2 and SelectedList 0.
			If SortByGroup = True Then
				If SelectedList > 0 And SortList = 0 Then
					SortList = SelectedList : SelectedList = 0
				End If
				' With still no list to sort by, the user is told and the form stays open without
				' reaching PrintOptions.
				If SortList = 0 Then
					sX = "Please select a Group to sort by" & vbCrLf
					iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Select a Group")
					Exit Sub
				End If
			End If
			' A filter list with ID 0 would include every item, so the user confirms first when
			' WarnNoListSelected is set; answering No keeps the form open.
			If SelectedList > 0 And SelectedListID = 0 And WarnNoListSelected Then
				sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
				sX = sX & "     Do you wish to continue?"
				N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required") ' 							11/1/15
				If N = MsgBoxResult.No Then Exit Sub
			End If
		End If
		' The form closes only if ExitOkay is nonzero after the dialog; otherwise the user stays
		' here to change the filter.
		PrintOptions.ShowDialog()
		If ExitOkay = False Then Exit Sub
		ExitOkay = True : Me.Close()
	End Sub
	
	''' <summary>
	''' The controls are restored from the shared settings, then the custom-list combos are built
	''' and any list with no entries is disabled.
	''' </summary>
	Private Sub FilterINVALT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim NextItm, EntryOk, ItemDone1, ItemDone2, ItemDone3 As Short
		Dim GrpDone1, GrpDone2, GrpDone3 As Short
		
		' Item sort is the default; the lines below override it from the flags left by a previous
		' run.
		OptSortItem.Checked = True : OptSortNone.Checked = True
		If SortbyAvailable = True Then OptSortAvailable.Checked = True
		If SortbySales = True Then OptSortSales.Checked = True
		If SortByGroup = True Then OptSortGroup.Checked = True
		If SortBySupplier = True Then OptSortSuppl.Checked = True
		' Location sort is offered only when locations exist, and is unchecked otherwise so that
		' Exit cannot pick it up.
		If TotLocnSub > 0 Then
			OptSortLocn.Enabled = True
			If SortByLocation = True Then OptSortLocn.Checked = True
		Else
			OptSortLocn.Enabled = False : OptSortLocn.Checked = False
		End If

		OptAll.Checked = True
		' An empty scope is normalised to "ALL" so that later runs see a defined value.
		If StockAlertReport = "" Then StockAlertReport = "ALL"
		If StockAlertReport = "ORD" Then OptReOrder.Checked = True
		If StockAlertReport = "SOH" Then OptStock.Checked = True

		If ShowSalesPrice <> 0 Then
			ChkSales.Checked = True
		Else
			ChkSales.Checked = False
		End If

		OptLastCost.Checked = True
		If UseAverageCost <> 0 Then OptAvCost.Checked = True
		If UseStandardCost <> 0 Then OptStdCost.Checked = True

		iActiveItems1 = 0 : iActiveItems2 = 0 : iActiveItems3 = 0
		GrpDone1 = 0 : GrpDone2 = 0 : GrpDone3 = 0 ' 													19/3/18
		
		' Only entries whose type matches GroupType "I" are loaded; GetCustomLists is called
		' before the loop, which reads TotListSub and the CustomList arrays.
		sListType = "I" : GroupType = "I" : AllEntries = 0 ' 											10/4/17
		GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
		CmbList1.Items.Clear() : CmbList2.Items.Clear() : CmbList3.Items.Clear()
		' CustomListNbr picks which of the three combos an entry belongs to; numbers other than 1,
		' 2 or 3 are ignored.
		For ListSub = 1 To TotListSub
			NextItm = CustomListNbr(ListSub)
			' The first entry seen for each list number names its label and ItemList variable; the
			' GrpDone flag stops later entries from renaming it.
			If (NextItm = 1) And (GrpDone1 = 0) Then
				LblList1.Text = CustomListName(ListSub) : GrpDone1 = -1
				ItemList1 = CustomListName(ListSub)
			ElseIf (NextItm = 2) And (GrpDone2 = 0) Then 
				LblList2.Text = CustomListName(ListSub) : GrpDone2 = -1
				ItemList2 = CustomListName(ListSub)
			ElseIf (NextItm = 3) And (GrpDone3 = 0) Then 
				LblList3.Text = CustomListName(ListSub) : GrpDone3 = -1
				ItemList3 = CustomListName(ListSub)
			End If
			' The fallback caption applies only when the list's name was blank and its combo
			' already holds an entry.
			If (LblList1.Text = "") And iActiveItems1 Then LblList1.Text = "Custom List #1"
			If (LblList2.Text = "") And iActiveItems2 Then LblList2.Text = "Custom List #2"
			If (LblList3.Text = "") And iActiveItems3 Then LblList3.Text = "Custom List #3"
			
			' Entries are added only if their text is not already in the combo. The first one
			' added is preceded by " All entries" with ID 0. Example: list 1 entries "Red" and
			' "Red" give the items " All entries" and "Red".
			If NextItm = 1 Then
				EntryOk = 0
				For K = 0 To CmbList1.Items.Count - 1
					listEntry = CmbList1.Items.Item(K)
					If listEntry.Text = CustomListText(ListSub) Then EntryOk = -1 : Exit For
				Next K
				If (EntryOk = 0) And (CustomListType(ListSub) = GroupType) Then
					If ItemDone1 = 0 Then
						CmbList1.Items.Add(New CLstItem(" All entries", 0)) ' 															   24/7/17
					End If
					ItemDone1 = ItemDone1 + 1
					CmbList1.Items.Add(New CLstItem((CustomListText(ListSub)), CustomListID(ListSub))) ' 							   18/1/16
					iActiveItems1 = -1
				End If
			End If
			If NextItm = 2 Then
				EntryOk = 0
				For K = 0 To CmbList2.Items.Count - 1
					listEntry = CmbList2.Items.Item(K)
					If listEntry.Text = CustomListText(ListSub) Then EntryOk = -1 : Exit For
				Next K
				If (EntryOk = 0) And (CustomListType(ListSub) = GroupType) Then
					If ItemDone2 = 0 Then
						CmbList2.Items.Add(New CLstItem(" All entries", 0)) ' 															   24/7/17
					End If
					ItemDone2 = ItemDone2 + 1
					CmbList2.Items.Add(New CLstItem((CustomListText(ListSub)), CustomListID(ListSub))) ' 							   18/1/16
					iActiveItems2 = -1
				End If
			End If
			If NextItm = 3 Then
				EntryOk = 0
				For K = 0 To CmbList3.Items.Count - 1
					listEntry = CmbList3.Items.Item(K)
					If listEntry.Text = CustomListText(ListSub) Then EntryOk = -1 : Exit For
				Next K
				If (EntryOk = 0) And (CustomListType(ListSub) = GroupType) Then
					If ItemDone3 = 0 Then
						CmbList3.Items.Add(New CLstItem(" All entries", 0)) ' 															   24/7/17
					End If
					ItemDone3 = ItemDone3 + 1
					CmbList3.Items.Add(New CLstItem((CustomListText(ListSub)), CustomListID(ListSub))) ' 							   18/1/16
					iActiveItems3 = -1
				End If
			End If
		Next ListSub
		' Index 0 is always the " All entries" item here, so each filled combo starts showing it.
		If iActiveItems1 <> 0 Then CmbList1.Text = CmbList1.Items(0).ToString
		If iActiveItems2 <> 0 Then CmbList2.Text = CmbList2.Items(0).ToString
		If iActiveItems3 <> 0 Then CmbList3.Text = CmbList3.Items(0).ToString
		' Lists that received no entries cannot be filtered or sorted on.
		If iActiveItems1 = 0 Then
			LblList1.Enabled = False : Opt1.Enabled = False : OptSortCat1.Enabled = False
		End If
		If iActiveItems2 = 0 Then
			LblList2.Enabled = False : Opt2.Enabled = False : OptSortCat2.Enabled = False
		End If
		If iActiveItems3 = 0 Then
			LblList3.Enabled = False : Opt3.Enabled = False : OptSortCat3.Enabled = False
		End If
		
		' With no custom lists at all, the whole group area is disabled, and a saved group sort
		' falls back to item sort.
		If TotListSub = 0 Then
			GroupOff()
			If SortByGroup = True Then SortbyItem = True : OptSortItem.Checked = True : SortByGroup = False
			If TotListSub = 0 Then OptSortGroup.Enabled = False
		End If
		
		' Checking this raises its CheckedChanged handler when the value changes, which runs
		' EnableSortOptions.
		OptSelectNone.Checked = True
		Call HelpIDAllocate.AssignHelpID(HelpContextID)
	End Sub
	''' <summary>
	''' Choosing a non-group sort resets the category choice to OptSortNone; eventSender.Checked is
	''' late-bound under Option Strict Off.
	''' </summary>
	Private Sub OptSortAvailable_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortAvailable.CheckedChanged
		If eventSender.Checked Then
			If OptSortAvailable.Checked = True Then OptSortNone.Checked = True
		End If
	End Sub
	''' <summary>
	''' Group sort enables Frame4 and the category options. EnableSortOptions also checks
	''' OptSelectNone, which clears any filter radio.
	''' </summary>
	Private Sub OptSortGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortGroup.CheckedChanged
		If OptSortGroup.Checked = True Then
			Frame4.Enabled = True
			EnableSortOptions()
		Else
			DisableSortOptions()
		End If
	End Sub
	Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
		If eventSender.Checked Then
			If OptSortItem.Checked = True Then OptSortNone.Checked = True
		End If
	End Sub
	''' <summary>
	''' Disables every custom-list control; it is used when no custom lists were found.
	''' </summary>
	Private Sub GroupOff()
		Frame4.Enabled = False : Opt1.Enabled = False : Opt2.Enabled = False : Opt3.Enabled = False : OptSelectNone.Enabled = False ' 	     11/4/18
		CmbList1.Enabled = False : CmbList2.Enabled = False : CmbList3.Enabled = False ' 				11/4/18
		OptSortCat1.Enabled = False : OptSortCat2.Enabled = False : OptSortCat3.Enabled = False : OptSortNone.Enabled = False
	End Sub
	
	Private Sub OptSortLocn_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortLocn.CheckedChanged
		If eventSender.Checked Then
			If OptSortLocn.Checked = True Then OptSortNone.Checked = True
		End If
	End Sub
	
	Private Sub OptSortSales_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortSales.CheckedChanged
		If eventSender.Checked Then
			If OptSortSales.Checked = True Then OptSortNone.Checked = True
		End If
	End Sub
	
	Private Sub OptSortSuppl_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortSuppl.CheckedChanged
		If eventSender.Checked Then
			If OptSortSuppl.Checked = True Then OptSortNone.Checked = True
		End If
	End Sub
	''' <summary>
	''' Picking a filter list disables the category options; at Exit a group sort then takes that
	''' filter list as its sort list.
	''' </summary>
	Private Sub Opt1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt1.CheckedChanged
		If Opt1.Checked = True Then DisableSortOptions()
	End Sub
	Private Sub Opt2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt2.CheckedChanged
		If Opt2.Checked = True Then DisableSortOptions()
	End Sub
	Private Sub Opt3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt3.CheckedChanged
		If Opt3.Checked = True Then DisableSortOptions()
	End Sub
	Private Sub OptSelectNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSelectNone.CheckedChanged
		If OptSelectNone.Checked = True Then EnableSortOptions() Else DisableSortOptions()
	End Sub
	''' <summary>
	''' Re-enables the category options and returns the filter to no selection, so a category sort
	''' and a list filter are not both chosen.
	''' </summary>
	Private Sub EnableSortOptions()
		OptSortCat1.Enabled = True : OptSortCat2.Enabled = True : OptSortCat3.Enabled = True : OptSortNone.Enabled = True
		OptSelectNone.Checked = True
	End Sub
	Private Sub DisableSortOptions()
		OptSortCat1.Enabled = False : OptSortCat2.Enabled = False : OptSortCat3.Enabled = False : OptSortNone.Enabled = False
	End Sub
	''' <summary>
	''' Escape closes the form without touching ExitOkay, unlike Command1. F1 refreshes
	''' HelpContextID before opening that help topic.
	''' </summary>
	Private Sub FilterINVALT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			Me.Close()
		End If
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then ' 														 14/5/15
			Call HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
	
	Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

	End Sub
End Class
