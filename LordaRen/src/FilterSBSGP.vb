' Collects filter and sort choices for a report and passes them on through shared variables such
' as SelectedList, SelectedListID, SortList, SortByGroup and ExitOkay rather than through return
' values. On load it restores the check boxes from those variables and fills three combo boxes
' from the custom lists of type "I" returned by GetCustomLists. It disables the options of any
' list number that has no entries. Exit_Renamed_Click resets the shared selection and reads the
' controls back into it, may ask for confirmation, then opens PrintOptions and closes only if
' ExitOkay is still True afterwards.
Option Explicit On
Friend Class FilterSBSGP
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True in the load handler when custom list 1 has entries; Exit_Renamed_Click tests it
    ''' when deciding whether to fall back to sorting by item number.
    ''' </summary>
    Public ActiveGroup As Short
    ''' <summary>
    ''' Filled by Exit_Renamed_Click from CmbSP's text with leading spaces removed; it is public so
    ''' it can be read from outside the form.
    ''' </summary>
    Public SalesPerson As String
    ''' <summary>
    ''' Cancel path: clears ExitOkay before closing, the same as Escape in the key handler.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Clears the shared selection first so values from an earlier run of the dialog cannot
        ' carry into this one. ExitOkay is set True here so that only the PrintOptions dialog
        ' below can turn it False.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        SortList = 0
        ShowList = 0
        ExitOkay = True
        SalesPerson = LTrim(CmbSP.Text)
        ' The flags receive True (-1) or 0, the same values the load handler tests with a plain If
        ' when it restores the check boxes.
        If Me.ChkTotalsOnly.Checked = True Then
            GroupTotalsOnly = True
        Else
            GroupTotalsOnly = 0
        End If
        If ChkNewPage.Checked = True Then
            NewPageFlag = True
        Else
            NewPageFlag = 0
        End If
        If ChkIncludeNoSP.Checked = True Then
            IncludeNoSP = True
        Else
            IncludeNoSP = 0
        End If

        ' These defaults stand when there are no custom lists (TotListSub 0). In that case the
        ' block below is skipped and the report stays grouped.
        SortByGroup = True
        SortbyItem = False
        If TotListSub > 0 Then
            Dim I As Short
            If Opt1.Checked = True Then
                SelectedList = 1
                ' Index 0 is the " All entries" item with ID 0 that the load handler adds, and -1
                ' means nothing is selected, so both leave SelectedListID at 0 and include every
                ' item. Any higher index supplies the chosen entry's ID and text.
                I = CmbList1.SelectedIndex
                If I <= 0 Then
                    I = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList1.Items(I)
                    SelectedListID = sItem.ItemID
                    SelectedListText = sItem.Text
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked = True Then
                SelectedList = 2
                I = CmbList2.SelectedIndex
                If I <= 0 Then
                    I = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items(I)
                    SelectedListID = sItem.ItemID
                    SelectedListText = sItem.Text
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                I = CmbList3.SelectedIndex
                If I <= 0 Then
                    I = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items(I)
                    SelectedListID = sItem.ItemID
                    SelectedListText = sItem.Text
                End If
                SelectedListName = ItemCustomList3Name
            End If
            ' Choosing no list forces the ID back to 0, so the warning below fires whenever
            ' WarnNoListSelected is set.
            If OptSelectNone.Checked = True Then
                SelectedList = 0
                SelectedListID = 0
                SelectedListName = "Selection"
                SelectedListText = "All Items"
            End If
            ' Answering No leaves the form open with the shared variables partly filled; the reset
            ' at the top rebuilds them on the next click.
            If SelectedListID = 0 And WarnNoListSelected Then
                sX = "As no Custom List setting has been selected, ALL Items will be included." & vbNewLine
                sX = sX & "     Do you wish to continue?"
                N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
                If N = vbNo Then Exit Sub
            End If

            ' From here SortByGroup is True only when one of the three category sort options is
            ' checked. GroupDefinitionItem takes that list's label, which the load handler set to
            ' the list's name.
            SortByGroup = False
            If OptSortCat1.Checked = True Then
                SortList = 1
                SortByGroup = True
                GroupDefinitionItem = LblList1.Text
            ElseIf OptSortCat2.Checked = True Then
                SortList = 2
                SortByGroup = True
                GroupDefinitionItem = LblList2.Text
            ElseIf OptSortCat3.Checked = True Then
                SortList = 3
                SortByGroup = True
                GroupDefinitionItem = LblList3.Text
            ElseIf OptSortNone.Checked = True Then
                SortList = 0
                SortByGroup = False
            End If
        End If
        ' This needs SortByGroup still True with SortList 0. Inside the block above, SortList 0
        ' always comes with SortByGroup False, so the fall-back to item-number order applies only
        ' when that block was skipped.
        If ActiveGroup And SortByGroup And SelectedList = 0 And SortList = 0 Then
            sX = "No Group chosen - the report will be sorted by Item Number" & vbNewLine
            iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Select a Group")
            SortbyItem = True
            SortByGroup = False
        End If

        ' ExitOkay is True at this point, so a False value after the dialog returns comes from
        ' what runs inside PrintOptions, and this form then stays open for another try.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterSBSGP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Every option is enabled first; the list loop below disables those whose list number has
        ' no entries.
        Frame1.Enabled = True
        Opt1.Enabled = True
        Opt2.Enabled = True
        Opt3.Enabled = True
        OptSelectNone.Enabled = True
        CmbList1.Enabled = True
        CmbList2.Enabled = True
        CmbList3.Enabled = True
        OptSortCat1.Enabled = True
        OptSortCat1.Checked = True
        OptSortCat2.Enabled = True
        OptSortCat3.Enabled = True
        OptSortNone.Enabled = True
        ' Restores the check boxes from the shared flags so the previous run's choices reappear.
        If GroupTotalsOnly Then ChkTotalsOnly.Checked = True Else ChkTotalsOnly.Checked = False
        If IncludeNoSP Then ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Checked Else ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Unchecked
        If NewPageFlag Then ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Else ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked


        Dim Z As Short
        ' These Short flags hold 0 or True (-1). GList marks that a list number appears at all,
        ' MyList that its label is already set, and MyAll counts the entries added to its combo.
        Dim GList1 As Short = False
        Dim GList2 As Short = False
        Dim GList3 As Short = False
        Dim MyList1 As Short = False
        Dim MyList2 As Short = False
        Dim MyList3 As Short = False
        Dim MyAll1 As Short = False
        Dim MyAll2 As Short = False
        Dim MyAll3 As Short = False
        GroupType = "I"
        AllEntries = True
        ' GetCustomLists is given type "I" with AllEntries True; the loop then reads entries 1 to
        ' TotListSub of the CustomList arrays.
        GetCustomLists(AllEntries, "I", TotListSub, MaxListSub)
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        For ListSub = 1 To TotListSub
            ListNbr = CustomListNbr(ListSub)
            ' Only the first entry seen for each list number sets its label and the matching
            ' ItemList variable; later entries of the same list skip this.
            If ListNbr = 1 And MyList1 = 0 Then
                LblList1.Text = CustomListName(ListSub)
                MyList1 = True
                ItemList1 = CustomListName(ListSub)
            ElseIf ListNbr = 2 And MyList2 = 0 Then
                LblList2.Text = CustomListName(ListSub)
                MyList2 = True
                ItemList2 = CustomListName(ListSub)
            ElseIf ListNbr = 3 And MyList3 = 0 Then
                LblList3.Text = CustomListName(ListSub)
                MyList3 = True
                ItemList3 = CustomListName(ListSub)
            End If
            If ListNbr = 1 Then
                Z = 0
                ' Z becomes -1 when an existing combo item's ToString matches this entry's text,
                ' so Not Z is 0 and the entry is skipped. Z = 0 gives Not Z = -1, and the entry is
                ' added if its type equals GroupType.
                For K = 0 To CmbList1.Items.Count - 1
                    If CmbList1.Items(K).ToString = CustomListText(ListSub) Then
                        Z = -1 : Exit For
                    End If
                Next K
                If (CustomListType(ListSub) = GroupType) And Not Z Then
                    If MyAll1 = 0 Then CmbList1.Items.Add(New CLstItem(" All entries", 0))
                    MyAll1 = MyAll1 + 1
                    CmbList1.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                    GList1 = True
                Else
                    ' The list still counts as present when its entry has another type or repeats
                    ' a text, so its options stay enabled.
                    If ListNbr = 1 Then GList1 = True
                End If
            End If
            If ListNbr = 2 Then
                Z = 0
                For K = 0 To CmbList2.Items.Count - 1
                    If CmbList2.Items(K).ToString = CustomListText(ListSub) Then
                        Z = -1 : Exit For
                    End If
                Next K
                If (CustomListType(ListSub) = GroupType) And Not Z Then
                    If MyAll2 = 0 Then CmbList2.Items.Add(New CLstItem(" All entries", 0))
                    MyAll2 = MyAll2 + 1
                    CmbList2.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                    GList2 = True
                Else
                    If ListNbr = 2 Then GList2 = True
                End If
            End If
            If ListNbr = 3 Then
                Z = 0
                For K = 0 To CmbList3.Items.Count - 1
                    If CmbList3.Items(K).ToString = CustomListText(ListSub) Then
                        Z = -1 : Exit For
                    End If
                Next K
                If (CustomListType(ListSub) = GroupType) And Not Z Then
                    If MyAll3 = 0 Then CmbList3.Items.Add(New CLstItem(" All entries", 0))
                    MyAll3 = MyAll3 + 1
                    CmbList3.Items.Add(New CLstItem(CustomListText(ListSub), CustomListID(ListSub)))
                    GList3 = True
                Else
                    If ListNbr = 3 Then GList3 = True
                End If
            End If
        Next ListSub
        ' Only list 1 sets ActiveGroup and makes its category the default sort. Each present
        ' list's combo starts out showing its first item.
        If GList1 Then
            ActiveGroup = True
            CmbList1.Text = CmbList1.Items(0).ToString
            OptSortCat1.Enabled = True
            OptSortCat1.Checked = True
        Else
            Opt1.Enabled = False
            OptSortCat1.Enabled = False
        End If
        If GList2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
            OptSortCat2.Enabled = False
        End If
        If GList3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
            OptSortCat3.Enabled = False
        End If
        ' OptSelectNone must be checked before OptSortCat1: its CheckedChanged handler checks
        ' OptSortNone, and the next line puts the sort back on list 1 when list 1 has entries.
        OptSelectNone.Checked = True
        If GList1 Then OptSortCat1.Checked = True
        HelpIDAllocate.AssignHelpID(1870)
        HelpContextID = HelpContextID
    End Sub

    Private Sub Opt1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt1.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub

    Private Sub Opt2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt2.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub

    Private Sub Opt3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt3.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub

    ''' <summary>
    ''' Choosing no list also selects no sort. The load handler relies on this, as its comment
    ''' explains, before it restores category 1.
    ''' </summary>
    Private Sub OptSelectNone_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSelectNone.CheckedChanged
        If eventSender.Checked Then
            OptSortNone.Checked = True
        End If
    End Sub


    Private Sub FilterSBSGP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape behaves like Command1, and F1 opens the HTML help topic for the current
        ' HelpContextID.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            'Cancel
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HTMLHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
