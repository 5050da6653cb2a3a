' Collects filter, sort and layout choices for an inventory report and passes them on through
' shared variables, not return values. On load it copies the current shared settings into the
' check boxes and radio buttons. It then fills three combo boxes from the item-type custom lists
' that GetCustomLists returns, and disables any list that has no entries. The radio-button
' handlers keep the sort category options and the page-break check box in step with the chosen
' sort and selection. Exit_Renamed_Click writes every choice back, checks group sorting, opens
' PrintOptions and closes with ExitOkay True, while Command1 and Escape close with ExitOkay False.
Option Strict Off
Option Explicit On

Friend Class FilterINVCS
	Inherits System.Windows.Forms.Form
    Public AgeBand As Short
    ''' <summary>
    ''' Set to "A" only when OptAll is checked on confirm; otherwise it keeps whatever value it
    ''' already had.
    ''' </summary>
    Public ItemType As String
    ''' <summary>
    ''' Read in Load to set ChkPrintRight and written back on confirm, so the caller can read it
    ''' from this instance after the dialog closes.
    ''' </summary>
    Public PrintRight As Boolean

    ''' <summary>
    ''' Each becomes -1 once its combo box has received at least one list entry; Load uses them to
    ''' pick fallback labels and to disable lists that stayed empty.
    ''' </summary>
    Dim iActiveItems1, iActiveItems2, iActiveItems3 As Short
    ''' <summary>
    ''' Scratch holder for the duplicate scan in Load; the instance created here is replaced by the
    ''' first combo item it reads.
    ''' </summary>
    Dim cmbEntry As DataTransfer.CLstItem = New DataTransfer.CLstItem
	''' <summary>
	''' Updates NewPageFlag on every toggle, including the ones Load and OptSortGroup make in code,
	''' so the flag and the box stay in step (-1 for checked, 0 for unchecked).
	''' </summary>
	Private Sub ChkNewPageGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkNewPageGroup.CheckStateChanged
		
		If ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			NewPageFlag = - 1
		Else
			NewPageFlag = 0
		End If
	End Sub
	
	''' <summary>
	''' Cancels without saving anything and leaves ExitOkay False for the caller.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		ExitOkay = False
		Me.Close()
	End Sub
	''' <summary>
	''' Confirm path: copies every control into the shared settings, checks them, then runs
	''' PrintOptions; any Exit Sub leaves this form open for another try.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		SelectedList = 0
		SelectedListID = 0
		SortList = 0
		ShowItemBoth = - 1
		ShowItemCode = 0
		ShowItemName = 0
		If ChkNewPageGroup.Checked Then
			NewPageFlag = - 1
		Else
			NewPageFlag = 0
		End If
		If ChkPrintRight.Checked Then
			PrintRight = True
		Else
			PrintRight = False
		End If
		If ChkSpacing.Checked Then
			DoubleSpacing = - 1
		Else
			DoubleSpacing = 0
		End If
		IncludePurchases = False
		If OptAll.Checked Then ItemType = "A"
		
		If ChkNoSales.Checked Then
			IncludeNoSales = - 1
		Else
			IncludeNoSales = 0
		End If
		SortByGroup = False
		SortbyItem = False
        'Add option to sort by preferred supplier in Inventory reports.
        SortBySupplier = False
        ' Sorting by item turns off page breaks whatever the check box says, in line with
        ' OptSortItem disabling that box.
        If OptSortItem.Checked Then
			SortbyItem = True
			SortByGroup = False
            SortBySupplier = False
            NewPageFlag = 0
        End If
		If OptSortGroup.Checked Then
			SortbyItem = False
			SortByGroup = True
            SortBySupplier = False
        End If
        If OptSortSuppl.Checked Then
            SortbyItem = False
            SortByGroup = False
            SortBySupplier = True
        End If
        SortList = 0
		
		' GroupDefinitionItem takes the label Load gave the chosen list, so the report can name
		' the group it sorts by.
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
		SelectedList = 0
		SelectedListID = 0
		' TotListSub is filled by GetCustomLists in Load; with no custom lists at all, no list can
		' be selected and the selection stays at 0.
		If TotListSub > 0 Then
			If Opt1.Checked Then
				SelectedList = 1
                ' A negative index means nothing is picked; the text falls back to "All Items" and
                ' SelectedListID stays 0.
                iListIndex = CmbList1.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    ' Picking the " All entries" row gives ItemID 0 and, after LTrim, the text
                    ' "All entries", so it filters the same way as no selection.
                    DataTransfer.sItem = CType(CmbList1.Items(CmbList1.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CType(CmbList2.Items(CmbList2.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CType(CmbList3.Items(CmbList3.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
				SelectedListName = ItemCustomList3Name
			End If
		End If
		' Choosing no list overrides anything the three list options set above.
		If OptSelectNone.Checked Then
			SelectedList = 0
			SelectedListID = 0
			SelectedListName = "Selection"
            SelectedListText = "All Items"
		End If
		' Group sorting needs a list number; when a specific list is selected and no category was
		' ticked, that list is used. For example, Opt2 checked with no category gives SortList = 2
		' and SortListNbr = 2.
		If SortByGroup Then
			If SelectedList > 0 And SortList = 0 Then
				SortList = SelectedList
				SortListNbr = SelectedList
			End If
            If SortList = 0 Then
                sX = "Please select a Group to sort by" & vbCrLf
                iMsgR = MsgBox(sX, vbOKOnly, "Select a Group")
                Exit Sub
            End If
		End If
		' SelectedListID is 0 both for no list and for the " All entries" row, so either one
		' raises this warning when WarnNoListSelected is on and the sort is not by group.
		If ((SelectedListID = 0 And SortByGroup = False) And WarnNoListSelected) Then
			sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
			sX = sX & "     Do you wish to continue?"
			N = MsgBox(sX, vbYesNo, "Custom List required")
			' On No the dialog stays open.
			If N = vbNo Then Exit Sub
		End If
        ' ExitOkay is read after PrintOptions closes; if it is False this form stays open,
        ' otherwise the choices are accepted and the form closes.
        PrintOptions.ShowDialog()
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub
    Private Sub FilterINVCS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

        ' Item sort is the default and is replaced by group or supplier sort when the shared flags
        ' say so.
        OptSortItem.Checked = True
        If SortByGroup = True Then OptSortGroup.Checked = True
        'Add option to sort by preferred supplier in Inventory reports.
        If SortBySupplier = True Then OptSortSuppl.Checked = True
        If NewPageFlag <> 0 Then
            ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If DoubleSpacing <> 0 Then
            ChkSpacing.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkSpacing.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If PrintRight = True Then
            ChkPrintRight.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkPrintRight.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        OptAll.Checked = True	 'Default set to All items

        If IncludeNoSales <> 0 Then
            ChkNoSales.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNoSales.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        iActiveItems1 = 0
        iActiveItems2 = 0
        iActiveItems3 = 0
        Dim iFlag1 As Short
        Dim iFlag2 As Short
        Dim iFlag3 As Short
        Dim iFlagSub As Short
        Dim iCount1, iCount2, iCount3 As Short

        iFlag1 = 0
        iFlag2 = 0
        iFlag3 = 0


        iCount1 = 0
        iCount2 = 0
        iCount3 = 0

        sListType = "I" ' Items
        GroupType = "I"
        AllEntries = 0
        ' Fills the shared CustomList arrays and TotListSub with the item-type custom lists that
        ' the loop below reads.
        Call GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        For ListSub = 1 To TotListSub
            If CustomListType(ListSub) = "I" Then
                ListNbr = CustomListNbr(ListSub)

                ' Only the first entry seen for each list number sets that list's label and its
                ' ItemList name.
                If ListNbr = 1 And iFlag1 = 0 Then
                    LblList1.Text = CustomListName(ListSub)
                    iFlag1 = - 1
                    ItemList1 = CustomListName(ListSub)
                ElseIf ListNbr = 2 And iFlag2 = 0 Then 
                    LblList2.Text = CustomListName(ListSub)
                    iFlag2 = - 1
                    ItemList2 = CustomListName(ListSub)
                ElseIf ListNbr = 3 And iFlag3 = 0 Then 
                    LblList3.Text = CustomListName(ListSub)
                    iFlag3 = - 1
                    ItemList3 = CustomListName(ListSub)
                End If

                ' Tested on every pass, so the fallback label appears only after an earlier pass
                ' has already added an entry to that combo box.
                If LblList1.Text = "" And iActiveItems1 Then
                    LblList1.Text = "Custom List #1"
                End If

                If LblList2.Text = "" And iActiveItems2 Then
                    LblList2.Text = "Custom List #2"
                End If

                If LblList3.Text = "" And iActiveItems3 Then
                    LblList3.Text = "Custom List #3"
                End If

                If ListNbr = 1 Then
                    iFlagSub = 0
                    ' Skips an entry whose text is already in the combo box, so each list shows
                    ' each text once.
                    For K = 0 To CmbList1.Items.Count - 1
                        cmbEntry = CmbList1.Items(K)
                        If cmbEntry.Text = CustomListText(ListSub) Then
                            iFlagSub = - 1
                            Exit For
                        End If
                    Next K
                    If Not iFlagSub And CustomListType(ListSub) = GroupType Then
                        ' The " All entries" row with ID 0 goes in just before the first real
                        ' entry. For example, texts Red, Blue and Red give the rows " All
                        ' entries", Red and Blue.
                        If iCount1 = 0 Then CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        iCount1 = iCount1 + 1
                        CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                        iActiveItems1 = -1
                    End If
                End If

                If ListNbr = 2 Then
                    iFlagSub = 0
                    For K = 0 To CmbList2.Items.Count - 1
                        cmbEntry = CmbList2.Items(K)
                        If cmbEntry.Text = CustomListText(ListSub) Then
                            iFlagSub = - 1
                            Exit For
                        End If
                    Next K
                    If Not iFlagSub And CustomListType(ListSub) = GroupType Then
                        If iCount2 = 0 Then CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        iCount2 = iCount2 + 1
                        CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                        iActiveItems2 = -1
                    End If
                End If

                If ListNbr = 3 Then
                    iFlagSub = 0
                    For K = 0 To CmbList3.Items.Count - 1
                        cmbEntry = CmbList3.Items(K)
                        If cmbEntry.Text = CustomListText(ListSub) Then
                            iFlagSub = - 1
                            Exit For
                        End If
                    Next K
                    If Not iFlagSub And CustomListType(ListSub) = GroupType Then
                        If iCount3 = 0 Then CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        iCount3 = iCount3 + 1
                        CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                        iActiveItems3 = -1
                    End If
                End If
            End If

        Next ListSub

        ' Group sort is restored only when list 1 has entries, and then category 1 is the one
        ' preselected.
        If iActiveItems1 And SortByGroup Then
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

        ' An active list shows its first row, " All entries"; an empty list cannot be chosen
        ' either for selection or as a sort category.
        If iActiveItems1 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
            OptSortCat1.Enabled = False

        End If

        If iActiveItems2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
            OptSortCat2.Enabled = False
        End If

        If iActiveItems3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
            OptSortCat3.Enabled = False
        End If
        ' Starts with no list selected, the same as "All Items" on confirm.
        OptSelectNone.Checked = True
        Call HelpIDAllocate.AssignHelpID(1407)
        HelpContextID = HelpContextID
    End Sub

    ''' <summary>
    ''' eventSender is read late-bound under Option Strict Off; the code acts only when the button
    ''' becomes checked, not when it is cleared.
    ''' </summary>
    Private Sub OptSortGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortGroup.CheckedChanged
        If eventSender.Checked Then
            If OptSortGroup.Checked Then
                FrameSort.Enabled = True
                ' EnableSortOptions also checks OptSelectNone, so choosing group sort puts the
                ' list selection back to none.
                EnableSortOptions()
                ChkNewPageGroup.Enabled = True
                ' Restores the box from NewPageFlag, which holds the last state the check box had
                ' before item sort disabled it.
                If NewPageFlag <> 0 Then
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

    ''' <summary>
    ''' Item sort has no groups, so the categories are cleared and the page-break box is disabled;
    ''' confirm also forces NewPageFlag to 0 in this case.
    ''' </summary>
    Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItem.CheckedChanged
        If eventSender.Checked Then
            If OptSortItem.Checked Then
                FrameSort.Enabled = False
                OptSortCat1.Checked = False
                OptSortCat2.Checked = False
                OptSortCat3.Checked = False
                ChkNewPageGroup.Enabled = False
            End If
        End If
    End Sub

    'Add option to sort by preferred supplier in Inventory reports.
    Private Sub OptSortSuppl_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortSuppl.CheckedChanged
        ' Turns the page-break box back on, since item sort may have disabled it.
        If eventSender.Checked Then
            ChkNewPageGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With a specific list chosen, the sort categories are locked; on confirm, group sorting then
    ''' takes the chosen list as its category.
    ''' </summary>
    Private Sub Opt1_CheckedChanged(sender As Object, e As EventArgs) Handles Opt1.CheckedChanged
        If Opt1.Checked Then
            DisableSortOptions()
        End If
    End Sub

    Private Sub Opt2_CheckedChanged(sender As Object, e As EventArgs) Handles Opt2.CheckedChanged
        If Opt2.Checked Then
            DisableSortOptions()
        End If
    End Sub

    Private Sub Opt3_CheckedChanged(sender As Object, e As EventArgs) Handles Opt3.CheckedChanged
        If Opt3.Checked Then
            DisableSortOptions()
        End If
    End Sub

    ''' <summary>
    ''' Only the "none" selection allows a free choice of sort category.
    ''' </summary>
    Private Sub OptSelectNone_CheckedChanged(sender As Object, e As EventArgs) Handles OptSelectNone.CheckedChanged
        If OptSelectNone.Checked Then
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
        ' Setting Checked when it is already True raises no CheckedChanged, so the call back from
        ' OptSelectNone_CheckedChanged does not loop.
        OptSelectNone.Checked = True
    End Sub

    Private Sub DisableSortOptions()
        OptSortCat1.Enabled = False
        OptSortCat2.Enabled = False
        OptSortCat3.Enabled = False
        OptSortNone.Enabled = False
    End Sub


    Private Sub FilterINVCS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see it before any control does.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If


        ' F1 opens the help file at this form's help context.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
