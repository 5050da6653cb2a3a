' Lets the user pick a sort order, whether to include a barcode column and which custom field
' feeds it, and optionally one entry from one of three item custom lists. All choices are read
' from and written back to shared module-level variables rather than returned. Load seeds the
' controls from those variables and calls LoadItemCustomLists, which fills the shared custom-list
' arrays through GetCustomLists and builds the three list combos from them. The accept button
' copies control state back into the shared variables and sets ExitOkay True, while the cancel
' button and Escape set ExitOkay False.
Option Strict Off
Option Explicit On

Imports LordaRen.DataTransfer
Imports LordaRen.ODBCRoutines

Public Class FilterINVSFM
    Inherits System.Windows.Forms.Form

    ' Filter form for selection criteria

    Private AlreadyThere As Short
    ''' <summary>
    ''' Each flag becomes -1 once its combo gets at least one real entry, and decides whether that
    ''' list's option button stays enabled.
    ''' </summary>
    Private iActiveItems1, iActiveItems2, iActiveItems3 As Short
    ''' <summary>
    ''' The Named flags become -1 once a label has taken a list name, so only the first name per
    ''' list is used. The NbrLst counters track how many entries were added, and zero means the "
    ''' All entries" row is not in the combo yet.
    ''' </summary>
    Private iList1Named, iList2Named, iList3Named, iListNbr, iNbrLst1, iNbrLst2, iNbrLst3 As Short
    ''' <summary>
    ''' Reused holder for each combo item during the duplicate scan.
    ''' </summary>
    Dim listEntry As New DataTransfer.CLstItem

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Cancel path: ExitOkay False marks the choices as abandoned, although nothing is rolled
        ' back.
        ExitOkay = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Accept path: turns the control state into the shared settings and then sets ExitOkay True.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        Dim ListID As Integer

        SortbyItemCode = True
        SortbyItemName = False
        If OptSortName.Checked Then
            SortbyItemName = True
            SortbyItemCode = False
        End If

        ' -1 is the VB True value, which Load tests as a truth value when it reopens.
        IncludeBarCodeCol = 0
        If ChkBarCode.Checked Then IncludeBarCodeCol = -1

        sItem = CType(CmbField.Items(CmbField.SelectedIndex), CLstItem)
        ' ItemID is 0 for "Barcode not used" or 1 to 3 for a custom field, matching the rows built
        ' in Load.
        BarCodeFieldNbr = sItem.ItemID

        ' Reset first, so with no custom lists or no list option checked the result is list 0, ID
        ' 0 and empty text.
        SelectedList = 0 ' get the list and value clicked on
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                ' SelectedIndex is -1 when no row is chosen, so the ID stays 0 and the text
                ' becomes "All Items". Choosing the " All entries" row also gives ID 0, but its
                ' text becomes "All entries".
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CType(CmbList1.Items(CmbList1.SelectedIndex), CLstItem)
                    ListID = sItem.ItemID
                    SelectedListID = ListID
                    ' LTrim drops leading spaces, such as the one in front of " All entries".
                    SelectedListText = LTrim(sItem.Text)
                End If
                ' The name is taken from ItemCustomList1Name, not from ItemList1, which
                ' LoadItemCustomLists sets.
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
                    ListID = sItem.ItemID
                    SelectedListID = ListID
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
                    ListID = sItem.ItemID
                    SelectedListID = ListID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If

        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub FilterINVSFM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Number sort is the default, and name sort replaces it only when SortbyItemName is
        ' already set.
        OptSortNbr.Checked = True
        If SortbyItemName Then OptSortName.Checked = True

        ' Under Option Strict Off the Short flag is tested as a truth value, so any nonzero value
        ' checks the box.
        If IncludeBarCodeCol Then ' Print a bar code
            ChkBarCode.Checked = True
        Else
            ChkBarCode.Checked = False
        End If

        CmbField.Items.Clear()
        CmbField.Items.Add(New DataTransfer.CLstItem("Barcode not used", 0))
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #1", 1))
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #2", 2))
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #3", 3))
        CmbField.Text = CmbField.Items(0).ToString
        If BarCodeFieldNbr > 0 Then CmbField.Text = CmbField.Items(BarCodeFieldNbr).ToString

        LoadItemCustomLists()
    End Sub
    ''' <summary>
    ''' Builds the three list labels and combos in two passes over the arrays filled by
    ''' GetCustomLists, and disables the option for any list that ends up with no entries.
    ''' </summary>
    Public Sub LoadItemCustomLists()

        iActiveItems1 = 0 ' this flag will indicate if there are any names not blank on the list
        iActiveItems2 = 0
        iActiveItems3 = 0

        iList1Named = 0 ' this will get set if the list is named
        iList2Named = 0
        iList3Named = 0

        iNbrLst1 = 0 ' count number in each list that has a name, but is the right group type
        iNbrLst2 = 0
        iNbrLst3 = 0

        sListType = "I" ' Item lists
        GroupType = "I"
        AllEntries = 0
        ' Fills the shared arrays from index 1 to TotListSub with each entry's list number, list
        ' name, text, ID and type.
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub) ' find out how many custom list names there are

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        ' First pass, for labels only: the first name seen for list 1, 2 or 3 wins, and later
        ' names for the same list are ignored.
        For iNbr = 1 To TotListSub ' load the list names from the array to a combo box
            iListNbr = CustomListNbr(iNbr) ' check each list number
            If iListNbr = 1 And iList1Named = 0 Then
                LblList1.Text = CustomListName(iNbr)
                iList1Named = -1
                ItemList1 = CustomListName(iNbr) ' save the name of the list
            ElseIf iListNbr = 2 And iList2Named = 0 Then
                LblList2.Text = CustomListName(iNbr)
                iList2Named = -1
                ItemList2 = CustomListName(iNbr) ' save the name of the list
            ElseIf iListNbr = 3 And iList3Named = 0 Then
                LblList3.Text = CustomListName(iNbr)
                iList3Named = -1
                ItemList3 = CustomListName(iNbr) ' save the name of the list
            End If
            ' account may have other list types with names in it
        Next iNbr

        ' Falls back to a generic caption when no entry named the list.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        ' Second pass, which fills the combos with the entries themselves.
        For iNbr = 1 To TotListSub ' Load the list names from the array to a combo box
            iListNbr = CustomListNbr(iNbr) ' check each list number
            If iListNbr = 1 Then
                AlreadyThere = 0
                ' Linear scan by text, so two entries with the same text on list 1 produce only
                ' one row.
                For K = 0 To (CmbList1.Items.Count - 1)
                    listEntry = CmbList1.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = -1
                        Exit For
                    End If
                Next K

                ' Not on the Short gives -1 when the flag is 0, so this is true only for new text
                ' whose type equals GroupType "I".
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then ' make it a list box with the ID in it
                    ' The ID-0 " All entries" row is added before the first real entry, so it
                    ' always sits at index 0.
                    If iNbrLst1 = 0 Then CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst1 = iNbrLst1 + 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems1 = -1
                End If
            End If ' list 1

            If iListNbr = 2 Then
                AlreadyThere = 0
                For K = 0 To (CmbList2.Items.Count - 1)
                    listEntry = CmbList2.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = -1
                        Exit For
                    End If
                Next K

                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then ' make it a list box with the ID in it
                    If iNbrLst2 = 0 Then CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst2 = iNbrLst2 + 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems2 = -1
                End If
            End If ' list 2

            If iListNbr = 3 Then
                AlreadyThere = 0
                For K = 0 To (CmbList3.Items.Count - 1)
                    listEntry = CmbList3.Items.Item(K)
                    If listEntry.Text = CustomListText(iNbr) Then
                        AlreadyThere = -1
                        Exit For
                    End If
                Next K
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then ' make it a list box with the ID in it
                    If iNbrLst3 = 0 Then CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst3 = iNbrLst3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems3 = -1
                End If
            End If ' list 3

        Next iNbr

        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"

        ' When entries exist, Text is set to row 0, which is the " All entries" row. Otherwise the
        ' option is disabled, so Exit_Renamed can never read that empty combo.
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
    End Sub

    Private Sub FilterINVSFM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Escape behaves like the cancel button.
        If e.KeyCode = Keys.Escape Then ' cancel
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' F1 first assigns the context ID for this form and then opens the help file at that
            ' topic.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
