' Lets the user choose how an item report is sorted, whether to include levels over base, and
' optionally one entry from up to three item custom lists, then hands off to the PrintOptions
' dialog. On load the form reads shared settings and fills the list combos from GetCustomLists.
' Exit_Renamed_Click writes the choices back to those shared settings before PrintOptions is
' shown. Cancel and Escape both set ExitOkay to False and close.
Option Strict Off
Option Explicit On
Public Class FilterINVPL
    ''' <summary>
    ''' Flags below hold True as -1 in a Short, so Not on them gives 0 and the And tests in
    ''' LoadItemCustomLists behave like Boolean logic.
    ''' </summary>
    Dim AlreadyThere As Short
    Dim iActiveItems1 As Short
    Dim iActiveItems2 As Short
    Dim iActiveItems3 As Short
    Dim iList1Named As Short
    Dim iList2Named As Short
    Dim iList3Named As Short
    Dim iListNbr As Short
    Dim iNbrLst1 As Short
    Dim iNbrLst2 As Short
    Dim iNbrLst3 As Short
    Dim curListItem As New DataTransfer.CLstItem
    ''' <summary>
    ''' Sort by number is checked first, so it stays the default unless SortbyItemName was already
    ''' set.
    ''' </summary>
    Private Sub FilterINVPL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        OptSortNbr.Checked = True
        If SortbyItemName = True Then
            OptSortName.Checked = True
        End If

        ChkOverBase.Checked = False
        If LevelsOverBase <> 0 Then
            ChkOverBase.Checked = True
        End If
        LoadItemCustomLists()
        OptSelectNone.Checked = True

    End Sub
    ''' <summary>
    ''' Writes the form's choices into the shared settings before PrintOptions runs, so that dialog
    ''' sees the current filter.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        SortbyItemCode = True
        SortbyItemName = False

        If OptSortName.Checked = True Then
            SortbyItemName = True
            SortbyItemCode = False
        End If

        LevelsOverBase = 0
        If ChkOverBase.Checked = True Then
            ' With Option Strict Off, True is stored here as -1, so any later test of this setting
            ' must check for nonzero rather than 1.
            LevelsOverBase = True
        End If


        ' These reset values stand when there are no custom lists or none of Opt1 to Opt3 is
        ' checked, e.g. when OptSelectNone is chosen.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked = True Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                ' With no selection, the ID stays 0 and the text reads "All Items". Picking the
                ' placeholder at index 0 also gives ID 0, but its text " All entries" is
                ' left-trimmed to "All entries".
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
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

        PrintOptions.ShowDialog()


        ' If ExitOkay is False after PrintOptions closes, this form stays open so the user can
        ' change the filter and try again.
        If ExitOkay = False Then
            Exit Sub
        End If

        Close()
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Close()
    End Sub
    ''' <summary>
    ''' Resets all counters and flags first, because the form state persists between calls.
    ''' </summary>
    Sub LoadItemCustomLists()
        iActiveItems1 = 0
        iActiveItems2 = 0
        iActiveItems3 = 0
        iList1Named = 0
        iList2Named = 0
        iList3Named = 0
        iNbrLst1 = 0
        iNbrLst2 = 0
        iNbrLst3 = 0

        sListType = "I"
        GroupType = "I"
        AllEntries = 0
        ' Entries are then read through CustomListNbr, CustomListName, CustomListText,
        ' CustomListType and CustomListID for indexes 1 to TotListSub.
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        'Initialize the combo boxes for the lists
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        ' The first pass names each combo's label from the first entry found for list numbers 1, 2
        ' and 3. Later entries with the same number are ignored because the Named flag is then
        ' nonzero.
        For iNbr = 1 To TotListSub
            'retrieve list number
            iListNbr = CustomListNbr(iNbr)

            ' Retrieve name of list header for list number
            If iListNbr = 1 And iList1Named = 0 Then
                LblList1.Text = (CustomListName(iNbr))
                iList1Named = True
                ItemList1 = CustomListName(iNbr)
            ElseIf iListNbr = 2 And iList2Named = 0 Then
                LblList2.Text = (CustomListName(iNbr))
                iList2Named = True
                ItemList2 = CustomListName(iNbr)
            ElseIf iListNbr = 3 And iList3Named = 0 Then
                LblList3.Text = (CustomListName(iNbr))
                iList3Named = True
                ItemList3 = CustomListName(iNbr)
            End If
        Next iNbr
        ' A list with no entries keeps an empty label, so it gets a generic caption instead.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        ' The second pass fills each combo. An entry is skipped if its text is already in the
        ' combo or its type is not "I". For example, two entries for list 1 with the same text add
        ' only one item.
        For iNbr = 1 To TotListSub
            iListNbr = CustomListNbr(iNbr)
            'Build list of items
            If iListNbr = 1 Then
                AlreadyThere = 0
                For K = 0 To CmbList1.Items.Count - 1
                    curListItem = CmbList1.Items(K)
                    If curListItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    ' The " All entries" placeholder with ID 0 is inserted only once, just before
                    ' the first real entry, so it is always at index 0 of an active combo.
                    If iNbrLst1 = 0 Then
                        CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iNbrLst1 = iNbrLst1 + 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems1 = True
                End If
            End If
            If iListNbr = 2 Then
                AlreadyThere = 0
                For K = 0 To CmbList2.Items.Count - 1
                    curListItem = CmbList2.Items(K)
                    If curListItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst2 = 0 Then
                        CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iNbrLst2 = iNbrLst2 + 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems2 = True
                End If
            End If
            If iListNbr = 3 Then
                AlreadyThere = 0
                For K = 0 To CmbList3.Items.Count - 1
                    curListItem = CmbList3.Items(K)
                    If curListItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst3 = 0 Then
                        CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iNbrLst3 = iNbrLst3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems3 = True
                End If
            End If
        Next iNbr

        ' Placeholder text for active lists whose combo is still blank; it is replaced just below
        ' by the text of item 0.
        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"
        If iActiveItems1 Then ' If list is active populate the ComboBox
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            ' A list with no entries of type "I" cannot be chosen, so its option button is
            ' disabled and Exit_Renamed_Click never reads its empty combo.
            Opt1.Enabled = False
        End If
        If iActiveItems2 Then ' If list is active populate the ComboBox
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If
        If iActiveItems3 Then ' If list is active populate the ComboBox
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If
    End Sub

    Private Sub FilterINVPL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels in the same way as Command1.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' The help ID is assigned before HtmlHelp opens the context-sensitive topic.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
