' A Windows Forms dialog for choosing how an item list is sorted, whether supplier items are
' shown, and an optional filter taken from one of three custom item lists. On load it sets the
' option buttons and checkbox from shared settings, then fills three combo boxes from the
' custom-list arrays that GetCustomLists supplies. The exit button writes every choice back to
' shared variables and sets ExitOkay True. Command1 and Escape set ExitOkay False without touching
' the selections, so a caller should check ExitOkay before reading them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class FilterINVPFM

    ''' <summary>
    ''' Short used as a Boolean during the duplicate search; assigning True stores -1, so Not works
    ''' bitwise and still gives the right truth value.
    ''' </summary>
    Dim AlreadyThere As Short
    ''' <summary>
    ''' Become True (-1) once the matching combo gets a real entry; a list with none has its option
    ''' button disabled.
    ''' </summary>
    Dim iActiveItems1 As Short
    Dim iActiveItems2 As Short
    Dim iActiveItems3 As Short
    ''' <summary>
    ''' Make sure only the first CustomList entry for each list number names that list's label.
    ''' </summary>
    Dim iList1Named As Short
    Dim iList2Named As Short
    Dim iList3Named As Short

    Dim iListNbr As Short
    ''' <summary>
    ''' Count of entries added to each combo; zero means the " All entries" row has not been
    ''' inserted yet.
    ''' </summary>
    Dim iNbrLst1 As Short
    Dim iNbrLst2 As Short
    Dim iNbrLst3 As Short
    ''' <summary>
    ''' Scratch holder reused while the combo items are scanned for duplicates.
    ''' </summary>
    Dim cLstItem As DataTransfer.CLstItem = New DataTransfer.CLstItem

    Private Sub FilterINVFRM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Number sort is checked first as the default; the later lines override it, and if both
        ' flags are set the supplier sort, applied last, wins.
        OptSortNbr.Checked = True
        If SortbyItemName = True Then
            OptSortName.Checked = True
        End If
        If SortBySupplItem = True Then
            OptSortSuppl.Checked = True
        End If
        If ShowSupplierItem <> 0 Then
            ChkSupplItem.Checked = True
        End If

        LoadItemCustomLists()

    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' Code sort stays True unless name sort is chosen, so a supplier sort also leaves
        ' SortbyItemCode True.
        SortbyItemCode = True
        If OptSortName.Checked = True Then
            SortbyItemName = True
            SortbyItemCode = False
        Else
            SortbyItemName = False
        End If
        If OptSortSuppl.Checked = True Then
            SortBySupplItem = True
        Else
            SortBySupplItem = False
        End If
        If ChkSupplItem.Checked = True Then
            ShowSupplierItem = True
        Else
            ShowSupplierItem = False
        End If
        ' Cleared first so that SelectedList 0 means no list filter when no custom lists exist or
        ' no list option is checked.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                ' A negative index means nothing is selected and is treated as all items.
                ' Otherwise index 0 is the " All entries" row with ID 0, which gives
                ' SelectedListID 0 and, after LTrim, the text "All entries".
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = VB.LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = VB.LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = VB.LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If

        ' Tells the caller the settings were accepted.
        ExitOkay = True

        Me.Close()

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Cancels: the shared sort and filter values keep what they held before.
        ExitOkay = False

        Me.Close()

    End Sub

    ''' <summary>
    ''' Clears the counters, asks GetCustomLists for item-type ("I") lists, then makes two passes
    ''' over the returned CustomList arrays, indexed from 1 to TotListSub: the first names the
    ''' labels, the second fills the combos.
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
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        ' CustomListNbr picks which of the three lists an entry belongs to; only the first entry
        ' per list sets the label and ItemList1 to ItemList3.
        For iNbr = 1 To TotListSub

            iListNbr = CustomListNbr(iNbr)
            If iListNbr = 1 And iList1Named = 0 Then
                LblList1.Text = CustomListName(iNbr)
                iList1Named = -1
                ItemList1 = CustomListName(iNbr)
            ElseIf iListNbr = 2 And iList2Named = 0 Then
                LblList2.Text = CustomListName(iNbr)
                iList2Named = -1
                ItemList2 = CustomListName(iNbr)
            ElseIf iListNbr = 3 And iList3Named = 0 Then
                LblList3.Text = CustomListName(iNbr)
                iList3Named = -1
                ItemList3 = CustomListName(iNbr)
            End If
        Next
        ' Fallback captions for any label no entry named.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        ' Adds entries of GroupType to their list's combo and skips any whose text is already
        ' present. For example, list-1 texts "Red", "Blue", "Red" give the items " All entries",
        ' "Red", "Blue".
        For iNbr = 1 To TotListSub

            iListNbr = CustomListNbr(iNbr)

            If iListNbr = 1 Then

                AlreadyThere = 0
                For K = 0 To CmbList1.Items.Count - 1
                    cLstItem = CmbList1.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If

                Next
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst1 = 0 Then
                        ' The leading space keeps this row's text distinct from real entries; it
                        ' is added once, just before the first real entry, so it is always at
                        ' index 0.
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
                    cLstItem = CmbList2.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If

                Next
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
                    cLstItem = CmbList3.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        AlreadyThere = True
                        Exit For
                    End If

                Next
                If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                    If iNbrLst3 = 0 Then
                        CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iNbrLst3 = iNbrLst3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iActiveItems3 = True
                End If
            End If

        Next

        ' These defaults are replaced just below by the text of item 0.
        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"
        ' Item 0 is the " All entries" row whenever the list has any entry, so each filled combo
        ' starts on no filtering.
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

    Private Sub FilterINVFRM_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape behaves like Command1.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 sets the help context ID and opens the help file at that topic.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
