' Collects report settings: a sort order, and an optional filter on one entry from up to three
' custom item lists, before the print options dialog opens. On load, the custom list rows of type
' "I" are read into three combo boxes. Each combo gets unique entries behind a leading " All
' entries" item. On confirmation, the chosen sort and list entry are written to shared variables
' and PrintOptions is shown. ExitOkay records whether the user finished (True) or backed out
' (False via Cancel or Escape).
Option Strict Off
Option Explicit On

Imports LordaRen.DataTransfer
Public Class FilterINVDTL
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reused by all three duplicate scans in the load handler to hold the combo entry being
    ''' compared.
    ''' </summary>
    Dim curLstItem As New DataTransfer.CLstItem

    Private Sub FilterINVDTL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Item sort is the default, but a supplier sort chosen on an earlier visit is restored
        ' through the shared SortBySupplier flag.
        OptSortItem.Checked = True
        If SortBySupplier = True Then
            OptSortSupplier.Checked = True
        End If
        Dim ListNbr, J As Short
        Dim ListFlag1 As Short
        Dim ListFlag2 As Short
        Dim ListFlag3 As Short
        Dim LstFlag1 As Short
        Dim LstFlag2 As Short
        Dim LstFlag3 As Short
        Dim LstDupl As Short
        Dim ListCnt1 As Short
        Dim ListCnt2 As Short
        Dim ListCnt3 As Short

        sListType = "I"
        GroupType = "I"

        J = 0
        sListType = "I"
        ' The loop below reads the CustomList* arrays from index 1 up to TotListSub after this
        ' call, so their contents depend on it.
        GetCustomLists(J, sListType, TotListSub, MaxListSub)


        ListFlag1 = 0
        ListFlag2 = 0
        ListFlag3 = 0
        CmbList1.Items.Clear() '10 Jan 08 
        CmbList2.Items.Clear() '10 Jan 08
        CmbList3.Items.Clear() '10 Jan 08

        ' Rows are routed by list number, and numbers other than 1, 2 or 3 are ignored. The
        ' LstFlag values make only the first row seen for each number set that list's label and
        ' ItemList name.
        For iNbr = 1 To TotListSub
            ListNbr = CustomListNbr(iNbr)
            If ListNbr = 1 And LstFlag1 = 0 Then
                LblList1.Text = CustomListName(iNbr)
                LstFlag1 = -1
                ItemList1 = CustomListName(iNbr)
            ElseIf ListNbr = 2 And LstFlag2 = 0 Then
                LblList2.Text = CustomListName(iNbr)
                LstFlag2 = -1
                ItemList2 = CustomListName(iNbr)
            ElseIf ListNbr = 3 And LstFlag3 = 0 Then
                LblList3.Text = CustomListName(iNbr)
                LstFlag3 = -1
                ItemList3 = CustomListName(iNbr)
            End If

            If ListNbr = 1 Then
                LstDupl = 0 '115
                ' Matching is by displayed text, so two rows with the same text but different IDs
                ' keep only the first ID.
                For K = 0 To CmbList1.Items.Count() - 1
                    curLstItem = CmbList1.Items(K)
                    If curLstItem.Text = CustomListText(iNbr) Then
                        LstDupl = -1
                        Exit For
                    End If
                Next
                ' Not and And act bitwise here, so the flag must stay 0 or -1. Not -1 gives 0 and
                ' blocks a duplicate, while Not 0 gives -1, which combines with a True type match.
                ' A flag of 1 would give Not 1 = -2, which is nonzero and would let the duplicate
                ' through.
                If Not LstDupl And CustomListType(iNbr) = GroupType Then
                    ' " All entries" is inserted once, at index 0, just before the first real
                    ' entry. Its ID is 0, and its leading space is stripped by LTrim on
                    ' confirmation.
                    If ListCnt1 = 0 Then
                        CmbList1.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    ListCnt1 = ListCnt1 + 1
                    CmbList1.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    ListFlag1 = -1
                End If
            End If

            If ListNbr = 2 Then
                LstDupl = 0 '115
                For K = 0 To CmbList2.Items.Count() - 1
                    curLstItem = CmbList2.Items(K)
                    If curLstItem.Text = CustomListText(iNbr) Then
                        LstDupl = -1
                        Exit For
                    End If
                Next
                If Not LstDupl And CustomListType(iNbr) = GroupType Then
                    If ListCnt2 = 0 Then
                        CmbList2.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    ListCnt2 = ListCnt2 + 1
                    CmbList2.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    ListFlag2 = -1
                End If
            End If

            If ListNbr = 3 Then
                LstDupl = 0 '115
                For K = 0 To CmbList3.Items.Count() - 1
                    curLstItem = CmbList3.Items(K)
                    If curLstItem.Text = CustomListText(iNbr) Then
                        LstDupl = -1
                        Exit For
                    End If
                Next
                If Not LstDupl And CustomListType(iNbr) = GroupType Then
                    If ListCnt3 = 0 Then
                        CmbList3.Items.Add(New CLstItem(" All entries", 0))
                    End If
                    ListCnt3 = ListCnt3 + 1
                    CmbList3.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    ListFlag3 = -1
                End If
            End If
        Next iNbr

        ' A ListFlag is set only after at least one entry was added, which guarantees Items(0)
        ' exists. A list with no matching rows has its option button disabled instead.
        If ListFlag1 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
        End If

        If ListFlag2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If

        If ListFlag3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If

        ' No list filter is applied unless the user picks one.
        OptSelectNone.Checked = True
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Cancel leaves the shared sort and selection values untouched.
        ExitOkay = False
        Me.Close()

    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        Dim iCnt As Short

        ' The two sort flags are always set as opposites.
        SortbyItem = True
        SortBySupplier = False
        If OptSortSupplier.Checked Then
            SortBySupplier = True
            SortbyItem = False
        End If

        ' The selection is cleared first, so a previous run's choice never carries over when no
        ' list option is checked.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                iCnt = CmbList1.SelectedIndex
                ' Setting the combo's Text on load does not select an item, so SelectedIndex can
                ' still be -1. That case is reported as "All Items" with ID 0. Picking " All
                ' entries" explicitly also gives ID 0, but with the text "All entries".
                If iCnt < 0 Then
                    iCnt = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked Then
                SelectedList = 2
                iCnt = CmbList2.SelectedIndex
                If iCnt < 0 Then
                    iCnt = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked Then
                SelectedList = 3
                iCnt = CmbList3.SelectedIndex
                If iCnt < 0 Then
                    iCnt = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If

        ' If PrintOptions leaves ExitOkay False, this form stays open so the filter can be
        ' adjusted and confirmed again.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub
    Private Sub FilterINVDTL_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' The help context ID is assigned before the HTML Help call reads it.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
