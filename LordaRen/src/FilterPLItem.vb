''' <summary>
''' A settings form for an item report. On load it copies the global report options into its
''' controls and fills three custom-list drop-downs. When the user confirms, it writes the choices
''' back to the same globals and opens PrintOptions modally. The form closes only if ExitOkay is
''' still True after that dialog returns. Cancel and Escape set ExitOkay to False and close at once.
''' </summary>
Public Class FilterPLItem
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' The form is marked as cancelled before closing. Only the confirm path sets ExitOkay to
        ' True, and it does so after PrintOptions returns.
        ExitOkay = False
        Close()
    End Sub
    ' Check= True
    ' Uncheck = False

    Private Sub FilterPLItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If SummariseGroups Then ChkSummary.Checked = True Else ChkSummary.Checked = False
        If ShowItemCode Then ChkNumber.Checked = True Else ChkNumber.Checked = False
        ' OptName is switched on first. When ShowItemName is False, the next line switches
        ' OptDescr on instead.
        OptName.Checked = True
        If ShowItemName Then OptDescr.Checked = False Else OptDescr.Checked = True
        ' Only an InventoryBasis of exactly "I" selects OptInventory. Any other value, including
        ' an empty one, falls to OptAll.
        If InventoryBasis = "I" Then OptInventory.Checked = True Else OptAll.Checked = True
        FillLists()
    End Sub
    ''' <summary>
    ''' Walks entries 1 to TotListSub of the parallel CustomList arrays and keeps only those of type
    ''' "I". Each entry goes to the combo matching its CustomListNbr; numbers other than 1 to 3 are
    ''' ignored. For example, entries numbered 1, 1 and 3 give CmbList1 three items (All entries
    ''' plus two), CmbList3 two items, and leave CmbList2 empty and disabled.
    ''' </summary>
    Private Sub FillLists()
        ' Convert the Custom list name & Text into the three drop down lists & associated text details

        Dim Cnt1 As Short = 0
        Dim Cnt2 As Short = 0
        Dim Cnt3 As Short = 0

        Dim LstName1 As String = ""
        Dim LstName2 As String = ""
        Dim LstName3 As String = ""

        Cnt1 = 0
        Cnt2 = 0
        Cnt3 = 0

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "I" Then
                If Cnt1 = 0 Then
                    LstName1 = CustomListName(I)
                    ' The first matching entry supplies the label name and adds an "All entries"
                    ' row with ID 0. Its leading space is removed later by LTrim, and its ID of 0
                    ' counts as "no list selected" in the confirm check.
                    CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                End If
                CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Cnt1 += 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "I" Then
                If Cnt2 = 0 Then
                    LstName2 = CustomListName(I)
                    CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                End If
                CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Cnt2 += 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "I" Then
                If Cnt3 = 0 Then
                    LstName3 = CustomListName(I)
                    CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                End If
                CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Cnt3 += 1
            End If
        Next I

        ' Each filled combo shows its first row, " All entries". Any error raised here is ignored.
        Try
            If Cnt1 <> 0 Then CmbList1.Text = CmbList1.Items(0).ToString
            If Cnt2 <> 0 Then CmbList2.Text = CmbList2.Items(0).ToString
            If Cnt3 <> 0 Then CmbList3.Text = CmbList3.Items(0).ToString
        Catch

        End Try

        ' A list with no type "I" entries keeps a generic label.
        If LstName1 = "" Then LstName1 = "Custom List 1"
        If LstName2 = "" Then LstName2 = "Custom List 2"
        If LstName3 = "" Then LstName3 = "Custom List 3"

        LblList1.Text = LstName1
        LblList2.Text = LstName2
        LblList3.Text = LstName3

        ' An empty list cannot be chosen, so its combo and option button are disabled.
        If Cnt1 = 0 Then
            CmbList1.Enabled = False
            Opt1.Enabled = False
        End If
        If Cnt2 = 0 Then
            CmbList2.Enabled = False
            Opt2.Enabled = False
        End If
        If Cnt3 = 0 Then
            CmbList3.Enabled = False
            Opt3.Enabled = False
        End If
    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        ' Save the settings and go to the print form

        If ChkNumber.Checked = True Then ShowItemCode = True Else ShowItemCode = 0

        If OptName.Checked = True Then ShowItemName = True Else ShowItemName = 0

        If ChkSummary.Checked = True Then
            SummariseGroups = True
            ShowItemCode = 0
        Else
            SummariseGroups = 0
        End If

        If OptInventory.Checked = True Then InventoryBasis = "I" Else InventoryBasis = "A"

        ' Both values are reset first, so choosing no list, or having no lists at all, leaves them
        ' at 0.
        SelectedList = 0
        SelectedListID = 0

        If TotListSub > 0 Then
            Dim ListNo As Short
            If Opt1.Checked = True Then
                SelectedList = 1
                ListNo = CmbList1.SelectedIndex
                ' SelectedIndex is -1 when nothing was picked. The text becomes "All Items" and
                ' SelectedListID stays 0.
                If ListNo < 0 Then
                    ListNo = 0
                    SelectedListText = "All Items"
                Else
                    ' NB: The ID integer value is stored with the Text as a Custom List Item
                    DataTransfer.sItem = CType(CmbList1.Items(CmbList1.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                ' The stored name comes from ItemCustomList1Name, not from the label built in
                ' FillLists.
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked = True Then
                SelectedList = 2
                ListNo = CmbList2.SelectedIndex
                If ListNo < 0 Then
                    ListNo = 0
                    SelectedListText = "All Items"
                Else
                    ' NB: The ID integer value is stored with the Text as a Custom List Item
                    DataTransfer.sItem = CType(CmbList2.Items(CmbList2.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                ListNo = CmbList3.SelectedIndex
                If ListNo < 0 Then
                    ListNo = 0
                    SelectedListText = "All Items"
                Else
                    ' NB: The ID integer value is stored with the Text as a Custom List Item
                    DataTransfer.sItem = CType(CmbList3.Items(CmbList3.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' OptNone overrides any list selection made above.
        If OptNone.Checked = True Then
            SelectedList = 0
            SelectedListID = 0
        End If
        ' The warning also appears when " All entries" (ID 0) was picked. Answering No leaves the
        ' form open so the user can change the settings.
        If WarnNoListSelected <> 0 And SelectedListID = 0 Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
            sX &= "     Do you wish to continue?"
            N = MsgBox(sX, vbYesNo, "Custom List required")
            If N = vbNo Then Exit Sub
        End If

        PrintOptions.ShowDialog()

        ' If ExitOkay is False after PrintOptions returns, this form stays open for further
        ' changes.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Close()
    End Sub

    ''' <summary>
    ''' Summarising disables the item-detail controls without changing their values.
    ''' </summary>
    Private Sub ChkSummary_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSummary.CheckedChanged
        ' Setting the Summarise Item Groups check box impacts the other settings
        If ChkSummary.Checked = True Then
            ' Don't allow Item detail while summarising
            ChkNumber.Enabled = False
            OptName.Enabled = False
            OptDescr.Enabled = False
        Else
            ChkNumber.Enabled = True
            OptName.Enabled = True
            OptDescr.Enabled = True
        End If
    End Sub

    Private Sub FilterPLItem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape follows the same cancel path as Command1.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Close()
        End If
        ' On F1, HelpContextID is passed to AssignHelpID and then handed to HtmlHelp along with
        ' HelpFileName.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0&, HelpFileName, &HF&, HelpContextID)
        End If
    End Sub
End Class
