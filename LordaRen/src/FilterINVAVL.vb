' Collects the options for an item-availability report and copies them into shared settings such
' as the sort flags, output choices, the selected custom list and StockSaleMonths. On Load, it
' sets the controls from those settings and fills the three custom-list combos through
' LoadItemCustomLists. The CheckedChanged handlers enable or disable dependent options while the
' user works. The OK click reads every control back into the settings, checks that the choices fit
' together, and may open PrintOptions before closing. ExitOkay records whether the form ended with
' accepted settings (True) or was cancelled (False).
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Public Class FilterINVAVL
	Inherits System.Windows.Forms.Form

	Private Const V As Boolean = False

	''' <summary>
	''' Scratch item, reused by the duplicate check in LoadItemCustomLists to read each existing
	''' combo entry.
	''' </summary>
	Dim lstEntry As New DataTransfer.CLstItem
	
	''' <summary>
	''' Duplicate-found flag held in a Short, so True is stored as -1 and tested with Not.
	''' </summary>
	Dim AlreadyThere As Short
	
	''' <summary>
	''' Set only when the matching combo received at least one entry; a list left at zero has its
	''' filter, sort and show options disabled.
	''' </summary>
	Dim iActiveItems1, iActiveItems2, iActiveItems3 As Short
	''' <summary>
	''' Marks that the label for list 1, 2 or 3 has taken its name, so only the first custom-list
	''' row for each number names it.
	''' </summary>
	Dim iList1Named, iList2Named, iList3Named As Short
	''' <summary>
	''' Count of entries added to each combo; the " All entries" item is inserted only while the
	''' count is still zero.
	''' </summary>
	Dim iNbrLst1, iNbrLst2, iNbrLst3 As Short
	Dim iListNbr As Short
	
	Private Sub FilterITSO_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		Me.StartPosition = FormStartPosition.CenterScreen
		
        OptSortItem.Checked = True
        OptSortUnits.Checked = False
        ' Falls back to sorting by item when none of the available, supplier or group sorts is
        ' set; a saved group sort is restored later in LoadItemCustomLists.
        If Not SortbyAvailable And Not SortBySupplier And Not SortByGroup Then SortbyItem = True
        If SortBySupplier = True Then
            OptSortSuppl.Checked = True
        Else
            OptSortSuppl.Checked = False
        End If
        If SortbyItem = True Then
            OptSortItem.Checked = True
        Else
            OptSortItem.Checked = False
        End If
        If SortbyAvailable = True Then
            OptSortAvailable.Checked = True
        End If
        ' Sorting by units cannot be combined with a group or supplier sort, so that option is
        ' greyed out here.
        If OptSortGroup.Checked = True Or OptSortSuppl.Checked = True Then
            OptSortUnits.Enabled = False
        End If
        If SeparateOrderCols Then
            ChkBothOrders.Checked = True
        Else
            ChkBothOrders.Checked = False
        End If
        If ShowLastCost Then
            ChkUnitCost.Checked = True
        Else
            ChkUnitCost.Checked = False
        End If
        If ShowSupplierItem Then
            ChkSupplItem.Checked = True
        Else
            ChkSupplItem.Checked = False
        End If
        If IncludeBuiltItems = True Then
            ChkBuilt.Checked = True
        Else
            ChkBuilt.Checked = False
        End If
        If IncludeSales Then
            OptSales.Checked = True
        Else
            OptSales.Checked = False
        End If

        ' Orders is the default stock option and is used only when neither sales nor negative-only
        ' stock was saved.
        If Not IncludeSales And Not ShowNegativeOnly Then
            OptOrders.Checked = True
        Else
            OptOrders.Checked = False
        End If
        If ShowBelowReOrder Then
            OptBelow.Checked = True
        Else
            OptBelow.Checked = False
        End If

        If ShowNegativeOnly = True Then
            OptNegative.Checked = True
        Else
            OptNegative.Checked = False
        End If

        ' Standard output and "no list selected" are chosen every time the form opens. Checking
        ' OptSelectNone runs its handler, which re-enables the sort and show options and checks
        ' OptShowNone.
        OptStandard.Checked = True
        OptSelectNone.Checked = True

        ' Runs after OptSelectNone is set, so the disabling of empty lists done here is the state
        ' that stays.
        LoadItemCustomLists()

        CmbMths.Items.Clear()
        ' Fills months 0 to 12 so an item's index equals its month count, and the OK click can
        ' store SelectedIndex directly. Single digits get a leading space, so 5 becomes " 5
        ' Months" and 12 stays "12 Months".
        For I = 0 To 12
            sMM = CStr(I)
            If Len(sMM) < 2 Then sMM = " " + sMM
            CmbMths.Items.Add(New DataTransfer.CLstItem((sMM + " Months"), I))
        Next I
        CmbMths.Text = StockSaleMonths & " Months"

        HelpIDAllocate.AssignHelpID(1410)
        HelpContextID = HelpContextID
    End Sub
	
	Private Sub OptSortAvailable_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		If eventSender.Checked Then
			If OptSortAvailable.Checked = True Then
				FrameSort.Enabled = False
				OptSortCat1.Checked = False
				OptSortCat2.Checked = False
				OptSortCat3.Checked = False
			End If
		End If
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
		' Clears the selection and sort settings so that nothing from an earlier run survives if
		' no option sets them again below.
		SelectedList = 0
        SelectedListID = 0
		SortList = 0
        ShowList = 0


        If RptNo = "INVAVL" Then
            IncludeOrders = True
            IncludeNoSales = 0
        Else
            IncludeOrders = 0
        End If


        DoubleSpacing = 0
        ShowCurrentStock = True

        If ChkNewPageGroup.Checked = True Then
            NewPageFlag = True
        Else
            NewPageFlag = False
        End If
        If ChkBothOrders.Checked = True Then
            SeparateOrderCols = True
        Else
            SeparateOrderCols = False
        End If
        If ChkUnitCost.Checked = True Then
            ShowLastCost = True
        Else
            ShowLastCost = False
        End If

        If ChkSupplItem.Checked = True Then
            ShowSupplierItem = True
        Else
            ShowSupplierItem = False
        End If
        If ChkBuilt.Checked = True Then
            IncludeBuiltItems = True
        Else
            IncludeBuiltItems = False
        End If
        ' Resets the stock-type flags before applying the option buttons. Sales also sets
        ' IncludeOrders, so sales reports still count orders.
        IncludeSales = 0
        IncludeOrders = 0
        ShowNegativeOnly = False
        ShowBelowReOrder = False
        If OptSales.Checked Then
            IncludeSales = True
            IncludeOrders = True
        End If
        If OptOrders.Checked Then
            IncludeOrders = True
        End If
        If OptBelow.Checked Then ShowBelowReOrder = True
        If OptNegative.Checked Then ShowNegativeOnly = True


        RankByTurnover = 0
		SortbyAvailable = False
		SortbyItem = False
		SortBySupplier = False
		SortByGroup = False
        SortByTurnover = False
		
		If OptSortAvailable.Checked = True Then SortbyAvailable = True
		If OptSortItem.Checked = True Then SortbyItem = True
		If OptSortSuppl.Checked = True Then SortBySupplier = True
        If OptSortGroup.Checked = True Then SortByGroup = True
        If OptSortUnits.Checked = True Then SortByTurnover = True
        ' An item or available-quantity sort cancels the turnover sort, even if the units option
        ' was also checked.
        If SortbyItem = True Or SortbyAvailable = True Then SortByTurnover = False
		
		' One output option must be chosen. Unchecking the supplier sort clears OptForm and
		' OptOrder, which can leave none checked. In that case the form stays open after the
		' message.
		If OptStandard.Checked = False And OptForm.Checked = False And OptOrder.Checked = False Then
			sX = "Please select one of the Output Options" & vbCrLf
			iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Output Option")
		Else
			' An order form or purchase order is produced only when sorting by supplier, and zero
			' quantities are kept only for the order form.
			CreateOrderForm = False
			CreatePurchaseOrder = False
			IncludeZeroQty = False
			If SortBySupplier = True Then
				If OptForm.Checked = True Then
					CreateOrderForm = True
					If ChkZero.Checked = True Then
						IncludeZeroQty = True
					End If
				End If
				If OptOrder.Checked = True Then CreatePurchaseOrder = True
			End If
			If OptShowCat1.Checked = True Then ShowList = 1
			If OptShowCat2.Checked = True Then ShowList = 2
			If OptShowCat3.Checked = True Then ShowList = 3
			If OptShowNone.Checked = True Then ShowList = 0
			SortList = 0
			' The chosen group category sets SortList, and its label text becomes the group
			' heading stored in GroupDefinitionItem.
			If SortByGroup = True Then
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

            SelectedList = 0
            SelectedListID = 0
            SelectedListText = ""

            ' TotListSub is the row count filled by GetCustomLists. A combo with no selection
            ' (index -1) means "All Items" with ID 0. Choosing the " All entries" item also gives
            ' ID 0, and LTrim turns its text into "All entries".
            If TotListSub > 0 Then
                If Opt1.Checked = True Then
                    SelectedList = 1
                    iListIndex = CmbList1.SelectedIndex
                    If iListIndex < 0 Then
                        iListIndex = 0
                        SelectedListText = "All Items"
                    Else
                        ' Late-bound read of ItemID and Text from the combo item, which Option
                        ' Strict Off allows.
                        sItem = CmbList1.Items(CmbList1.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If

                    SelectedListName = ItemCustomList1Name
                End If
                If Opt2.Checked = True Then
                    SelectedList = 2
                    iListIndex = CmbList2.SelectedIndex
                    If iListIndex < 0 Then
                        iListIndex = 0
                        SelectedListText = "All Items"
                    Else
                        sItem = CmbList2.Items(CmbList2.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If
                    SelectedListName = ItemCustomList2Name
                End If
                If Opt3.Checked = True Then
                    SelectedList = 3
                    iListIndex = CmbList3.SelectedIndex
                    If iListIndex < 0 Then
                        iListIndex = 0
                        SelectedListText = "All Items"
                    Else
                        sItem = CmbList3.Items(CmbList3.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If
                    SelectedListName = ItemCustomList3Name
                End If
			End If
			' "Select none" overrides any list read above and always reports all items.
			If OptSelectNone.Checked = True Then
				SelectedList = 0
                SelectedListID = 0
				SelectedListName = "Selection"
				SelectedListText = "All Items"
            End If
            ' With a group sort, a filter list chosen without a sort category becomes the sort
            ' list. For example, with Opt2 checked and no OptSortCat, SortList becomes 2 and
            ' SelectedList becomes 0. If SortList is still 0, the user is asked for a group and
            ' the form stays open.
            If SortByGroup Then
                If SelectedList > 0 And SortList = 0 Then
                    SortList = SelectedList
                    SelectedList = 0
                End If
				If SortList = 0 Then
					sX = "Please select a Group to sort by" & vbCrLf
					iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Select a Group")
					Exit Sub
				End If
			End If

            ' Without a specific list ID, the report covers every item. If WarnNoListSelected is
            ' set, the user must confirm first, and answering No leaves the form open.
            If SelectedListID = 0 And Not SortByGroup And WarnNoListSelected Then
                sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
                sX += "     Do you wish to continue?"
                N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
                If N = MsgBoxResult.No Then Exit Sub
            End If

            iListIndex = CmbMths.SelectedIndex
            If iListIndex < 0 Then
                ' With no month selected, the saved StockSaleMonths is kept.
                StockSaleMonths = StockSaleMonths
            Else
                StockSaleMonths = CmbMths.SelectedIndex
            End If
            ' Standard output goes through the PrintOptions dialog, and the form closes only if
            ' ExitOkay is True afterwards. Order forms and purchase orders always go to Excel.
            If CreateOrderForm = 0 And CreatePurchaseOrder = 0 Then
                PrintOptions.ShowDialog()
                If ExitOkay = False Then Exit Sub
            Else
                OutputFileAction = "EXCEL"
            End If
            ExitOkay = True
            Me.Close()
        End If
	End Sub
	
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Cancel: ExitOkay False tells the caller to ignore the settings on the form.
        ExitOkay = False
        Me.Close()
	End Sub
	
	Private Sub OptSortGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSortGroup.CheckedChanged
		If OptSortGroup.Checked = True Then
			' EnableSortOptions also checks OptSelectNone, because a group sort and a filter list
			' are mutually exclusive.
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
		OptSelectNone.Checked = True
	End Sub
	
	''' <summary>
	''' Choosing a list to filter by locks the show and sort categories. A group sort can still take
	''' its category from this list on OK.
	''' </summary>
	Private Sub Opt1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt1.CheckedChanged
		If Opt1.Checked = True Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub
	
	Private Sub Opt2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt2.CheckedChanged
		If Opt2.Checked = True Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub
	
	Private Sub Opt3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt3.CheckedChanged
		If Opt3.Checked = True Then
			DisableShowOptions()
			DisableSortOptions()
		End If
	End Sub
	
	Private Sub OptSelectNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSelectNone.CheckedChanged
		' Turning "select none" on or off enables or disables the sort and show categories as a
		' pair.
		If OptSelectNone.Checked = True Then
			EnableSortOptions()
			EnableShowOptions()
		Else
			DisableSortOptions()
			DisableShowOptions()
		End If
	End Sub
	Private Sub DisableSortOptions()
		OptSortCat1.Enabled = False
		OptSortCat2.Enabled = False
		OptSortCat3.Enabled = False
		OptSortNone.Enabled = False
	End Sub
	Private Sub EnableShowOptions()
		OptShowCat1.Enabled = True
		OptShowCat2.Enabled = True
		OptShowCat3.Enabled = True
		OptShowNone.Enabled = True
		' Re-enabling the show options also resets the choice to "show none".
		OptShowNone.Checked = True
	End Sub
	
	Private Sub DisableShowOptions()
		OptShowCat1.Enabled = False
		OptShowCat2.Enabled = False
		OptShowCat3.Enabled = False
		OptShowNone.Enabled = False
	End Sub
	Private Sub OptSortSuppl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSortSuppl.CheckedChanged
		' The order form and purchase order outputs exist only for supplier sorting. Leaving that
		' sort unchecks them, so no hidden output choice remains.
		If OptSortSuppl.Checked = True Then
			OptForm.Enabled = True
			OptOrder.Enabled = True
		Else
			OptForm.Checked = False
            OptForm.Enabled = False
			OptOrder.Checked = False
            OptOrder.Enabled = False
		End If
	End Sub
	
	Private Sub OptStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptStandard.CheckedChanged
		If OptStandard.Checked = True Then
			' The zero-quantity option applies only to the order form. Standard and purchase-order
			' output clear it and lock it.
			ChkZero.Checked = False
			ChkZero.Enabled = False
		End If
	End Sub
	
	Private Sub OptForm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptForm.CheckedChanged
		If OptForm.Checked = True Then
			ChkZero.Enabled = True
		End If
	End Sub
	
	Private Sub OptOrder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptOrder.CheckedChanged
		If OptOrder.Checked = True Then
			ChkZero.Checked = False
			ChkZero.Enabled = False
		End If
	End Sub
	
    ''' <summary>
    ''' Rebuilds the three custom-list combos from the list rows loaded by GetCustomLists. The first
    ''' pass names each list's label. The second pass adds each list's unique entries of type "I".
    ''' Lists that end up empty have their options disabled.
    ''' </summary>
    Public Sub LoadItemCustomLists()
        iActiveItems1 = 0 : iActiveItems2 = 0 : iActiveItems3 = 0
        iList1Named = 0 : iList2Named = 0 : iList3Named = 0
        iNbrLst1 = 0 : iNbrLst2 = 0 : iNbrLst3 = 0

        sListType = "I"
        GroupType = "I"
        AllEntries = 0
        ' Fills TotListSub and the CustomListNbr, CustomListName, CustomListText, CustomListType
        ' and CustomListID arrays, which are read below from index 1.
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        ' Only the first row found for each list number sets the label and ItemListN. Later rows
        ' with the same number keep that name.
        For iNbr = 1 To TotListSub
            iListNbr = CustomListNbr(iNbr)
            If iListNbr = 1 And iList1Named = 0 Then
                LblList1.Text = CustomListName(iNbr)
                iList1Named = True
                ItemList1 = CustomListName(iNbr)
            ElseIf iListNbr = 2 And iList2Named = 0 Then
                LblList2.Text = CustomListName(iNbr)
                iList2Named = True
                ItemList2 = CustomListName(iNbr)
            ElseIf iListNbr = 3 And iList3Named = 0 Then
                LblList3.Text = CustomListName(iNbr)
                iList3Named = True
                ItemList3 = CustomListName(iNbr)
            End If
        Next iNbr

        ' A list that no row has named keeps a numbered placeholder label.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        For iNbr = 1 To TotListSub
            iListNbr = CustomListNbr(iNbr)
            If iListNbr = 1 Then
                AlreadyThere = 0
                ' Linear search by text over every item already in the combo, " All entries"
                ' included, so a repeated entry text is added only once.
                For K = 0 To CmbList1.Items.Count - 1
                    lstEntry = CmbList1.Items(K)
                    If lstEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    ' The first accepted entry is preceded by " All entries" with ID 0. The
                    ' leading space is later removed with LTrim on OK.
                    If iNbrLst1 = 0 Then CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst1 = iNbrLst1 + 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems1 = True
                End If
            ElseIf iListNbr = 2 Then
                AlreadyThere = 0
                For K = 0 To CmbList2.Items.Count - 1
                    lstEntry = CmbList2.Items(K)
                    If lstEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst2 = 0 Then CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst2 = iNbrLst2 + 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems2 = True
                End If
            ElseIf iListNbr = 3 Then
                AlreadyThere = 0
                For K = 0 To CmbList3.Items.Count - 1
                    lstEntry = CmbList3.Items(K)
                    If lstEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst3 = 0 Then CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst3 = iNbrLst3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems3 = True
                End If
            End If
        Next iNbr

        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"

        ' A saved group sort is restored only if list 1 has entries, and it always restores
        ' category 1 along with the new-page setting.
        If SortByGroup And iActiveItems1 Then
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

        ' A list with entries shows its first item, " All entries". A list without entries has its
        ' filter, sort and show options disabled.
        If iActiveItems1 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
            OptSortCat1.Enabled = False
            OptShowCat1.Enabled = False
        End If

        If iActiveItems2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
            OptSortCat2.Enabled = False
            OptShowCat2.Enabled = False
        End If

        If iActiveItems3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
            OptSortCat3.Enabled = False
            OptShowCat3.Enabled = False
        End If
    End Sub
	
	Private Sub FilterITSO_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MyBase.KeyDown
		' Escape cancels the same way as Command1.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
            Me.Close()
		End If
		
		' F1 opens the help topic for the form's HelpContextID.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
    End Sub

End Class
