''' <summary>
''' Collects the options for an item stock and sales report and stores them in shared module-level
''' variables, not in fields of the form. Load restores the controls from those variables and fills
''' three custom-list combos from ODBCRoutines.GetCustomLists. The CheckedChanged handlers enable
''' and disable the related groups of options while the user works. The OK handler writes the
''' controls back into the variables, checks the choices and shows PrintOptions. The form closes
''' with ExitOkay True only if ExitOkay is still set once that dialog closes. Flags follow the -1
''' (on) / 0 (off) convention, because several tests rely on bitwise Not and And.
''' </summary>
Friend Class FilterITST
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Scratch holder that Load reuses to read each existing combo entry while checking for
    ''' duplicate text; the first assignment replaces the instance created here.
    ''' </summary>
    Dim listEntry As New CLstItem

	''' <summary>
	''' Mirrors the checkbox into NewPageFlag as -1/0; the OK handler sets NewPageFlag the same way
	''' from ChkNewPageGroup.Checked.
	''' </summary>
	Private Sub ChkNewPageGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If
	End Sub

	''' <summary>
	''' Cancels by closing with ExitOkay False, the same result as pressing Escape in
	''' FilterITST_KeyDown.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub

	''' <summary>
	''' The OK handler turns control states into the shared report flags in this order: reset,
	''' checkboxes, sort mode, show list, group sort list, selected list, validation, print dialog.
	''' Returning early at any check leaves the form open, with the flags set so far already
	''' changed.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		SelectedList = 0
		SelectedListID = 0

		SortList = 0
		ShowList = 0
		IncludeOrders = 0
		IncludeSales = -1

		If ChkDouble.Checked = True Then
			DoubleSpacing = -1
		Else
			DoubleSpacing = 0
		End If

		If ChkLastPurch.Checked = True Then
			ShowLastPurchDate = -1
		Else
			ShowLastPurchDate = 0
		End If
		If ChkNewPageGroup.Checked = True Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If
		If ChkNoSales.Checked = True Then
			IncludeNoSales = -1
		Else
			IncludeNoSales = 0
		End If
		If ChkZero.Checked = True Then
			IncludeItemsZeroStock = -1
		Else
			IncludeItemsZeroStock = 0
		End If


		ShowItemBoth = -1
		ShowItemCode = 0
		ShowItemName = 0
		SortbyAvailable = False
		SortbyItem = False
		SortBySupplier = False
		SortByGroup = False
		SortByTurnover = False
		' RankByTurnover is reset and then chosen here, so the value Load read from it is always
		' replaced.
		RankByTurnover = 0
		If OptSortItem.Checked = True Then SortbyItem = True
		If OptSortSuppl.Checked = True Then SortBySupplier = True
		If OptSortGroup.Checked = True Then SortByGroup = True
		If OptSortByTurn.Checked = True Then SortByTurnover = True : RankByTurnover = 0

		' Ranking overrides turnover sorting: if both were on, RankByTurnover ends as -1 and
		' SortByTurnover as False, so the two are never on together.
		If ChkRankBySales.Checked = True Then
			RankByTurnover = -1
			SortByTurnover = False
		End If

		If OptSales.Checked = True Then UseSales = -1 Else UseSales = 0

		' The checks run in order and a later match wins, so OptShowNone forces ShowList 0 even if
		' another show option is also checked.
		If OptShowCat1.Checked = True Then ShowList = 1
		If OptShowCat2.Checked = True Then ShowList = 2
		If OptShowCat3.Checked = True Then ShowList = 3
		If OptShowNone.Checked = True Then ShowList = 0

		' SortList is only non-zero when grouping. The label text of the chosen list becomes
		' GroupDefinitionItem, for example LblList2.Text when OptSortCat2 is checked.
		SortList = 0
		If SortByGroup = True Then
			If OptSortCat1.Checked = True Then
				SortList = 1 : GroupDefinitionItem = LblList1.Text
			ElseIf OptSortCat2.Checked = True Then
				SortList = 2 : GroupDefinitionItem = LblList2.Text
			ElseIf OptSortCat3.Checked = True Then
				SortList = 3 : GroupDefinitionItem = LblList3.Text
			End If
		End If

		SelectedList = 0
		SelectedListID = 0
		SelectedListText = ""
		' TotListSub comes from GetCustomLists in Load. If SelectedIndex is -1, the code uses ID 0
		' and the text "All Items". Picking index 0, the " All entries" placeholder, also gives ID
		' 0, and LTrim turns its text into "All entries".
		If TotListSub > 0 Then
			If Opt1.Checked = True Then
				SelectedList = 1
				iListIndex = CShort(CmbList1.SelectedIndex)
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else
					sItem = CType(CmbList1.Items.Item(CmbList1.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList1Name
			End If
			If Opt2.Checked = True Then
				SelectedList = 2
				iListIndex = CShort(CmbList2.SelectedIndex)
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else
					sItem = CType(CmbList2.Items.Item(CmbList2.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList2Name
			End If
			If Opt3.Checked = True Then
				SelectedList = 3
				iListIndex = CShort(CmbList3.SelectedIndex)
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else
					sItem = CType(CmbList3.Items.Item(CmbList3.SelectedIndex), CLstItem)
					SelectedListID = sItem.ItemID
					SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList3Name
			End If
		End If
		' OptSelectNone overrides whatever list branch ran above and restores the all-items
		' defaults.
		If OptSelectNone.Checked = True Then
			SelectedList = 0
			SelectedListID = 0
			SelectedListName = "Selection"
			SelectedListText = "All Items"
		End If

		If SortByGroup = True Then
			' When grouping is on but no sort category is checked, a selected list becomes the
			' grouping list. For example, Opt2 checked gives SortList 2 and SelectedList 0. If
			' nothing is selected either, the message box stops the OK.
			If SelectedList > 0 And SortList = 0 Then SortList = SelectedList : SelectedList = 0
			If SortList = 0 Then
				sX = "Please select a Group to sort by" & vbNewLine
				iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.ApplicationModal, "Select a Group")
				Exit Sub
			End If
		End If

		' No specific list entry (ID 0) means the report covers all items.
		If SelectedListID = 0 And SortByGroup = False And WarnNoListSelected Then
			' The warning appears only when WarnNoListSelected is set, and only when the selection
			' would cover every item. Answering No returns to the form unchanged.
			sX = "As no Custom List setting has been selected, ALL Items will be included." & vbNewLine
			sX = sX & "     Do you wish to continue?"
			N = MsgBox(sX, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.ApplicationModal, "Custom List required")
			If N = MsgBoxResult.No Then Exit Sub
		End If

		' PrintOptions is modal. ExitOkay is tested after it closes, and if it is False the filter
		' form stays open so the user can change the options.
		PrintOptions.ShowDialog()
		If Not ExitOkay Then Exit Sub

		ExitOkay = True
		Me.Close()
	End Sub

	''' <summary>
	''' Restores the controls from the shared flags left by the previous run, then rebuilds the
	''' three list combos. The option settings here fire the CheckedChanged handlers, so the order
	''' of the lines affects which options end enabled.
	''' </summary>
	Private Sub FilterITST_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim ListFoundFlag, ListFoundFlag1, ListFoundFlag2, ListFoundFlag3 As Short
		Dim Cmb_List1_Entries, Cmb_List2_Entries, Cmb_List3_Entries As Short
		Dim Cmb_List1_Items, Cmb_List2_Items, Cmb_List3_Items As Short
		Dim ListNbr As Short

		Me.StartPosition = FormStartPosition.CenterScreen

		OptSortItem.Checked = True
		SortbyItem = True
		' Checking ChkRankBySales here disables OptSortByTurn through its handler. The later line
		' that sets OptSortByTurn from SortByTurnover then clears the check again if both flags
		' were on.
		If RankByTurnover <> 0 Then ChkRankBySales.CheckState = System.Windows.Forms.CheckState.Checked Else ChkRankBySales.CheckState = System.Windows.Forms.CheckState.Unchecked
		RankByTurnover = 0

		If SortbyAvailable = False And SortBySupplier = False And SortByGroup = False Then SortbyItem = True
		If SortBySupplier = True Then OptSortSuppl.Checked = True Else OptSortSuppl.Checked = False
		If IncludeItemsZeroStock <> 0 Then ChkZero.Checked = True Else ChkZero.Checked = False
		If IncludeNoSales <> 0 Then ChkNoSales.Checked = True Else ChkNoSales.Checked = False
		If ShowLastPurchDate <> 0 Then ChkLastPurch.Checked = True Else ChkLastPurch.Checked = False
		If DoubleSpacing = -1 Then ChkDouble.CheckState = System.Windows.Forms.CheckState.Checked Else ChkDouble.CheckState = System.Windows.Forms.CheckState.Unchecked
		If SortByTurnover = True Then OptSortByTurn.Checked = True Else OptSortByTurn.Checked = False


		' OptCOS is the default, and OptSales replaces it only when UseSales is non-zero.
		OptCOS.Checked = True
		If UseSales <> 0 Then OptSales.Checked = True


		Cmb_List1_Entries = 0
		Cmb_List2_Entries = 0
		Cmb_List3_Entries = 0
		ListFoundFlag1 = 0
		ListFoundFlag2 = 0
		ListFoundFlag3 = 0
		Cmb_List1_Items = 0
		Cmb_List2_Items = 0
		Cmb_List3_Items = 0
		' "I" selects item-type lists. The loops below read CustomListNbr, CustomListName,
		' CustomListText, CustomListType and CustomListID at indexes 1 to TotListSub after this
		' call.
		sListType = "I"
		GroupType = "I"

		AllEntries = 0
		ODBCRoutines.GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)


		' Reset combo boxes to clear any possible dups
		CmbList1.Items.Clear()
		CmbList2.Items.Clear()
		CmbList3.Items.Clear()

		' Each label takes the name from the first entry with its list number; the ListFoundFlag
		' flags stop later entries from replacing it.
		For iNbr = 1 To TotListSub
			ListNbr = CustomListNbr(iNbr)
			If ListNbr = 1 And ListFoundFlag1 = 0 Then
				Me.LblList1.Text = CustomListName(iNbr)
				ListFoundFlag1 = -1
				ItemList1 = CustomListName(iNbr)
			ElseIf ListNbr = 2 And ListFoundFlag2 = 0 Then
				Me.LblList2.Text = CustomListName(iNbr)
				ListFoundFlag2 = -1
				ItemList2 = CustomListName(iNbr)
			ElseIf ListNbr = 3 And ListFoundFlag3 = 0 Then
				LblList3.Text = CustomListName(iNbr)
				ListFoundFlag3 = -1
				ItemList3 = CustomListName(iNbr)
			End If
		Next iNbr
		' Lists with no entries get a generic label, so the sort and show options still show a
		' caption.
		If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
		If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
		If LblList3.Text = "" Then LblList3.Text = "Custom List #3"
		' Adds each entry of the item type to its combo and skips text already present. A " All
		' entries" placeholder with ID 0 goes first, before the first real entry. For example,
		' list 1 entries "Red", "Blue", "Red" give " All entries", "Red", "Blue".
		For iNbr = 1 To TotListSub
			ListNbr = CustomListNbr(iNbr)
			If ListNbr = 1 Then
				ListFoundFlag = 0
				For K = 0 To CmbList1.Items.Count - 1
                    listEntry = CmbList1.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        ListFoundFlag = -1
                        Exit For
                    End If
				Next K
				' ListFoundFlag must be exactly 0 or -1 because Not is bitwise here: Not 0 is -1
				' (add) and Not -1 is 0 (skip). The Boolean type test becomes -1/0 for the And.
				If Not ListFoundFlag And CustomListType(iNbr) = GroupType Then
                    If Cmb_List1_Items = 0 Then
                        CmbList1.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    Cmb_List1_Items = Cmb_List1_Items + 1
                    CmbList1.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    Cmb_List1_Entries = -1

                End If

			End If
			If ListNbr = 2 Then
				ListFoundFlag = 0
				For K = 0 To CmbList2.Items.Count - 1
                    listEntry = CmbList2.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        ListFoundFlag = -1
                        Exit For
                    End If
				Next K
				If Not ListFoundFlag And CustomListType(iNbr) = GroupType Then
                    If Cmb_List2_Items = 0 Then
                        CmbList2.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    Cmb_List2_Items = Cmb_List2_Items + 1
                    CmbList2.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    Cmb_List2_Entries = -1
                End If
			End If
			If ListNbr = 3 Then
				ListFoundFlag = 0
				For K = 0 To CmbList3.Items.Count - 1
                    listEntry = CmbList3.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        ListFoundFlag = -1
                        Exit For
                    End If
				Next K
				If Not ListFoundFlag And CustomListType(iNbr) = GroupType Then
                    If Cmb_List3_Items = 0 Then
                        CmbList3.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    Cmb_List3_Items = Cmb_List3_Items + 1
                    CmbList3.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    Cmb_List3_Entries = -1
                End If
			End If
		Next iNbr


        ' Cmb_List*_Entries is -1 only if at least one entry was added to that combo.
        If CmbList1.Text = "" And Cmb_List1_Entries Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And Cmb_List2_Entries Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And Cmb_List3_Entries Then CmbList3.Text = "All Entries"

        ' Group sorting is restored only when list 1 has entries, and it always restores to
        ' category 1.
        If SortByGroup And Cmb_List1_Entries Then
            OptSortGroup.Checked = True
            If NewPageFlag <> 0 Then
                ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
			OptSortCat1.Checked = True
		Else
			OptSortGroup.Checked = False
		End If


        ' Shows the item at index 0, the placeholder, for each filled combo. An empty list
        ' disables its select, sort and show options so it cannot be chosen.
        If Cmb_List1_Entries Then
            CmbList1.Text = CmbList1.Items.Item(0).ToString
        Else
            Opt1.Enabled = False
            OptSortCat1.Enabled = False
            OptShowCat1.Enabled = False
        End If

        If Cmb_List2_Entries Then
            CmbList2.Text = CmbList2.Items.Item(0).ToString
		Else
			Opt2.Enabled = False
			OptSortCat2.Enabled = False
			OptShowCat2.Enabled = False
		End If

        If Cmb_List3_Entries Then
            CmbList3.Text = CmbList3.Items.Item(0).ToString
		Else
			Opt3.Enabled = False
			OptSortCat3.Enabled = False
			OptShowCat3.Enabled = False
		End If

		' If OptSelectNone was not already checked, checking it runs its handler, which enables
		' the sort and show groups and selects OptShowNone.
		OptSelectNone.Checked = True

		' Sets the form's help context; F1 in FilterITST_KeyDown passes HelpContextID to the help
		' file.
		HelpIDAllocate.AssignHelpID(1410)

		HelpContextID = HelpContextID
	End Sub
	Private Sub OptShowCat1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptShowCat1.CheckedChanged
		If eventSender.Checked Then

		End If
	End Sub
	Private Sub OptShowCat2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptShowCat2.CheckedChanged
		If eventSender.Checked Then

		End If
	End Sub
	Private Sub OptShowCat3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptShowCat3.CheckedChanged
		If eventSender.Checked Then

		End If
	End Sub
	Private Sub OptShowNone_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptShowNone.CheckedChanged
		If eventSender.Checked Then

		End If
	End Sub

	''' <summary>
	''' Turning on group sorting enables the category choices and ChkRankBySales, and shows the
	''' new-page option from NewPageFlag. EnableSortOptions also checks OptSelectNone, which clears
	''' any specific list selection.
	''' </summary>
	Private Sub OptSortGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortGroup.CheckedChanged
		If OptSortGroup.Checked Then
			FrameSort.Enabled = True
			EnableSortOptions()
			ChkRankBySales.Enabled = True
			If NewPageFlag <> 0 Then
				ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		Else
			FrameSort.Enabled = False
			DisableSortOptions()
		End If
	End Sub
	''' <summary>
	''' Sorting by item needs no category, so the frame is disabled and the category choices
	''' cleared; the OK handler then leaves SortList at 0.
	''' </summary>
	Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
		If OptSortItem.Checked Then
			FrameSort.Enabled = False
			OptSortCat1.Checked = False
			OptSortCat2.Checked = False
			OptSortCat3.Checked = False
		Else
			ChkRankBySales.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Same reset as sorting by item; it also enables ChkRankBySales.
	''' </summary>
	Private Sub OptSortSuppl_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortSuppl.CheckedChanged
		If eventSender.Checked Then
			FrameSort.Enabled = False
			OptSortCat1.Checked = False
			OptSortCat2.Checked = False
			OptSortCat3.Checked = False
			ChkRankBySales.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Choosing all items enables the sort and show groups, and picking a specific list disables
	''' them. Opt1 to Opt3 do the same when checked.
	''' </summary>
	Private Sub OptSelectNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSelectNone.CheckedChanged
		If OptSelectNone.Checked Then
			EnableSortOptions()
			EnableShowOptions()
		Else
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub

	Private Sub Opt1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt1.CheckedChanged
		If Opt1.Checked Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub

	Private Sub Opt2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt2.CheckedChanged
		If Opt2.Checked Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub

	Private Sub Opt3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt3.CheckedChanged
		If Opt3.Checked Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub

	''' <summary>
	''' Also checks OptSelectNone, so enabling the sort categories always returns the selection to
	''' all items. Inside OptSelectNone's own handler it is already checked, so the handler does not
	''' run again.
	''' </summary>
	Private Sub EnableSortOptions()
		OptSortCat1.Enabled = True
		OptSortCat2.Enabled = True
		OptSortCat3.Enabled = True
		OptSortNone.Enabled = True
		OptSelectNone.Checked = True
	End Sub

	Private Sub DisableSortOptions()
		OptSortCat1.Enabled = False
		OptSortCat2.Enabled = False
		OptSortCat3.Enabled = False
		OptSortNone.Enabled = False
	End Sub

	''' <summary>
	''' Resets the show choice to none each time the group is enabled.
	''' </summary>
	Private Sub EnableShowOptions()
		OptShowCat1.Enabled = True
		OptShowCat2.Enabled = True
		OptShowCat3.Enabled = True
		OptShowNone.Enabled = True
		OptShowNone.Checked = True
	End Sub

	Private Sub DisableShowOptions()
		OptShowCat1.Enabled = False
		OptShowCat2.Enabled = False
		OptShowCat3.Enabled = False
		OptShowNone.Enabled = False
	End Sub

    ''' <summary>
    ''' Works with OptSortByTurn_CheckedChanged so that ranking by sales and turnover sorting
    ''' exclude each other: checking one clears and disables the other, and unchecking it enables
    ''' the other again.
    ''' </summary>
    Private Sub ChkSortTurn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRankBySales.CheckedChanged
        If ChkRankBySales.Checked Then
            OptSortByTurn.Checked = False
            OptSortByTurn.Enabled = False
        Else
            OptSortByTurn.Enabled = True
        End If

    End Sub
    Private Sub OptSortByTurn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptSortByTurn.CheckedChanged
        If OptSortByTurn.Checked Then
            ChkRankBySales.Checked = False
            ChkRankBySales.Enabled = False
        Else
            ChkRankBySales.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels like Command1. F1 opens the help topic for HelpContextID through the HTML
    ''' Help context call.
    ''' </summary>
    Private Sub FilterITST_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
