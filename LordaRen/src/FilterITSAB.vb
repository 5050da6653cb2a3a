' Collects report settings from the user and stores them in shared variables. The settings are the
' age-band period, the number of band columns, an on-hand, movements or FIFO display code, sorting
' by item or by one of three custom-list groups, an optional custom-list filter, and page breaks
' per group. Load fills the controls from those shared values and from the arrays that
' GetCustomLists fills. The OK handler validates the choices, writes them back and opens
' PrintOptions modally. The form closes only if ExitOkay is true afterwards.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Friend Class FilterITSAB
    Inherits System.Windows.Forms.Form
	Public AgeBand As Short
	Public AgeBandCols As Short
	Public ShowMovements As String
	
	''' <summary>
	''' Reusable holder for reading combo entries back as CLstItem while Load checks each combo for
	''' duplicate texts.
	''' </summary>
	Dim oLstItem As New CLstItem
	
	''' <summary>
	''' Writes the global NewPageFlag as soon as the box changes, including when Load sets
	''' CheckState. Cancelling the form therefore does not undo a changed page-break setting.
	''' </summary>
	Private Sub ChkNewPageGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkNewPageGroup.CheckStateChanged
		If ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If
	End Sub
	
	''' <summary>
	''' Cancel path: closes without writing the report settings, and ExitOkay false tells the caller
	''' not to print.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		' Clears the filter and sort selections first so values from an earlier run cannot survive
		' when no option below sets them.
		SelectedList = 0
		SelectedListID = 0
		SortList = 0
		ShowItemBoth = -1 'Now always showing Items and Kits where both are used
		If ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If
		' The index is the item's place in the order Load adds the items (CmbAges is sorted, but its
		' items are added in alphabetical order). Load reads the value back through the same list,
		' so the round trip holds; for example "Four Columns" is second and gives AgeBandCols 2.
		If CmbAges.SelectedIndex >= 0 Then AgeBand = CmbAges.SelectedIndex + 1
		' Clamps to at least 1 so an unset value from a fresh form never reaches the report as
		' band 0.
		If AgeBand < 1 Then AgeBand = 1
		If CmbBands.SelectedIndex >= 0 Then AgeBandCols = CmbBands.SelectedIndex + 1
		If AgeBandCols < 1 Then AgeBandCols = 1
		' Display code defaults to S (on hand). Only one option button in the group can be
		' checked, so at most one of the two overrides applies.
		ShowMovements = "S"
		If OptMovements.Checked Then ShowMovements = "M"
		If OptFifo.Checked Then ShowMovements = "F"
		
		If OptSortItem.Checked Then
			SortbyItem = True
			SortByGroup = False
			' SelectedList was reset to 0 above and is not set again until later, so sorting by
			' item always clears NewPageFlag at this point.
			If SelectedList = 0 Then NewPageFlag = 0
		End If
		If OptSortGroup.Checked Then
			SortbyItem = False
			SortByGroup = True
			If ChkNewPageGroup.CheckState <> System.Windows.Forms.CheckState.Checked Then NewPageFlag = 0
		End If
		
		' SortList holds the custom list number (1 to 3) used for grouping, and
		' GroupDefinitionItem takes that list's label text for the report.
		SortList = 0
		If SortByGroup Then
			If OptSortCat1.Checked Then
				SortList = 1
				GroupDefinitionItem = LblList1.Text
			ElseIf OptSortCat2.Checked Then 
				SortList = 2
				GroupDefinitionItem = LblList2.Text
			ElseIf OptSortCat3.Checked Then 
				SortList = 3
				GroupDefinitionItem = LblList3.Text
			End If
		End If
		
		
		
		' Only reached when GetCustomLists found entries. The chosen filter list records its
		' number, entry ID and trimmed text.
		If TotListSub > 0 Then
			Dim sN As Short
			If Opt1.Checked Then
				SelectedList = 1
				sN = CmbList1.SelectedIndex
				' With no combo selection, SelectedListID keeps the 0 set above, which means every
				' item is included.
				If sN < 0 Then
					sN = 0
					SelectedListText = "All Items"
				Else 
					sItem = CmbList1.Items(CmbList1.SelectedIndex)
					SelectedListID = sItem.ItemID
					' LTrim removes the leading space that Load puts on the " All entries" row.
					' Picking that row gives ID 0 and the text "All entries".
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList1Name
			End If
			If Opt2.Checked Then
				SelectedList = 2
				sN = CmbList2.SelectedIndex
				If sN < 0 Then
					sN = 0
					SelectedListText = "All Items"
				Else 
					sItem = CmbList2.Items(CmbList2.SelectedIndex)
					SelectedListID = sItem.ItemID
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList2Name
			End If
			If Opt3.Checked Then
				SelectedList = 3
				sN = CmbList3.SelectedIndex
				If sN < 0 Then
					sN = 0
					SelectedListText = "All Items"
				Else 
					sItem = CmbList3.Items(CmbList3.SelectedIndex)
					SelectedListID = sItem.ItemID
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList3Name
			End If
		End If
		If OptSelectNone.Checked Then
			SelectedList = 0
			SelectedListID = 0
			SelectedListName = "Selection"
			SelectedListText = "All Items"
		End If
		
		' When sorting by group with a list filter but no group category, the filter list becomes
		' the grouping. For example, Opt2 with no category gives SortList 2 and SelectedList 0.
		If SortByGroup Then
			If SelectedList > 0 And SortList = 0 Then
				SortList = SelectedList
				SelectedList = 0
			End If
			' Stays on the form so the user can pick a category instead of printing an ungrouped
			' group report.
			If SortList = 0 Then
				sX = "Please select a Group to sort by" & vbNewLine
				iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Select a Group")
				Exit Sub
			End If
		End If
		' Warns only when the selection covers every item, items are not grouped, and the
		' WarnNoListSelected setting is on. Answering No keeps the form open.
		If SelectedListID = 0 And Not SortByGroup And WarnNoListSelected Then 
			sX = "As no Custom List setting has been selected, ALL Items will be included." & vbNewLine
			sX = sX & "     Do you wish to continue?"
			N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
			If N = MsgBoxResult.No Then Exit Sub
		End If
		' PrintOptions is modal and its outcome comes back through ExitOkay. If ExitOkay is false,
		' this form stays open for further changes.
		PrintOptions.ShowDialog()
		If ExitOkay Then
			ExitOkay = True
			Me.Close()
		End If
	End Sub
	
	Private Sub FilterITSAB_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'UPGRADE_WARNING: Form property StartPosition can only be set at design time. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="678084D0-B309-475B-81AB-98FE10E8AEB3"'
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		' Checking this first runs OptSortItem_CheckedChanged, which disables the sort frame and
		' the page-break box before the saved settings are restored.
		OptSortItem.Checked = True
		If Not SortByGroup Then SortbyItem = True
		If SortbyItem Then
			OptSortItem.Checked = True
		Else
			OptSortItem.Checked = False
		End If
		
		OptOnHand.Checked = True
		If ShowMovements = "M" Then OptMovements.Checked = True
		If ShowMovements = "F" Then OptFifo.Checked = True
		
		' NewPageFlag holds -1 or 0, so any nonzero value restores the box as checked.
		If NewPageFlag Then
			ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		CmbAges.Items.Clear()
		CmbAges.Items.Add("Monthly")
		CmbAges.Items.Add("Quarterly")
		CmbAges.Items.Add("Six Monthly")
		CmbAges.Items.Add("Yearly")
		' Restores the saved period by position. For example, AgeBand 3 selects Items(2), "Six
		' Monthly", and a value of 0 or less falls back to "Monthly".
		If AgeBand > 0 Then
			CmbAges.Text = CmbAges.Items(AgeBand - 1)
		Else
			CmbAges.Text = CmbAges.Items(0)
		End If

        CmbBands.Items.Clear()
        CmbBands.Items.Add("Three Columns")
		CmbBands.Items.Add("Four Columns")
		CmbBands.Items.Add("Five Columns")
		CmbBands.Items.Add("Six Columns")
		If AgeBandCols > 0 Then
			CmbBands.Text = CmbBands.Items(AgeBandCols - 1)
		Else
			CmbBands.Text = CmbBands.Items(0)
		End If

        Dim iCtr As Short
		Dim CmbAct1, CmbAct2, CmbAct3 As Short
		Dim Lbl1A, Lbl2A As Short
		Dim Lbl3A As Short 'was Boolean
		Dim tL1, tL2, tL3 As Short
		
		sListType = "I"
		GroupType = "I"
		AllEntries = 0
		' Fills TotListSub and the CustomList* arrays with item-type custom list entries. Each
		' entry has a list number from 1 to 3, a text, an ID and a type.
		GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
		CmbList1.Items.Clear()
		CmbList2.Items.Clear()
		CmbList3.Items.Clear()
		For ListSub = 1 To TotListSub
			ListNbr = CustomListNbr(ListSub)
			' The first entry found for each list number supplies that list's label, and the tL
			' flags stop later entries from overwriting it.
			If ListNbr = 1 And tL1 = 0 Then
				LblList1.Text = CustomListName(ListSub)
				tL1 = -1
				ItemList1 = CustomListName(ListSub)
			ElseIf ListNbr = 2 And tL2 = 0 Then 
				LblList2.Text = CustomListName(ListSub)
				tL2 = -1
				ItemList2 = CustomListName(ListSub)
			ElseIf ListNbr = 3 And tL3 = 0 Then 
				LblList3.Text = CustomListName(ListSub)
				tL3 = -1
				ItemList3 = CustomListName(ListSub)
			End If
			' Placeholder names apply only inside the loop, so with no entries the labels keep
			' their design-time text.
			If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
			If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
			If LblList3.Text = "" Then LblList3.Text = "Custom List #3"
			
			If ListNbr = 1 Then
				iCtr = 0
				For K = 0 To CmbList1.Items.Count - 1
					oLstItem = CmbList1.Items(K)
					If oLstItem.Text = CustomListText(ListSub) Then
						iCtr = -1
						Exit For
					End If
				Next 
				' Not iCtr is true only when no existing entry has the same text, so duplicate
				' texts are added once. The " All entries" row with ID 0 is inserted before the
				' first real entry.
				If Not iCtr And (CustomListType(ListSub) = GroupType) Then
					If CmbAct1 = 0 Then CmbList1.Items.Add(New CLstItem(" All entries", 0))
					CmbAct1 = CmbAct1 + 1
					CmbList1.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
					Lbl1A = -1
				End If
			End If
			
			If ListNbr = 2 Then
				iCtr = 0
				For K = 0 To CmbList2.Items.Count - 1
					oLstItem = CmbList2.Items(K)
					If oLstItem.Text = CustomListText(ListSub) Then
						iCtr = -1
						Exit For
					End If
				Next 
				If Not iCtr And (CustomListType(ListSub) = GroupType) Then
					If CmbAct2 = 0 Then CmbList2.Items.Add(New CLstItem(" All entries", 0))
					CmbAct2 = CmbAct2 + 1
					CmbList2.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
					Lbl2A = -1
				End If
			End If
			
			If ListNbr = 3 Then
				iCtr = 0
				For K = 0 To CmbList3.Items.Count - 1
					oLstItem = CmbList3.Items(K)
					If oLstItem.Text = CustomListText(ListSub) Then
						iCtr = -1
						Exit For
					End If
				Next 
				If Not iCtr And (CustomListType(ListSub) = GroupType) Then
					If CmbAct3 = 0 Then CmbList3.Items.Add(New CLstItem(" All entries", 0))
					CmbAct3 = CmbAct3 + 1
					CmbList3.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
					Lbl3A = -1
				End If
			End If
		Next ListSub
		
		' Group sorting is restored only when list 1 has entries, and then it always starts on
		' category 1.
		If SortByGroup And Lbl1A Then
			OptSortGroup.Checked = True
			If NewPageFlag Then
				ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			OptSortCat1.Checked = True
		Else
			OptSortGroup.Checked = False
		End If
		
		
		' A list with no entries has its filter and sort-category options disabled, so it cannot
		' be chosen in the OK handler.
		If Lbl1A Then
			CmbList1.Text = CmbList1.Items(0).ToString
		Else
			Opt1.Enabled = False
			OptSortCat1.Enabled = False
		End If
		If Lbl2A Then
			CmbList2.Text = CmbList2.Items(0).ToString
		Else
			Opt2.Enabled = False
			OptSortCat2.Enabled = False
		End If
		If Lbl3A Then
			CmbList3.Text = CmbList3.Items(0).ToString
		Else
			Opt3.Enabled = False
			OptSortCat3.Enabled = False
		End If
		
		' Starts with no filter. Through its handler this re-enables the sort-category options for
		' the lists left enabled above.
		OptSelectNone.Checked = True
		'Activating Help---------------------------------------------------
		HelpIDAllocate.AssignHelpID(1380)
		HelpContextID = HelpContextID
	End Sub
	
	
	Private Sub OptSortGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortGroup.CheckedChanged
		' A radio button raises CheckedChanged both when it is checked and when it is unchecked,
		' so only the newly checked button acts.
		If eventSender.Checked Then
			If OptSortGroup.Checked = True Then
				FrameSort.Enabled = True
				' EnableSortOptions also checks OptSelectNone, which clears any list filter,
				' because grouping and filtering by a list are handled as alternatives.
				EnableSortOptions()
				ChkNewPageGroup.Enabled = True
				If NewPageFlag Then
					ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
				Else
					ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
				End If
			Else
				FrameSort.Enabled = False
				DisableSortOptions()
			End If
		End If
	End Sub
	Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
		If eventSender.Checked Then
			If OptSortItem.Checked = True Then
				FrameSort.Enabled = False
				OptSortCat1.Checked = False
				OptSortCat2.Checked = False
				OptSortCat3.Checked = False
				ChkNewPageGroup.Enabled = False 'no effect when sorting by item
			End If
		End If
	End Sub
	''' <summary>
	''' Choosing a filter list disables the group categories, so one list cannot be used as both
	''' filter and grouping.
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

	''' <summary>
	''' Setting Checked to its current value in EnableSortOptions raises no event, so this handler
	''' does not loop.
	''' </summary>
	Private Sub OptSelectNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSelectNone.CheckedChanged
		If OptSelectNone.Checked = True Then
			EnableSortOptions()
		Else
			DisableSortOptions()
		End If
	End Sub
	
	Private Sub EnableSortOptions()
		OptSortCat1.Enabled = True
		OptSortCat2.Enabled = True
		OptSortCat3.Enabled = True
		OptSortNone.Enabled = True
		OptSelectNone.Checked = True 'cant sort by group if we select a group to sort by!!
	End Sub
	
	Private Sub DisableSortOptions()
		OptSortCat1.Enabled = False
		OptSortCat2.Enabled = False
		OptSortCat3.Enabled = False
		OptSortNone.Enabled = False
	End Sub
	
	''' <summary>
	''' Escape acts like Cancel. F1 opens the help file at this form's context ID, which Load
	''' assigns.
	''' </summary>
	Private Sub FilterITSAB_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
End Class
