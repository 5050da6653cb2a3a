' Shows a report-options dialog whose checkboxes and option buttons start from shared settings,
' and whose three combo boxes are filled from the custom-list arrays loaded by
' ODBCRoutines.GetCustomLists. On the OK click the choices are written back to those shared
' variables, together with the chosen list's number, ID, name and text. The user may be asked to
' confirm including every item, and then PrintOptions is shown. ExitOkay carries the outcome: the
' OK path sets it True before PrintOptions, and the cancel button sets it False.
Option Strict Off
Option Explicit On

Public Class FilterITMVAR

	''' <summary>
	''' Scratch holder reused by the duplicate-text scans in Load; it holds no state between calls.
	''' </summary>
	Dim cLstItem As DataTransfer.CLstItem = New DataTransfer.CLstItem

    Private Sub FilterITMVAR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each pair sets a default first, and the next line replaces it when the saved flag asks
        ' for the other choice.
        ShowTwoCols.Checked = True
        If ShowThreeYears Then ShowThreeCols.Checked = True
        ExcludeQtyCols.Checked = True
        If IncludeQty Then IncludeQtyCols.Checked = True
        OptCust.Checked = True
        If SortbyIncrease Then
            OptIncrease.Checked = True
        Else
            OptIncrease.Checked = False
        End If
        If SortbyDecrease Then
            OptDecrease.Checked = True
        Else
            OptDecrease.Checked = False
        End If
        OptMth.Checked = True
        If UseYearly Then OptYtd.Checked = True

        ' Stay 0 until the first entry for that list number has supplied the label; True stored in
        ' a Short becomes -1, so the test against 0 fails afterwards.
        Dim Item1CLOk As Short
        Dim Item2CLOk As Short
        Dim Item3CLOk As Short

        ' Count the real entries added to each combo, so " All entries" is inserted just once,
        ' ahead of the first real entry.
        Dim iNbrLst1 As Short
        Dim iNbrLst2 As Short
        Dim iNbrLst3 As Short
        Dim SelType As Short
        ' Nonzero once the combo has any entry; checked after the loop to pick a default text or
        ' disable the matching option.
        Dim cLs1 As Short
        Dim cLs2 As Short
        Dim cLs3 As Short

        ' GroupType is compared with CustomListType below, so only entries of type "I" reach the
        ' combos.
        sListType = "I"
        GroupType = "I"
        '*********** Item Custom list Logic *****************************
        Dim Ans As Short
        Ans = 0 : sListType = "I"
        ODBCRoutines.GetCustomLists(Ans, sListType, TotListSub, MaxListSub)

        Dim OrgItem As Short

        cLs1 = 0 : cLs2 = 0 : cLs3 = 0
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        ' CustomListNbr routes each entry to combo 1, 2 or 3; numbers other than 1 to 3 are
        ' ignored.
        For iNbr = 1 To TotListSub
            SelType = CustomListNbr(iNbr)
            If SelType = 1 And Item1CLOk = 0 Then
                'Item first Custom List
                LblList1.Text = CustomListName(iNbr)
                Item1CLOk = True
                ItemList1 = CustomListName(iNbr)
            ElseIf SelType = 2 And Item2CLOk = 0 Then
                'Item second Custom List
                LblList2.Text = CustomListName(iNbr)
                Item2CLOk = True
                ItemList2 = CustomListName(iNbr)
            ElseIf SelType = 3 And Item3CLOk = 0 Then
                'Item third Custom List
                LblList3.Text = CustomListName(iNbr)
                Item3CLOk = True
                ItemList3 = CustomListName(iNbr)
            End If

            If SelType = 1 Then
                OrgItem = 0
                ' Linear scan for an entry with the same text: if a second entry "North" arrives
                ' for list 1, it is found here and skipped.
                For K = 0 To CmbList1.Items.Count - 1
                    cLstItem = CmbList1.Items.Item(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        OrgItem = True : Exit For
                    End If
                Next K
                If Not OrgItem And CustomListType(iNbr) = GroupType Then
                    'add the text string and the Id to the Combo box
                    If iNbrLst1 = 0 Then CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst1 = iNbrLst1 + 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    cLs1 = True
                End If
            End If
            If SelType = 2 Then
                OrgItem = 0
                For K = 0 To CmbList2.Items.Count - 1
                    cLstItem = CmbList2.Items.Item(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        OrgItem = True : Exit For
                    End If
                Next K
                If Not OrgItem And CustomListType(iNbr) = GroupType Then
                    'add the text string and the Id to the Combo box
                    If iNbrLst2 = 0 Then CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst2 = iNbrLst2 + 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    cLs2 = True
                End If
            End If
            If SelType = 3 Then
                OrgItem = 0
                For K = 0 To CmbList3.Items.Count - 1
                    cLstItem = CmbList3.Items.Item(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        OrgItem = True : Exit For
                    End If
                Next K
                If Not OrgItem And CustomListType(iNbr) = GroupType Then
                    'add the text string and the Id to the Combo box
                    If iNbrLst3 = 0 Then CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    iNbrLst3 = iNbrLst3 + 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    cLs3 = True
                End If
            End If
        Next iNbr

        ' A filled combo shows its first item, " All entries"; an empty one disables its option so
        ' it can't be chosen.
        If cLs1 Then CmbList1.Text = CmbList1.Items(0).ToString Else Opt1.Enabled = False
        If cLs2 Then CmbList2.Text = CmbList2.Items(0).ToString Else Opt2.Enabled = False
        If cLs3 Then CmbList3.Text = CmbList3.Items(0).ToString Else Opt3.Enabled = False
        ' Starts with no list chosen, so SelectedListID stays 0 unless the user picks a list and
        ' an entry.
        OptSelectNone.Checked = True

    End Sub


    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ShowThreeYears = False
        If ShowThreeCols.Checked Then ShowThreeYears = True
        ' Quantity columns are included unless the exclude option is checked.
        IncludeQty = True
        If ExcludeQtyCols.Checked Then IncludeQty = False
        SortbyName = False
        SortbyIncrease = False
        SortbyDecrease = False
        If OptCust.Checked Then SortbyName = True
        If OptIncrease.Checked Then SortbyIncrease = True
        If OptDecrease.Checked Then SortbyDecrease = True
        ' The monthly and year-to-date flags are set as a pair so that only one of them stays
        ' True.
        If OptMth.Checked Then UseMonthly = True : UseYearly = False
        If OptYtd.Checked Then UseYearly = True : UseMonthly = False
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        ' With no lists loaded, the combos are never read and the selection stays at 0, "" and ID
        ' 0.
        If TotListSub > 0 Then
            Dim iNbr As Short
            If Opt1.Checked Then
                SelectedList = 1
                iNbr = CmbList1.SelectedIndex
                ' SelectedIndex is -1 when the user typed or picked nothing, which is treated like
                ' the catch-all entry with ID 0.
                If iNbr < 0 Then
                    iNbr = 0 : SelectedListText = "All Items"
                Else
                    ' The combo stores CLstItem objects, so the ID comes from the item itself, not
                    ' from its position in the list.
                    DataTransfer.sItem = CmbList1.Items.Item(CmbList1.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked Then
                SelectedList = 2
                iNbr = CmbList2.SelectedIndex
                If iNbr < 0 Then
                    iNbr = 0 : SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList2.Items.Item(CmbList2.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked Then
                SelectedList = 3
                iNbr = CmbList3.SelectedIndex
                If iNbr < 0 Then
                    iNbr = 0 : SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList3.Items.Item(CmbList3.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' Checked last, so "none" overrides anything set by the list options above.
        If OptSelectNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
            SelectedListName = "Selection"
            SelectedListText = "All Items"
        End If
        ' The prompt appears only when no real entry was chosen (ID 0), grouping is off and
        ' warnings are enabled; answering No returns and leaves the form open for changes.
        If SelectedListID = 0 And Not SortByGroup And WarnNoListSelected Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' Set True before PrintOptions opens; if it comes back False, the form stays open instead
        ' of closing.
        ExitOkay = True
        PrintOptions.ShowDialog()
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel path: callers can read ExitOkay False to tell this apart from a confirmed exit.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub OptCust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptCust.CheckedChanged
        ' Disabled while sorting by name; the increase and decrease handlers enable it again.
        If OptCust.Checked Then
            GroupBox2.Enabled = False
        Else
            GroupBox2.Enabled = True
        End If
    End Sub

    Private Sub OptIncrease_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptIncrease.CheckedChanged
        GroupBox2.Enabled = True
    End Sub

    Private Sub OptDecrease_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDecrease.CheckedChanged
        GroupBox2.Enabled = True
    End Sub

    Private Sub FilterITMVAR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes without touching ExitOkay, so it keeps whatever value it held before.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If

        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help context ID is assigned first, then passed to HtmlHelp together with the
            ' help file name.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
