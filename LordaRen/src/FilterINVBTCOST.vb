' Lets the user choose where a built item's quantity comes from, how many decimals component
' figures use, and optionally one entry from up to three item custom lists to filter on. On load
' the form reads the shared quantity and decimals settings, then Loadlists fills three combo boxes
' from custom-list arrays held in shared module state. The OK handler checks the input, writes the
' choices back to those shared variables and sets AllCommonStuff.ExitOkay to True. The cancel
' button and Escape set it to False, so the caller should check that flag after the form closes.
Imports System.Net.Mail
Imports System.Net.Sockets
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System.Data.Odbc
Imports System.Math

Public Class FilterINVBTCOST
    ''' <summary>
    ''' Set to -1 when the entry being examined already appears in the combo box being filled,
    ''' otherwise 0.
    ''' </summary>
    Dim AlreadyThere As Short
    ''' <summary>
    ''' Set to -1 once the matching combo box holds at least one list entry; if it stays 0, that
    ''' list's option button is disabled at the end of Loadlists.
    ''' </summary>
    Dim iActiveItems1 As Short, iActiveItems2 As Short, iActiveItems3 As Short
    ''' <summary>
    ''' Set to -1 once the matching label has taken its name from the first item-type record with
    ''' that list number, so later records with the same number don't rename it.
    ''' </summary>
    Dim iList1Named As Short, iList2Named As Short, iList3Named As Short
    Dim iListNbr As Short
    ''' <summary>
    ''' Counts the real entries added to each combo box; while it is 0, the next entry added is
    ''' preceded by the " All entries" item with ID 0.
    ''' </summary>
    Dim iNbrLst1 As Short, iNbrLst2 As Short, iNbrLst3 As Short
    Dim curListItem As New DataTransfer.CLstItem

    Private Sub FilterINVBTCOST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any nonzero stored MYOB quantity selects the MYOB option, which matches the -1 the OK
        ' handler stores for that choice.
        If BuiltItemMYOBQty <> 0 Then
            OptMYOB.Checked = True
        Else
            OptUser.Checked = True
            TxtQty.Select()
            If BuiltItemUserQty > 0 Then
                ' CInt rounds to a whole number, so a stored 2.7 shows as "3".
                TxtQty.Text = CStr(CInt(BuiltItemUserQty))
            Else
                TxtQty.Text = "1"
            End If
        End If
        TxtDecimals.Text = CStr(CInt(DecimalsForComponents))
        Loadlists()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' None of the shared settings are changed here; ExitOkay False tells the caller to ignore
        ' them.
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        If OptMYOB.Checked = True Then
            ' The value -1 marks the MYOB choice, and the user quantity is zeroed so only one
            ' source is set.
            BuiltItemMYOBQty = -1
            BuiltItemUserQty = 0
        Else
            BuiltItemMYOBQty = 0
            ' Val reads only leading digits, so "12abc" gives 12, and text with no leading number
            ' gives 0, which the range check rejects.
            BuiltItemUserQty = Val(TxtQty.Text)
            ' On failure the form stays open and ExitOkay is unchanged, so the user can correct
            ' the value.
            If BuiltItemUserQty < 1 Or BuiltItemUserQty > 10000 Then
                AllCommonStuff.sX = "Please enter a number between 1 and 10000." & vbCrLf
                AllCommonStuff.N = MsgBox(AllCommonStuff.sX, MsgBoxStyle.OkOnly, "Built Item number required")
                Exit Sub
            End If
        End If

        ' Decimals text that isn't a number becomes 0, which passes the 0 to 6 check.
        DecimalsForComponents = Val(TxtDecimals.Text)
        If DecimalsForComponents < 0 Or DecimalsForComponents > 6 Then
            AllCommonStuff.sX = "Please enter a number between 0 and 6 for Decimals" & vbCrLf
            AllCommonStuff.N = MsgBox(AllCommonStuff.sX, MsgBoxStyle.OkOnly, "Valid Decimals required")
            Exit Sub
        End If
        ' These are reset first so that, with no custom lists or no list option chosen, the caller
        ' sees list 0, ID 0 and empty text.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then

            If Opt1.Checked = True Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                ' A negative index means nothing is selected, so the filter covers every item and
                ' the ID stays 0.
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    ' LTrim strips the leading space of the " All entries" item, whose ID is 0, so
                    ' picking it yields the text "All entries" and ID 0.
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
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
                    DataTransfer.sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If

                SelectedListName = ItemCustomList3Name
            End If
        End If
        AllCommonStuff.ExitOkay = True
        Me.Close()
    End Sub

    Private Sub OptMYOB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMYOB.CheckedChanged
        If OptMYOB.Checked = True Then
            TxtQty.Enabled = False
        Else
            TxtQty.Enabled = True
        End If
    End Sub

    Private Sub OptUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptUser.CheckedChanged
        If OptUser.Checked = True Then
            TxtQty.Enabled = True
        Else
            TxtQty.Enabled = False
        End If
    End Sub

    Private Sub Loadlists()

        iActiveItems1 = 0
        iActiveItems2 = 0
        iActiveItems3 = 0
        iList1Named = 0
        iList2Named = 0
        iList3Named = 0
        iNbrLst1 = 0
        iNbrLst2 = 0
        iNbrLst3 = 0
        ' Only item lists ("I") are used here; GroupType is compared with each record's type in
        ' the second pass.
        AllCommonStuff.sListType = "I"
        AllCommonStuff.GroupType = "I"
        AllCommonStuff.AllEntries = 0
        ' The loops below read the CustomListType, CustomListNbr, CustomListName, CustomListText
        ' and CustomListID arrays from index 1 to TotListSub.
        GetCustomLists(AllCommonStuff.AllEntries, AllCommonStuff.sListType, AllCommonStuff.TotListSub, AllCommonStuff.MaxListSub)
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        ' The loop counter is the shared AllCommonStuff.iNbr, so this loop overwrites any value
        ' other code left in it.
        For AllCommonStuff.iNbr = 1 To TotListSub
            ' The first pass names each label from the first item-type record with list number 1,
            ' 2 or 3; records with other numbers are ignored.
            If CustomListType(iNbr) = "I" Then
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
            End If
        Next
        ' Labels with no matching record keep a generic caption.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        For AllCommonStuff.iNbr = 1 To TotListSub
            If CustomListType(iNbr) = "I" Then
                iListNbr = CustomListNbr(iNbr)
                If iListNbr = 1 Then
                    AlreadyThere = 0
                    For AllCommonStuff.K = 0 To (CmbList1.Items.Count - 1)
                        curListItem = CmbList1.Items(K)
                        ' Duplicates are matched by text only, so records "Red" ID 5 then "Red" ID
                        ' 9 leave a single "Red" entry carrying ID 5.
                        If curListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = -1
                            Exit For
                        End If
                    Next
                    ' AlreadyThere is 0 or -1, so Not gives -1 or 0, and the bitwise And acts as a
                    ' logical test.
                    If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                        If iNbrLst1 = 0 Then
                            ' The sentinel is added just before the first real entry, so it sits
                            ' at index 0.
                            CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst1 = iNbrLst1 + 1
                        CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems1 = -1
                    End If
                End If
                If iListNbr = 2 Then
                    AlreadyThere = 0
                    For AllCommonStuff.K = 0 To (CmbList2.Items.Count - 1)
                        curListItem = CmbList2.Items(K)
                        If curListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = -1
                            Exit For
                        End If
                    Next
                    If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                        If iNbrLst2 = 0 Then
                            CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst2 = iNbrLst2 + 1
                        CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems2 = -1
                    End If
                End If
                If iListNbr = 3 Then
                    AlreadyThere = 0
                    For AllCommonStuff.K = 0 To (CmbList3.Items.Count - 1)
                        curListItem = CmbList3.Items(K)
                        If curListItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = -1
                            Exit For
                        End If
                    Next
                    If Not AlreadyThere And CustomListType(iNbr) = GroupType Then
                        If iNbrLst3 = 0 Then
                            CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst3 = iNbrLst3 + 1
                        CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems3 = -1
                    End If
                End If
            End If
        Next
        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"
        ' A list with entries shows its first item, the " All entries" sentinel. An empty list has
        ' its option disabled so it can't be chosen.
        If iActiveItems1 <> 0 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
        End If
        If iActiveItems2 <> 0 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If
        If iActiveItems3 <> 0 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If
    End Sub

    Private Sub FilterINVBTCOST_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels in the same way as Command1 and leaves ExitOkay False.
        If e.KeyCode = Keys.Escape Then
            AllCommonStuff.ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' F1 opens context help: AssignHelpID runs before HtmlHelp reads
            ' AllCommonStuff.HelpContextID.
            My.Forms.HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If

    End Sub

End Class
