' Lets the user choose the layout, document type, sort order, currency handling and an optional
' custom-list filter for an item report, kept in shared settings that outlive the form. The load
' handler copies those settings into the controls and fills three combo boxes from the custom-list
' arrays that GetCustomLists fills. The exit handler writes the controls back into the same
' settings, shows PrintOptions modally and closes only when ExitOkay is then True. The
' CheckedChanged handlers keep the sort and currency controls consistent, and setting Checked in
' code raises them, so the order of assignments in the load handler decides which controls end up
' enabled.
Option Strict Off
Option Explicit On
Partial Public Class FilterITMPUR
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Scratch holder that the load handler uses to read back combo items during its duplicate
	''' checks.
	''' </summary>
	Dim cListItem As New CLstItem
	
	Private Sub FilterITMPUR_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' do any initial set ups
		
		OptSummary.Checked = True
		If ReportFormat = "D" Then
			OptDetail.Checked = True
			OptSortItemName.Enabled = True
			OptSortRef.Enabled = True
		End If		
        OptSortItem.Checked = True
        ChkRetain.Checked = True
        If SortByCurrency Then OptSortCurrency.Checked = True
        ' Date is the default detail order; each saved flag below that is True then checks its own
        ' option afterwards.
        OptSortDate.Checked = True
        If SortbyReference Then OptSortRef.Checked = True
        If SortbyItemCode Then OptSortItemNbr.Checked = True
        If SortbyName Then OptSortItemName.Checked = True
        ' The retain box is cleared so that its final state comes only from the supplier branch
        ' below, after the sort options whose handlers also change it have been set.
        ChkRetain.Checked = False
        If SortBySupplier Then 'sets re Currency options
            ChkRetain.Enabled = True
            ' The exit handler stores 0 in ConvertToLocal when the retain box is checked, so 0
            ' here restores that choice; -1 leaves the box clear.
            If RetainCurrency Or (ConvertToLocal = 0) Then 'LEFT object 0 ALONE AS is CORRECT
                ChkRetain.Checked = True
            Else
                ChkRetain.Checked = False
            End If
        Else
            ChkRetain.Checked = False
        End If
        If OptSummary.Checked Then
            If Not OptSortItemNbr.Checked And Not OptSortItemName.Checked Then OptSortItemNbr.Checked = True
        End If
        OptInvoices.Checked = True
        ' Saved flags are tested against 0 because the exit handler stores True, which is -1 in
        ' numeric settings.
        If UseOrders <> 0 Then OptOrders.Checked = True
        If NoTotals <> 0 Then ChkNoTotals.Checked = True Else ChkNoTotals.Checked = False

		' These Short variables act as flags holding 0 or True (-1); the iNbrLst counters count
		' the real entries added to each combo, and a count of 0 means the All entries item must
		' be added first.
		Dim iReply As Short
		Dim iActiveItems1 As Short
		Dim iActiveItems2 As Short
		Dim iActiveItems3 As Short
		Dim iList1Named As Short
		Dim iList2Named As Short
		Dim iList3Named As Short
		Dim AlreadyThere As Short
		Dim iListNbr As Short
		Dim iNbrLst1 As Short
		Dim iNbrLst2 As Short
		Dim iNbrLst3 As Short
		Dim ItemCode As String
		
		' LOAD custom list options
		sListType = "I"
		ItemCode = "I"
		iReply = 0
		sListType = "I"
		GetCustomLists(iReply, sListType, TotListSub, MaxListSub)
		iActiveItems1 = 0
		iActiveItems2 = 0
		iActiveItems3 = 0
		CmbList1.Items.Clear()
		CmbList2.Items.Clear()
		CmbList3.Items.Clear()
		
        For iNbr = 1 To TotListSub
            If CustomListType(iNbr) = "I" Then
                iListNbr = CustomListNbr(iNbr)
                ' The first entry seen for each list number names its label and ItemList variable.
                ' The iList1Named to iList3Named flags stop later entries from renaming it.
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
                If iListNbr = 1 Then
                    ' AlreadyThere only ever holds 0 or True (-1), so the bitwise Not in the test below
                    ' acts as a logical not. Any other nonzero value would break that test.
                    AlreadyThere = 0
                    ' An entry whose text is already in the combo is skipped, so entries Red,
                    ' Blue, Red on list 1 leave the combo as All entries, Red, Blue.
                    For K = 0 To CmbList1.Items.Count - 1
                        cListItem = CmbList1.Items(K)
                        If cListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K
                    If Not AlreadyThere And CustomListType(iNbr) = ItemCode Then
                        If iNbrLst1 = 0 Then
                            ' All entries carries ID 0 and a leading space that the exit handler
                            ' strips with LTrim, so choosing it yields the same ID 0 as choosing
                            ' no list.
                            CmbList1.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iNbrLst1 = iNbrLst1 + 1
                        CmbList1.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems1 = True
                    End If
                End If

                If iListNbr = 2 Then
                    AlreadyThere = 0
                    For K = 0 To CmbList2.Items.Count - 1
                        cListItem = CmbList2.Items(K)
                        If cListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K
                    If Not AlreadyThere And CustomListType(iNbr) = ItemCode Then
                        If iNbrLst2 = 0 Then
                            CmbList2.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iNbrLst2 = iNbrLst2 + 1
                        CmbList2.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems2 = True
                    End If
                End If

                If iListNbr = 3 Then
                    AlreadyThere = 0
                    For K = 0 To CmbList3.Items.Count - 1
                        cListItem = CmbList3.Items(K)
                        If cListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K
                    If Not AlreadyThere And CustomListType(iNbr) = ItemCode Then
                        If iNbrLst3 = 0 Then
                            CmbList3.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iNbrLst3 = iNbrLst3 + 1
                        CmbList3.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems3 = True
                    End If
                End If
            End If 'was "I"
        Next iNbr
		' A list that received no entries has an empty combo, so its option is disabled; otherwise
		' the combo starts on All entries.
		If iActiveItems1 Then
			CmbList1.Text = CmbList1.Items(0).ToString
		Else
			Opt1.Enabled = False
		End If
		If iActiveItems2 Then
			CmbList2.Text = CmbList2.Items(0).ToString
		Else
			Opt2.Enabled = False
		End If
		If iActiveItems3 Then
			CmbList3.Text = CmbList3.Items(0).ToString
		Else
			Opt3.Enabled = False
		End If
		OptSelectNone.Checked = True
	End Sub
	
	Private Sub OptSummary_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		OptSortRef.Enabled = False
		OptSortDate.Enabled = False
		ChkNoTotals.Enabled = False
	End Sub
	Private Sub OptDetail_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		OptSortRef.Enabled = True
		OptSortDate.Enabled = True
		ChkNoTotals.Enabled = True
	End Sub
	
	''' <summary>
	''' Closes without writing any settings and leaves ExitOkay False.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' Settings are written before the warning and the print dialog, so they keep the new
		' values even if the user stops at either step.
		If OptSummary.Checked Then
			ReportFormat = "S"
		Else
			ReportFormat = "D"
		End If
		If OptOrders.Checked Then
			UseOrders = True
		Else
			UseOrders = False
		End If
        ' Item order always converts to local currency (-1); currency order converts unless the
        ' retain box is checked, which stores 0.
        If OptSortItem.Checked Then
            SortbyItem = True
            SortByCurrency = False
            ConvertToLocal = -1
        Else
            SortByCurrency = True
            SortbyItem = False
            If ChkRetain.Checked Then
                ConvertToLocal = 0
            Else
                ConvertToLocal = -1
            End If
        End If
        ' All four order flags are cleared first, so only the options checked now end up True.
        SortbyDate = False
        SortbyReference = False
        SortbyItemCode = False
        SortbyName = False
        If OptSortDate.Checked Then SortbyDate = True
        If OptSortRef.Checked Then SortbyReference = True
        If OptSortItemNbr.Checked Then SortbyItemCode = True
        If OptSortItemName.Checked Then SortbyName = True
        If ChkNoTotals.Checked Then
            NoTotals = True
        Else
            NoTotals = False
        End If

        SelectedList = 0
        SelectedListID = 0
        SelectedListText = "" 'ensure reset
		' Each checked list option reads its combo: with nothing selected the ID stays 0 and the
		' text becomes All Items; otherwise the CLstItem supplies the ID and the trimmed text.
		If TotListSub > 0 Then
			If Opt1.Checked Then
				SelectedList = 1
				iListIndex = CmbList1.SelectedIndex
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else 
                    sItem = CType(CmbList1.Items(CmbList1.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If
				
				SelectedListName = ItemCustomList1Name
			End If
			If Opt2.Checked Then
				SelectedList = 2
				iListIndex = CmbList2.SelectedIndex
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else 
                    sItem = CType(CmbList2.Items(CmbList2.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList2Name
			End If
			If Opt3.Checked Then
				SelectedList = 3
				iListIndex = CmbList3.SelectedIndex
				If iListIndex < 0 Then
					iListIndex = 0
					SelectedListText = "All Items"
				Else 
                    sItem = CType(CmbList3.Items(CmbList3.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If
				SelectedListName = ItemCustomList3Name
			End If
		End If
		' Choosing no list overrides anything a list option set above and stores SelectedList as
		' 0.
		If OptSelectNone.Checked Then
			SelectedList = False
			SelectedListID = 0
			SelectedListName = "Selection"
			SelectedListText = "All Items"
		End If

        ' ID 0 covers both no list and the All entries item, so either one prompts when
        ' WarnNoListSelected is set; answering No leaves the form open.
        If (SelectedListID = 0) And WarnNoListSelected Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = vbNo Then
                Exit Sub
            End If
        End If
        'calls new form.
        PrintOptions.ShowDialog()
		' ExitOkay is read after the modal PrintOptions dialog returns; when it is False the form
		' stays open so the choices can be changed.
		If ExitOkay = False Then
			Exit Sub
		Else
			ExitOkay = True
		End If
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' OptSortItem is checked first because its handler re-enables date and reference. The disables
	''' in the summary branch must come after it; then, as at load, a summary left without an item
	''' number or name order takes item number.
	''' </summary>
	Private Sub OptSummary_CheckedChanged_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSummary.CheckedChanged
		If OptSummary.Checked = True Then
			OptSortItem.Checked = True
			OptSortDate.Enabled = False
			OptSortRef.Enabled = False
			If Not OptSortItemNbr.Checked And Not OptSortItemName.Checked Then OptSortItemNbr.Checked = True
		Else
			OptSortItem.Checked = True
			OptSortDate.Enabled = True
			OptSortRef.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Item order locks the retain box checked and allows date and reference orders; the other
	''' order unlocks and clears the box and disables those orders.
	''' </summary>
	Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
		If OptSortItem.Checked Then
			ChkRetain.Checked = True
			ChkRetain.Enabled = False
            OptSortDate.Enabled = True
            OptSortRef.Enabled = True
        Else
			ChkRetain.Checked = False
			ChkRetain.Enabled = True
            OptSortDate.Enabled = False
            OptSortRef.Enabled = False
        End If
	End Sub
	
	Private Sub FilterITMPUR_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		' Escape cancels in the same way as Command1.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		
		' F1 passes HelpContextID to HelpIDAllocate.AssignHelpID before HtmlHelp opens
		' HelpFileName at that context.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
	End Sub
End Class
