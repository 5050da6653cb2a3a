''' <summary>
''' A filter dialog for an item sales report. On load it copies shared report settings (summary or
''' detail, sort keys, orders or invoices, currency conversion, totals) into its controls and fills
''' three combo boxes from custom lists of type "I" returned by ODBCRoutines.GetCustomLists. The
''' exit button writes the control states back to those shared settings, resolves the chosen list
''' entry, can warn when no list is chosen, then shows PrintOptions and closes only if ExitOkay is
''' then true. Command1 and Escape clear ExitOkay and close. The CheckedChanged handlers keep the
''' dependent controls consistent while the user edits.
''' </summary>
Public Class FilterITMSAL
    ''' <summary>
    ''' Scratch holder reused by the duplicate checks in the load handler; each check replaces it
    ''' with an item read back from a combo box.
    ''' </summary>
    Dim cLstItem As New DataTransfer.CLstItem

    Private Sub FilterITSS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Summary is set first and detail is applied only when ReportFormat is "D"; a change to
        ' OptSummary here also runs OptSummary_CheckedChanged, which resets the sort to item
        ' number and disables the reference, date and no-totals options.
        OptSummary.Checked = True
        If ReportFormat = "D" Then
            OptDetail.Checked = True
            OptSortItemName.Enabled = True
            OptSortRef.Enabled = True
        End If

        OptSortItem.Checked = True
        ChkRetain.Checked = True

        If SortByCurrency Then OptSortCurrency.Checked = True

        ' Date is the default sort; the flags are then applied in this order, so a true flag
        ' further down is applied after any earlier one.
        OptSortDate.Checked = True
        If SortbyReference Then OptSortRef.Checked = True
        If SortbyItemCode Then OptSortItemNbr.Checked = True
        If SortbyName Then OptSortItemName.Checked = True
        If SortbySales Then OptSortSales.Checked = True
        If SortByMargin Then OptSortMargin.Checked = True

        ' Summary output only keeps an item number or item name sort; a date, reference, sales or
        ' margin sort falls back to item number.
        If OptSummary.Checked Then
            If OptSortItemNbr.Checked = False And OptSortItemName.Checked = False Then OptSortItemNbr.Checked = True
        End If 'for summary

        OptInvoices.Checked = True
        If UseOrders Then OptOrders.Checked = True

        ' Retain is the inverse of ConvertToLocal and overrides the value set above and any value
        ' set by the OptSortItem handler during load.
        If ConvertToLocal Then
            ChkRetain.Checked = False
        Else
            ChkRetain.Checked = True
        End If

        If NoTotals Then
            ChkNoTotals.Checked = True
        Else
            ChkNoTotals.Checked = False
        End If

        'Prepare Custom lists
        Dim ListNumber As Short
        Dim Found As Short
        Dim GotEntry1 As Short
        Dim GotEntry2 As Short
        Dim GotEntry3 As Short
        Dim GotList1 As Short
        Dim GotList2 As Short
        Dim GotList3 As Short
        Dim ListNbr As Short
        Dim EntryCount1 As Short
        Dim EntryCount2 As Short
        Dim EntryCount3 As Short

        Dim sType1 As String = "I"
        Dim sType2 As String = "I"

        ' List number 0 with type "I" is passed to the loader; the loop below reads TotListSub and
        ' the CustomListType, Nbr, Name, Text and ID arrays from index 1.
        ListNumber = 0
        sListType = "I"
        ODBCRoutines.GetCustomLists(ListNumber, sListType, TotListSub, MaxListSub)

        GotEntry1 = 0
        GotEntry2 = 0
        GotEntry3 = 0

        CmbList1.Items.Clear() : CmbList2.Items.Clear() : CmbList3.Items.Clear()

        ' For each type "I" entry, the first entry seen for list 1, 2 or 3 supplies that list's
        ' label and name, and its text is added to the matching combo unless already there. The
        ' first text added to a combo is preceded by " All entries" with ID 0. For list 1 texts
        ' North, South, North the combo ends as " All entries", North, South.
        For iNbr = 1 To TotListSub
            If CustomListType(iNbr) = "I" Then
                ListNbr = CustomListNbr(iNbr)
                If ListNbr = 1 And GotList1 = 0 Then
                    LblList1.Text = CustomListName(iNbr)
                    GotList1 = -1 : ItemList1 = CustomListName(iNbr)
                ElseIf ListNbr = 2 And GotList2 = 0 Then
                    LblList2.Text = CustomListName(iNbr)
                    GotList2 = -1 : ItemList2 = CustomListName(iNbr)
                ElseIf ListNbr = 3 And GotList3 = 0 Then
                    LblList3.Text = CustomListName(iNbr)
                    GotList3 = -1 : ItemList3 = CustomListName(iNbr)
                End If
                If ListNbr = 1 Then
                    Found = 0
                    For K = 0 To CmbList1.Items.Count - 1
                        cLstItem = CmbList1.Items(K)
                        If cLstItem.Text = CustomListText(iNbr) Then
                            ' Found is a Short, so True is stored as -1 and Not Found works
                            ' bitwise: Not 0 is -1 (add) and Not -1 is 0 (skip).
                            Found = True
                            Exit For
                        End If
                    Next K
                    If Not Found And CustomListType(iNbr) = sType2 Then
                        If EntryCount1 = 0 Then
                            CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        EntryCount1 += 1
                        CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        GotEntry1 = -1
                    End If
                End If
                If ListNbr = 2 Then
                    Found = 0
                    For K = 0 To CmbList2.Items.Count - 1
                        cLstItem = CmbList2.Items(K)
                        If cLstItem.Text = CustomListText(iNbr) Then
                            Found = True
                            Exit For
                        End If
                    Next K
                    If Not Found And CustomListType(iNbr) = sType2 Then
                        If EntryCount2 = 0 Then
                            CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        EntryCount2 += 1
                        CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        GotEntry2 = -1
                    End If
                End If
                If ListNbr = 3 Then
                    Found = 0
                    For K = 0 To CmbList3.Items.Count - 1
                        cLstItem = CmbList3.Items(K)
                        If cLstItem.Text = CustomListText(iNbr) Then
                            Found = True
                            Exit For
                        End If
                    Next K
                    If Not Found And CustomListType(iNbr) = sType2 Then
                        If EntryCount3 = 0 Then
                            CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        EntryCount3 += 1
                        CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        GotEntry3 = -1
                    End If
                End If
            End If
        Next iNbr

        ' GotEntry flags hold -1 once an entry was added. A list with entries shows " All
        ' entries", and a list without any has its option disabled so it can't be picked.
        If GotEntry1 Then
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            Opt1.Enabled = False
        End If
        If GotEntry2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If
        If GotEntry3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If
        ' No custom list filter is selected by default.
        OptSelectNone.Checked = True

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        If OptSummary.Checked Then
            ReportFormat = "S"
        Else
            ReportFormat = "D"
        End If
        If OptOrders.Checked Then
            UseOrders = True
        Else
            UseOrders = False
        End If

        ' Conversion to local currency applies only to an item sort, as the inverse of Retain; a
        ' currency sort never converts.
        If OptSortItem.Checked Then
            SortbyItem = True
            SortByCurrency = False
            If ChkRetain.Checked Then
                ConvertToLocal = False
            Else
                ConvertToLocal = True
            End If
        Else
            SortByCurrency = True
            SortbyItem = False
            ConvertToLocal = False
        End If

        ' All sort flags are cleared first so exactly the checked options end up true.
        SortbyDate = False
        SortbyReference = False
        SortbyItemCode = False
        SortbyName = False
        SortbySales = False
        SortByMargin = False
        If OptSortDate.Checked Then SortbyDate = True
        If OptSortRef.Checked Then SortbyReference = True
        If OptSortItemNbr.Checked Then SortbyItemCode = True
        If OptSortItemName.Checked Then SortbyName = True
        If OptSortSales.Checked Then SortbySales = True
        If OptSortMargin.Checked Then SortByMargin = True

        If ChkNoTotals.Checked Then
            NoTotals = True
        Else
            NoTotals = False
        End If

        SelectedList = 0 : SelectedListID = 0 : SelectedListText = ""

        ' In each list branch a negative SelectedIndex gives ID 0 and "All Items". Otherwise ID
        ' and text come from the chosen entry, and LTrim strips the leading space of " All
        ' entries", whose ID is also 0.
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0 : SelectedListText = "All Items"
                Else
                    sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked Then
                SelectedList = 2
                iListIndex = CmbList2.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0 : SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If

            If Opt3.Checked Then
                SelectedList = 3
                iListIndex = CmbList3.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0 : SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' "Select none" overrides any list branch above.
        If OptSelectNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
            SelectedListName = "Selection"
            SelectedListText = "All Items"
        End If
        ' ID 0 arises from no list, no selected index or the " All entries" choice. Answering No
        ' returns with the form still open, but the shared settings written above stay changed.
        If SelectedListID = 0 And WarnNoListSelected Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & vbNewLine
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, vbYesNo, "Custom List required")
            If N = vbNo Then Exit Sub
        End If

        ' PrintOptions is shown modally, and this form closes only if ExitOkay is true afterwards;
        ' otherwise it stays open for further edits.
        PrintOptions.ShowDialog()
        If ExitOkay Then
            ExitOkay = True
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Clearing ExitOkay means it reads False once the form has closed this way.
        ExitOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This runs whether OptSummary becomes checked or unchecked, so any change to it resets the
    ''' sort to item number and disables these options; OptDetail_CheckedChanged re-enables them.
    ''' </summary>
    Private Sub OptSummary_CheckedChanged(sender As Object, e As EventArgs) Handles OptSummary.CheckedChanged
        OptSortItemNbr.Checked = True
        OptSortRef.Enabled = False
        OptSortDate.Enabled = False
        ChkNoTotals.Enabled = False
    End Sub

    ''' <summary>
    ''' Item name and reference sorts are enabled at load only in detail mode; this restores
    ''' reference, date and no-totals when detail is chosen.
    ''' </summary>
    Private Sub OptDetail_CheckedChanged(sender As Object, e As EventArgs) Handles OptDetail.CheckedChanged
        OptSortRef.Enabled = True
        OptSortDate.Enabled = True
        ChkNoTotals.Enabled = True
    End Sub

    ''' <summary>
    ''' An item sort unchecks Retain (so converting is the default) and lets the user change it; any
    ''' other sort forces Retain and locks it.
    ''' </summary>
    Private Sub OptSortItem_CheckedChanged(sender As Object, e As EventArgs) Handles OptSortItem.CheckedChanged
        If OptSortItem.Checked Then
            ChkRetain.Checked = False : ChkRetain.Enabled = True
        Else
            ChkRetain.Checked = True : ChkRetain.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the item sort handler: a currency sort always retains the original currency,
    ''' matching the exit handler, which never converts for it.
    ''' </summary>
    Private Sub OptSortCurrency_CheckedChanged(sender As Object, e As EventArgs) Handles OptSortCurrency.CheckedChanged
        If OptSortCurrency.Checked Then
            ChkRetain.Checked = True : ChkRetain.Enabled = False
        Else
            ChkRetain.Checked = False : ChkRetain.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Escape acts like Command1, clearing ExitOkay and closing; F1 assigns a help context ID and
    ''' opens that topic in the HTML Help file.
    ''' </summary>
    Private Sub FilterITSS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False : Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
