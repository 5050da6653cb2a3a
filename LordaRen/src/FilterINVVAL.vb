' Collects the filter, cost-basis and sort settings for an inventory valuation report and hands
' them to the rest of the program through shared variables. On load the controls are set from
' those same variables, and the three custom-list combo boxes are filled from the arrays read
' after ODBCRoutines.GetCustomLists. When the user confirms, the settings are written back,
' checked, and the PrintOptions dialog is shown. The form closes with ExitOkay True only if that
' dialog leaves ExitOkay True. Cancel and Escape close it with ExitOkay False.
Option Strict Off
Option Explicit On
Friend Class FilterINVVAL
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reused as a scratch variable while the load loop searches each combo for a duplicate entry
    ''' text.
    ''' </summary>
    Dim curListItem As New DataTransfer.CLstItem


    ''' <summary>
    ''' Cancel path: callers read ExitOkay False as "do not run the report".
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Confirm path. It writes every setting before any validation, so the shared values change
    ''' even when a message below keeps the form open.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Dim K As Short
        ' Average cost "A" is the default and is overridden by the last-cost or standard-cost
        ' option, matching how the load handler restores it.
        CostBasis = "A"
        If OptLastCost.Checked = True Then
            CostBasis = "L"
        End If
        If OptStdCost.Checked = True Then
            CostBasis = "S"
        End If
        If ChkPrice.Checked = True Then
            ' Flags use -1 and 0, and the load handler tests them with <> 0.
            IncludePrice = -1
        Else
            IncludePrice = 0
        End If

        If ChkSupplier.Checked = True Then
            ShowSupplier = -1
        Else
            ShowSupplier = 0
        End If
        If ChkZero.Checked = True Then
            IncludeItemsZeroStock = -1
        Else
            IncludeItemsZeroStock = 0
        End If
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        ' The custom-list choice is only read when the load step found list entries, so it starts
        ' as 0, ID 0 and empty text.
        If TotListSub > 0 Then
            If Opt1.Checked = True Then
                SelectedList = 1
                K = CmbList1.SelectedIndex
                ' With no combo selection the report covers all items with ID 0. Choosing the "
                ' All entries" row also gives ID 0, because the load handler adds that row with ID
                ' 0, and LTrim removes its leading space to give "All entries".
                If K < 0 Then
                    K = 0
                    SelectedListText = "All Items"
                Else
                    sItem = DirectCast(CmbList1.Items(CmbList1.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked = True Then
                SelectedList = 2
                K = CmbList2.SelectedIndex
                If K < 0 Then
                    K = 0
                    SelectedListText = "All Items"
                Else
                    sItem = DirectCast(CmbList2.Items(CmbList2.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                K = CmbList3.SelectedIndex
                If K < 0 Then
                    K = 0
                    SelectedListText = "All Items"
                Else
                    sItem = DirectCast(CmbList3.Items(CmbList3.SelectedIndex), DataTransfer.CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' "No selection" overrides any list choice made above.
        If OptSelectNone.Checked = True Then
            SelectedList = 0
            SelectedListID = 0
            SelectedListName = "Selection"
            SelectedListText = "All Items"
        End If

        SortbyItem = False
        SortByGroup = False
        SortByMargin = False
        SortBySupplier = False
        SortList = 0
        If OptSortItem.Checked = True Then
            SortbyItem = True
        End If
        ' Sorting by margin needs prices. Without IncludePrice the sort falls back to item order
        ' instead of failing.
        If OptSortMargin.Checked = True Then
            If IncludePrice <> 0 Then
                SortByMargin = True
            Else
                SortbyItem = True
            End If
        End If
        If OptSortSupplier.Checked = True Then
            SortBySupplier = True
        End If
        If OptSortGroup.Checked = True Then
            ' OptSortNone is the state the two CheckedChanged handlers below restore when group
            ' sorting is off. Reaching it here means no category was picked, so the form stays
            ' open for a correction.
            If OptSortNone.Checked = True Then
                sX = "Please select a Custom List Group to sort by." & Chr(13) & Chr(10)
                N = MsgBox(sX, MsgBoxStyle.OkOnly, "Custom List required")
                GoTo EndSub
            End If
            SortByGroup = True
            If OptSortCat1.Checked = True Then
                SortList = 1
            End If
            If OptSortCat2.Checked = True Then
                SortList = 2
            End If
            If OptSortCat3.Checked = True Then
                SortList = 3
            End If
        End If
        ' Warns only when the user has not narrowed the items by list ID and is not grouping by a
        ' list, and only if WarnNoListSelected is set. Answering No leaves the form open with the
        ' settings already written.
        If SelectedListID = 0 And SortByGroup = False And WarnNoListSelected Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & Chr(13) & Chr(10)
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = vbNo Then Return
        End If
        ' ExitOkay is read after PrintOptions returns, so that dialog's outcome decides whether
        ' this form closes as confirmed or stays open.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Return
        ExitOkay = True
        Me.Close()
        Exit Sub
EndSub:
        Return
    End Sub

    ''' <summary>
    ''' Restores the controls from the shared settings, then rebuilds the three custom-list combos.
    ''' </summary>
    Private Sub FilterINVVAL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iListOption As Short
        Dim J As Short
        Dim iOption1 As Short
        Dim iOption2 As Short
        Dim iOption3 As Short
        Dim iLabel1 As Short
        Dim iLabel2 As Short
        Dim iLabel3 As Short
        Dim iList1 As Short
        Dim iList2 As Short
        Dim iList3 As Short
        Dim iSelect As Short
        ' The default is set first and then overridden. This works as long as CostBasis holds "A",
        ' "L" or "S".
        OptAvCost.Checked = True
        If CostBasis = "L" Then
            OptLastCost.Checked = True
        End If
        If CostBasis = "S" Then
            OptStdCost.Checked = True
        End If

        ' Group sorting is not restored here, so a reopened form always starts with item, margin
        ' or supplier sort.
        OptSortItem.Checked = True
        If SortByMargin = True Then
            OptSortMargin.Checked = True
        End If
        If SortBySupplier = True Then
            OptSortSupplier.Checked = True
        End If

        If IncludePrice <> 0 Then
            ChkPrice.Checked = True
        Else
            ChkPrice.Checked = False
        End If
        If ShowSupplier <> 0 Then
            ChkSupplier.Checked = True
        Else
            ChkSupplier.Checked = False
        End If
        If IncludeItemsZeroStock <> 0 Then
            ChkZero.Checked = True
        Else
            ChkZero.Checked = False
        End If
        iOption1 = 0
        iOption2 = 0
        iOption3 = 0
        iLabel1 = 0
        iLabel2 = 0
        iLabel3 = 0
        iList1 = 0
        iList2 = 0
        iList3 = 0
        iSelect = 0
        sListType = "I"
        GroupType = "I"
        iListOption = 0
        sListType = "I"
        ' Afterwards TotListSub gives the count of entries, and CustomListNbr, CustomListName,
        ' CustomListText, CustomListType and CustomListID are read at indexes 1 to TotListSub.
        ODBCRoutines.GetCustomLists(iListOption, sListType, TotListSub, MaxListSub)
        iOption1 = 0
        iOption2 = 0
        iOption3 = 0
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        For iNbr = 1 To TotListSub
            J = CustomListNbr(iNbr)
            ' Each label takes the name of the first entry whose list number is 1, 2 or 3. Later
            ' entries with the same number do not change it.
            If J = 1 And iLabel1 = 0 Then
                LblList1.Text = CustomListName(iNbr)
                iLabel1 = -1
                ItemList1 = CustomListName(iNbr)
            ElseIf J = 2 And iLabel2 = 0 Then
                LblList2.Text = CustomListName(iNbr)
                iLabel2 = -1
                ItemList2 = CustomListName(iNbr)
            ElseIf J = 3 And iLabel3 = 0 Then
                LblList3.Text = CustomListName(iNbr)
                iLabel3 = -1
                ItemList3 = CustomListName(iNbr)
            End If
            ' Adds an entry only if its text is not already in the combo and its type equals
            ' GroupType "I". The first entry added is preceded by " All entries" with ID 0. For
            ' example, entries numbered 1, 1, 2 with texts "A", "A", "B" give CmbList1 " All
            ' entries" and "A", give CmbList2 " All entries" and "B", and leave Opt3 disabled.
            If J = 1 Then
                iSelect = 0
                For K = 0 To CmbList1.Items.Count - 1
                    curListItem = DirectCast(CmbList1.Items(K), DataTransfer.CLstItem)
                    If curListItem.Text = CustomListText(iNbr) Then
                        iSelect = -1
                        Exit For
                    End If
                Next K
                If iSelect = 0 And CustomListType(iNbr) = GroupType Then
                    If iList1 = 0 Then
                        CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iList1 = iList1 + 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iOption1 = -1
                End If
            End If
            If J = 2 Then
                iSelect = 0
                For K = 0 To CmbList2.Items.Count - 1
                    curListItem = DirectCast(CmbList2.Items(K), DataTransfer.CLstItem)
                    If curListItem.Text = CustomListText(iNbr) Then
                        iSelect = -1
                        Exit For
                    End If
                Next K
                If iSelect = 0 And CustomListType(iNbr) = GroupType Then
                    If iList2 = 0 Then
                        CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iList2 = iList2 + 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iOption2 = -1
                End If
            End If
            If J = 3 Then
                iSelect = 0
                For K = 0 To CmbList3.Items.Count - 1
                    curListItem = DirectCast(CmbList3.Items(K), DataTransfer.CLstItem)
                    If curListItem.Text = CustomListText(iNbr) Then
                        iSelect = -1
                        Exit For
                    End If
                Next K
                If iSelect = 0 And CustomListType(iNbr) = GroupType Then
                    If iList3 = 0 Then
                        CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    iList3 = iList3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    iOption3 = -1
                End If
            End If
        Next iNbr
        ' A combo with no entries added disables its option button. This is why the confirm
        ' handler never has to read an empty combo through its option.
        If iOption1 <> 0 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
        End If
        If iOption2 <> 0 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If
        If iOption3 <> 0 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If
        ' The form always opens with no custom-list restriction selected, whatever was chosen last
        ' time.
        OptSelectNone.Checked = True
    End Sub
    ''' <summary>
    ''' Enabling the category frame and checking the first category means group sort starts with a
    ''' valid category. Turning group sort off clears the categories and checks OptSortNone.
    ''' </summary>
    Private Sub SortGroup_CheckedChanged(sender As Object, e As EventArgs) Handles OptSortGroup.CheckedChanged
        If OptSortGroup.Checked = True Then
            FrameSort.Enabled = True
            OptSortCat1.Checked = True
        Else
            FrameSort.Enabled = False
            OptSortCat1.Checked = False
            OptSortCat2.Checked = False
            OptSortCat3.Checked = False
            OptSortNone.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Item sort resets the category choice the same way, so stale categories do not carry over.
    ''' </summary>
    Private Sub OptSortItem_CheckedChanged(sender As Object, e As EventArgs) Handles OptSortItem.CheckedChanged
        If OptSortItem.Checked = True Then
            FrameSort.Enabled = False
            OptSortCat1.Checked = False
            OptSortCat2.Checked = False
            OptSortCat3.Checked = False
            OptSortNone.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Escape behaves like the cancel button. F1 assigns and opens the help topic for this form's
    ''' context ID.
    ''' </summary>
    Private Sub FilterINVVAL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
