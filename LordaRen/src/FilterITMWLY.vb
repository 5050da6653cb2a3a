' Collects filter, sort and display choices for an item report from the user and writes them into
' shared settings such as ShowQty, SelectedList, SortList and SortByGroup. On load it seeds the
' controls from those settings and fills three combo boxes from the item custom lists that
' GetCustomLists returns. On OK it copies the controls back into the settings, may warn that every
' item will be included, and then opens PrintOptions. The form closes with ExitOkay True only when
' ExitOkay is still True after that dialog; Command1 and Escape close it with ExitOkay False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class FilterITMWLY
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Scratch holder for the duplicate-text scan in the load handler; its first instance is
    ''' replaced by each combo entry it reads.
    ''' </summary>
    Private cListEntry As New CLstItem

    ''' <summary>
    ''' Flags use -1 for on and 0 for off. The load handler reads ShowBoth, so a caller must set it
    ''' before showing the form for the choice to be restored; ShowItemBoth is set to -1 on every
    ''' OK.
    ''' </summary>
    Public ShowBoth, ShowItemBoth As Short

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Cancel path: callers see ExitOkay False and should skip the report.
		ExitOkay = false
		Me.Close()
		
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		Dim w As Short
		
		' Settings are written before the warning and the PrintOptions dialog, so they stay
		' changed even if the user backs out below.
		ShowItemBoth = -1
        If (ChkCustomer.CheckState = System.Windows.Forms.CheckState.Checked) Then
            ReportbyCustomer = -1
        Else
            ReportbyCustomer = 0
        End If

        If OptBoth.Checked Then
            ShowBoth = -1
        Else
            ShowBoth = 0
        End If
		
		' If neither option is checked, ShowQty and ShowValue keep their earlier values.
		If OptQty.Checked Then
            ShowQty = -1
            ShowValue = 0
        ElseIf OptValue.Checked Then
            ShowValue = -1
            ShowQty = 0
        End If

        If (ChkVar.Checked) Then
            ShowVariance = -1
        Else
            ShowVariance = 0
        End If
        ' Defaults to no list; the blocks below run in order, so when more than one Opt button is
        ' checked the last one wins.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                w = CmbList1.SelectedIndex
                ' With no selection, the ID stays 0 and the text reads "All Items". Choosing the "
                ' All entries" row also gives ID 0, because that row is added with ID 0.
                If w < 0 Then
                    w = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList1.Items.Item(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked Then
                SelectedList = 2
                w = CmbList2.SelectedIndex
                If w < 0 Then
                    w = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items.Item(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked Then
                SelectedList = 3
                w = CmbList3.SelectedIndex
                If w < 0 Then
                    w = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items.Item(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' The no-selection option overrides whatever the list blocks set above.
        If OptSelectNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
            SelectedListName = "Selection"
            SelectedListText = "All Items"
        End If

        ' SortList 0 means no category is chosen. Categories 1 to 3 switch the report to group
        ' sort.
        SortList = 0
        SortByGroup = False
        SortbyItem = True
        If OptSortCat1.Checked Then
            SortList = 1
            SortByGroup = True
            SortbyItem = False
        End If

        If OptSortCat2.Checked Then
            SortList = 2
            SortByGroup = True
            SortbyItem = False
        End If

        If OptSortCat3.Checked Then
            SortList = 3
            SortByGroup = True
            SortbyItem = False
        End If

        ' A plain item sort, or any state with no category, forces item ordering. NewPageFlag is
        ' cleared only when no list is selected either.
        If OptSortItem.Checked Or SortList = 0 Then
            SortbyItem = True
            SortByGroup = False
            If SelectedList = 0 Then
                NewPageFlag = 0
            End If
        End If

        ' The group option is checked last, so it can turn group sort back on. For example, with
        ' group checked but no category, SortList stays 0 and SortByGroup ends True.
        If OptSortGroup.Checked Then
            SortByGroup = True
            SortbyItem = False
            If (ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked) Then
                SummariseGroups = -1
            Else
                SummariseGroups = 0
            End If
        End If
        ' The warning appears only when no specific list entry is chosen (ID 0), the sort is by
        ' item, and WarnNoListSelected is set. Answering No returns and leaves the form open with
        ' the settings already written.
        If (SelectedListID = 0 And SortByGroup = False) And WarnNoListSelected Then

            sX = "As no Custom List setting has been selected, ALL Items will be included." & Chr(13) & "" & Chr(10)
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Call PrintOptions.ShowDialog()
		
		' The form closes with ExitOkay True only when ExitOkay is still True after PrintOptions
		' returns; otherwise it stays open so the user can change the filter.
		If ExitOkay = false Then
            Exit Sub
        End If
		
		ExitOkay = true
		Me.Close()
	End Sub
	
	Private Sub FilterITMWLY_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Item sort is the baseline. The SortByGroup and SortbyItem checks below may replace it,
		' and the list-filling step later decides the group option finally.
		OptSortItem.Checked = True

        If SortByGroup Then
            OptSortGroup.Checked = True
            If SummariseGroups = -1 Then
                ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

        If SortbyItem Then
            OptSortItem.Checked = True
        Else
            OptSortGroup.Checked = True
        End If

        ' Setting these options raises their CheckedChanged handlers, which enable or disable the
        ' quantity and value frame.
        OptOne.Checked = True
        If ShowBoth <> 0 Then

            OptBoth.Checked=True
            
        Else
            OptBoth.Checked=False
            
        End If
		
		If ShowQty <> False Then
            OptQty.Checked = True
            
        Else
            OptValue.Checked = True
            
        End If
		
		If ReportbyCustomer <> False Then
            ChkCustomer.CheckState = System.Windows.Forms.CheckState.Checked
            
        Else
            ChkCustomer.CheckState = System.Windows.Forms.CheckState.Unchecked
            
        End If

        If ShowVariance <> 0 Then
            ChkVar.Checked = True
        Else
            ChkVar.Checked = False

        End If

		Dim iLst As Short
        Dim iFound, ii, iii As Short
		Dim iT As Short '  trap for first time through Loop
		Dim iL1, iL2, iL3 As Short
		Dim iAdd1, iAdd2, iAdd3 As Short
		Dim sLt As Short
		
		Dim tLT, LT As String
		' LT is the list type kept in the combos; only entries whose CustomListType equals "I" are
		' added.
		tLT = "I"
		LT = "I"
		' Find the Item Custom Lists
		iL1 = False
		iL2 = False
		iL3 = False
		sLt = 0
		sListType = "I"
		' The loop below reads entries 1 through TotListSub of the CustomList arrays, so this call
		' must have filled them and set TotListSub.
		Call GetCustomLists(sLt, sListType, TotListSub, MaxListSub)
		
		'Get the Item Custom Lists
		
		iAdd1 = False
		iAdd2 = False
		iAdd3 = False
		CmbList1.Items.Clear()
		CmbList2.Items.Clear()
		CmbList3.Items.Clear()
        For iNbr = 1 To TotListSub
            iLst = CustomListNbr(iNbr)

            ' The first name seen for each list number becomes that list's label and stored name;
            ' later entries for the same number are ignored here.
            If ((iLst = 1) And (iL1 = 0)) Then
                LblList1.Text = CustomListName(iNbr)
                iL1 = True
                ItemList1 = CustomListName(iNbr)
            ElseIf (iLst = 2) And (iL2 = 0) Then
                LblList2.Text = CustomListName(iNbr)
                iL2 = True
                ItemList2 = CustomListName(iNbr)
            ElseIf (iLst = 3) And (iL3 = 0) Then
                LblList3.Text = CustomListName(iNbr)
                iL3 = True
                ItemList3 = CustomListName(iNbr)
            End If
            ' Each list number has the same three steps: skip text already in the combo, put an "
            ' All entries" row with ID 0 before the first real entry (counted by iFound, ii and
            ' iii), then add the entry with its ID.
            If iLst = 1 Then
                iT = 0
                For K = 0 To CmbList1.Items.Count - 1
                    cListEntry = CmbList1.Items.Item(K)
                    ' Text is compared exactly, so entries that differ only in case or spacing are
                    ' both added.
                    If (cListEntry.Text = CustomListText(iNbr)) Then
                        iT = True
                        Exit For
                    End If
                Next K
                If ((Not iT) And (CustomListType(iNbr) = LT)) Then

                    If iFound = 0 Then
                        CmbList1.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    iFound = iFound + 1

                    CmbList1.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iAdd1 = True
                End If
            End If
            If iLst = 2 Then
                iT = 0
                For K = 0 To CmbList2.Items.Count - 1
                    cListEntry = CmbList2.Items.Item(K)
                    If (cListEntry.Text = CustomListText(iNbr)) Then
                        iT = True
                        Exit For
                    End If
                Next K
                If ((Not iT) And (CustomListType(iNbr) = LT)) Then

                    If ii = False Then
                        CmbList2.Items.Add(New CLstItem(" All entries", 0))
                    End If

                    ii = ii + 1

                    CmbList2.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iAdd2 = True
                End If
            End If
            If iLst = 3 Then
                iT = 0
                For K = 0 To CmbList3.Items.Count - 1
                    cListEntry = CmbList3.Items.Item(K)
                    If (cListEntry.Text = CustomListText(iNbr)) Then
                        iT = True
                        Exit For
                    End If
                Next K
                If ((Not iT) And (CustomListType(iNbr) = LT)) Then
                    If iii = False Then
                        CmbList3.Items.Add(New CLstItem(" All entries", 0))
                    End If

                    iii = iii + 1

                    CmbList3.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iAdd3 = True
                End If
            End If
        Next iNbr

        ' Group sort is restored only when list 1 has entries, and it then always selects category
        ' 1.
        If SortByGroup And iAdd1 Then
            OptSortGroup.Checked = True
            OptSortCat1.Checked = True
        Else
            OptSortGroup.Checked = False
        End If
        ' Item 0 is the " All entries" row, so each filled combo starts showing it. A list with no
        ' entries has its filter and sort options disabled.
        If iAdd1 <> 0 Then
            CmbList1.Text = CmbList1.Items.Item(0).ToString
        Else
            Opt1.Enabled = False
            OptSortCat1.Enabled = False
        End If

        If iAdd2 <> 0 Then
            CmbList2.Text = CmbList2.Items.Item(0).ToString
        Else
            Opt2.Enabled = False
            OptSortCat2.Enabled = False
        End If

        If iAdd3 <> 0 Then
            CmbList3.Text = CmbList3.Items.Item(0).ToString
        Else
            Opt3.Enabled = False
            OptSortCat3.Enabled = False
        End If
        ' The filter always starts at no selection, so an earlier list choice is not restored.
        OptSelectNone.Checked = True

        ' 1833 is passed as given; F1 later uses HelpContextID.
        Call HelpIDAllocate.AssignHelpID(1833)
        HelpContextID = HelpContextID
    End Sub

    Private Sub OptBoth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBoth.CheckedChanged
        ' Showing both disables the quantity and value choice; the earlier choice stays set but is
        ' greyed out.
        If eventSender.Checked Then
            OptValue.Enabled = False
            OptQty.Enabled = False
            Frame4.Enabled = False
        End If
    End Sub
	
    ''' <summary>
    ''' Going back to a single measure makes the quantity and value choice usable again.
    ''' </summary>
    Private Sub OptOne_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptOne.CheckedChanged
        If eventSender.Checked Then
            OptValue.Enabled = True
            OptQty.Enabled = True
            Frame4.Enabled = True
        End If
    End Sub

    Private Sub OptSortGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortGroup.CheckedChanged
        ' Choosing group sort enables the category frame and defaults to category 1, which the OK
        ' handler reads as SortList 1.
        If eventSender.Checked Then

            If (OptSortGroup.Checked = True) Then
                FrameSort.Enabled = True
                OptSortCat1.Checked = True
                ChkSummGrp.Enabled = True
            Else
                FrameSort.Enabled = False
                OptSortCat1.Checked = False
                OptSortCat2.Checked = False
                OptSortCat3.Checked = False
                OptSortNone.Checked = True
                ChkSummGrp.Enabled = False
            End If
            
        End If
    End Sub

    Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
        ' Item sort clears the categories and selects OptSortNone, so the OK handler finds
        ' SortList 0 and keeps ordering by item.
        If eventSender.Checked Then

            If (OptSortItem.Checked = True) Then
                FrameSort.Enabled = False
                OptSortCat1.Checked = False
                OptSortCat2.Checked = False
                OptSortCat3.Checked = False
                OptSortNone.Checked = True
                ChkSummGrp.Enabled = False
            End If
            
        End If
    End Sub

    Private Sub FilterITMWLY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape acts like Command1 and closes with ExitOkay False.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If

        ' F1 opens the help file at the current context ID.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub

End Class
