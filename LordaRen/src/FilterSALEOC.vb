''' <summary>
''' Lets the user pick filter, sort and column options for a sales report, and keeps them in shared
''' settings that outlive the form. On load it ticks controls from those settings, fills three
''' customer-list combos and one item-list combo from the custom list arrays, and then restores the
''' saved customer-list choice. OK writes the choices back and shows PrintOptions. ExitOkay tells
''' the caller whether to go on: cancel and Escape clear it, and the form closes on OK only if it is
''' still true after PrintOptions closes.
''' </summary>
Public Class FilterSALEOC
    ''' <summary>
    ''' Each option pair first sets the default and then overrides it when the saved setting calls
    ''' for it. For example, OptCust is ticked first and OptItem replaces it when ReportByItemGroup
    ''' is nonzero.
    ''' </summary>
    Private Sub FilterSALEOD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OptCust.Checked = True
        If ReportByItemGroup <> 0 Then OptItem.Checked = True
        OptSortCust.Checked = True
        If SortbyDate = True Then OptSortDate.Checked = True
        If SortbyPrmDate = True Then OptSortPrmDate.Checked = True
        If IncludeItemOnly = True Then ChkInclItem.Checked = True Else ChkInclItem.Checked = False
        If IncludeClosedInvoices <> 0 Then ChkInclClosed.Checked = True Else ChkInclClosed.Checked = False
        ' The update option is unticked and disabled unless the company serial number matches this
        ' one value.
        If CompanySerialNumber <> "644214014009" Then
            ChkUpdate.Checked = False : ChkUpdate.Enabled = False
        End If
        If IncludePrice <> 0 Then ChkTotal.Checked = True Else ChkTotal.Checked = False
        If IncludeListSetting <> 0 Then ChkItem.Checked = True Else ChkItem.Checked = False
        If IncludeItemReady = True Then ChkReady.Checked = True Else ChkReady.Checked = False
        If UpdateFromExcel <> 0 Then ChkUpdate.Checked = True Else ChkUpdate.Checked = False
        If IncludeCustProgressCols <> 0 Then ChkDateCols.Checked = True Else ChkDateCols.Checked = False
        ' The lists are filled before the saved SelectedCustList (1 to 3) is applied, so the
        ' matching option button refers to a populated combo.
        SaleOC_FillCustLists()
        FillItemLists()
        If SelectedCustList > 0 Then
            If SelectedCustList = 1 Then OptCust1.Checked = True
            If SelectedCustList = 2 Then OptCust2.Checked = True
            If SelectedCustList = 3 Then OptCust3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Scans entries 1 to TotListSub and keeps the type "C" entries, routing each to combo 1, 2 or
    ''' 3 by its list number. The first entry of each list supplies the label text and puts " All
    ''' entries" (ID 0) at the top. For example, if entries 4 and 7 are type C, list 2, with texts
    ''' North and South, CmbCustList2 holds " All entries", North and South, NL2 ends at 2, and the
    ''' label takes entry 4's name.
    ''' </summary>
    Public Sub SaleOC_FillCustLists()
        'Lists are assumed already defined earlier in "FillCustomListArrays".
        ' Note: Arrays begin at "1", so dimension one higher than strictly necessary

        Dim NL1 As Short = 0
        Dim NL2 As Short = 0
        Dim NL3 As Short = 0
        Dim sList1 As String = ""
        Dim sList2 As String = ""
        Dim sList3 As String = ""
        NL1 = 0 : NL2 = 0 : NL3 = 0
        CmbCustList1.Items.Clear()
        CmbCustList2.Items.Clear()
        CmbCustList3.Items.Clear()
        ' The arrays are 1-based, so the scan starts at 1.
        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If NL1 = 0 Then
                    sList1 = CustomListName(I)
                    CmbCustList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                NL1 = NL1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If NL2 = 0 Then
                    sList2 = CustomListName(I)
                    CmbCustList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                NL2 = NL2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If NL3 = 0 Then
                    sList3 = CustomListName(I)
                    CmbCustList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                NL3 = NL3 + 1
            End If
        Next
        ' set list box to default position

        Try
            ' Item 0 is always the " All entries" row when a list has entries. Any error here is
            ' swallowed.
            If NL1 <> 0 Then CmbCustList1.Text = CmbCustList1.Items(0).ToString()
            If NL2 <> 0 Then CmbCustList2.Text = CmbCustList2.Items(0).ToString()
            If NL3 <> 0 Then CmbCustList3.Text = CmbCustList3.Items(0).ToString()
        Catch
        End Try
        ' A list with no entries keeps a generic label.
        If sList1 = "" Then sList1 = "Custom List 1"
        If sList2 = "" Then sList2 = "Custom List 2"
        If sList3 = "" Then sList3 = "Custom List 3"
        Me.LblCustList1.Text = sList1
        Me.LblCustList2.Text = sList2
        Me.LblCustList3.Text = sList3
        ' Both statements after Then are conditional, so an empty list disables both its combo and
        ' its option button.
        If NL1 = 0 Then CmbCustList1.Enabled = False : OptCust1.Enabled = False
        If NL2 = 0 Then CmbCustList2.Enabled = False : OptCust2.Enabled = False
        If NL3 = 0 Then CmbCustList3.Enabled = False : OptCust3.Enabled = False
    End Sub
    ''' <summary>
    ''' Adds at most one combo entry per item list number (1 to 3), named after the first type "I"
    ''' entry for that number. The entry's ItemID holds the list number, which the OK handler reads
    ''' back into SelectedList. Entries appear in the order each list is first met in the arrays.
    ''' </summary>
    Private Sub FillItemLists()
        'Lists are assumed already defined earlier in "FillCustomListArrays".
        ' Note: Arrays begin at "1", so dimension one higher than strictly necessary

        Dim NL1 As Short = 0
        Dim NL2 As Short = 0
        Dim NL3 As Short = 0
        Dim sList1 As String = ""
        Dim sList2 As String = ""
        Dim sList3 As String = ""
        NL1 = 0 : NL2 = 0 : NL3 = 0
        CmbItemList.Items.Clear()
        For I = 1 To TotListSub
            'if list name unchanged and NOT shared, then just add current list name ONCE
            If CustomListNbr(I) = 1 And CustomListType(I) = "I" Then
                If NL1 = 0 Then CmbItemList.Items.Add(New CLstItem(CustomListName(I), 1))
                NL1 = NL1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "I" Then
                If NL2 = 0 Then CmbItemList.Items.Add(New CLstItem(CustomListName(I), 2))
                NL2 = NL2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "I" Then
                If NL3 = 0 Then CmbItemList.Items.Add(New CLstItem(CustomListName(I), 3))
                NL3 = NL3 + 1
            End If
        Next
        ' set list box to default position
        Try
            ' Defaults to the first entry. An empty combo makes Items(0) throw, and the Try
            ' absorbs it.
            CmbItemList.Text = CmbItemList.Items(0).ToString()
            If SelectedList = 1 And NL1 <> 0 Then CmbItemList.Text = CmbItemList.Items(0).ToString()
            If SelectedList = 2 And NL2 <> 0 Then CmbItemList.Text = CmbItemList.Items(1).ToString()
            If SelectedList = 3 And NL3 <> 0 Then CmbItemList.Text = CmbItemList.Items(2).ToString()
        Catch
        End Try
        ' Runs after the SelectedList block, so a matching SelectedItemList wins.
        Try
            If SelectedItemList = 1 And NL1 <> 0 Then CmbItemList.Text = CmbItemList.Items(0).ToString()
            If SelectedItemList = 2 And NL2 <> 0 Then CmbItemList.Text = CmbItemList.Items(1).ToString()
            If SelectedItemList = 3 And NL3 <> 0 Then CmbItemList.Text = CmbItemList.Items(2).ToString()
        Catch
        End Try
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        'cancel button
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        'exit (OK)  button
        If OptCust.Checked = True Then
            ReportbyCustomer = True : ReportByItemGroup = 0
        Else
            ReportbyCustomer = False : ReportByItemGroup = -1
            GoTo ItemOnly
        End If

        If ChkInclItem.Checked = True Then IncludeItemOnly = True Else IncludeItemOnly = False
        If ChkInclClosed.Checked = True Then IncludeClosedInvoices = True Else IncludeClosedInvoices = False
        ' All sort flags are cleared first, so only the ticked option ends true. If none is
        ' ticked, all stay false.
        SortbyCustomer = False : SortbyDate = False : SortbyPrmDate = False
        If OptSortCust.Checked = True Then SortbyCustomer = True
        If OptSortDate.Checked = True Then SortbyDate = True
        If OptSortPrmDate.Checked = True Then SortbyPrmDate = True
        ' Price, list and ready columns are saved only in customer mode. UpdateFromExcel can be
        ' true only when the ready column is also ticked.
        If ReportbyCustomer <> 0 Then
            If ChkTotal.Checked = True Then IncludePrice = True Else IncludePrice = False
            If ChkItem.Checked = True Then IncludeListSetting = True Else IncludeListSetting = False
            If ChkReady.Checked = True Then
                IncludeItemReady = True
                If ChkUpdate.Checked = True Then UpdateFromExcel = True Else UpdateFromExcel = False
            Else
                IncludeItemReady = False : UpdateFromExcel = False
            End If
        End If
        If ChkDateCols.Checked = True Then IncludeCustProgressCols = True Else IncludeCustProgressCols = False
        ' Reset before reading the option buttons, so an empty list table (TotListSub = 0) leaves
        ' no list selected.
        SelectedCustList = 0 : SelectedCustListID = 0
        If TotListSub > 0 Then
            If OptCust1.Checked = True Then
                SelectedCustList = 1
                iListIndex = CmbCustList1.SelectedIndex
                ' A negative SelectedIndex means no combo row is selected; that counts as all
                ' entries with ID 0. Otherwise the ID and the text come from the CLstItem, and
                ' LTrim strips the leading space of " All entries".
                If iListIndex < 0 Then iListIndex = 0 : SelectedCustListText = "All Items" Else sItem = CmbCustList1.Items(CmbCustList1.SelectedIndex) : SelectedCustListID = sItem.ItemID : SelectedCustListText = LTrim(sItem.Text)
                SelectedCustListName = CustomerCustomList1Name
            End If
            If OptCust2.Checked = True Then
                SelectedCustList = 2 : iListIndex = CmbCustList2.SelectedIndex
                If iListIndex < 0 Then iListIndex = 0 : SelectedCustListText = "All Items" Else sItem = CmbCustList2.Items(CmbCustList2.SelectedIndex) : SelectedCustListID = sItem.ItemID : SelectedCustListText = LTrim(sItem.Text)
                SelectedCustListName = CustomerCustomList2Name
            End If
            If OptCust3.Checked = True Then
                SelectedCustList = 3 : iListIndex = CmbCustList3.SelectedIndex
                If iListIndex < 0 Then iListIndex = 0 : SelectedCustListText = "All Items" Else sItem = CmbCustList3.Items(CmbCustList3.SelectedIndex) : SelectedCustListID = sItem.ItemID : SelectedCustListText = LTrim(sItem.Text)
                SelectedCustListName = CustomerCustomList3Name
            End If
        End If
        ' The "none" option overrides any list chosen above.
        If OptCustNone.Checked = True Then SelectedCustList = 0 : SelectedCustListID = 0
        ' ID 0 results either from the " All entries" row or from no list at all. Answering No
        ' leaves the form open, but the settings assigned above are already stored.
        If ReportbyCustomer _
        And SelectedCustListID = 0 _
        Then
            sX = "As no Customer List setting has been selected, ALL Customer Groups will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, vbYesNo, "Custom List required")
            If N = vbNo Then Exit Sub
        End If

        iListIndex = CmbItemList.SelectedIndex
        ' With nothing selected, list 1 is assumed and the name is taken from the combo text.
        ' Otherwise SelectedList is the list number held in ItemID.
        If iListIndex < 0 Then iListIndex = 0 : SelectedList = 1 : SelectedListName = CmbItemList.Text _
            Else sItem = CmbItemList.Items(CmbItemList.SelectedIndex) : SelectedList = sItem.ItemID : SelectedListName = LTrim(sItem.Text)
ItemOnly:
        ' ExitOkay is read as it stands after PrintOptions closes. If it is false, this form stays
        ' open so the user can change the filter.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' The three group boxes hold the customer-only options, so they are enabled only in customer
    ''' mode.
    ''' </summary>
    Private Sub OptCust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptCust.CheckedChanged
        If OptCust.Checked = True Then
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Item mode disables the customer-only options, which matches the OK handler skipping them.
    ''' </summary>
    Private Sub OptItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptItem.CheckedChanged
        If OptItem.Checked = True Then
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        End If
    End Sub
    Private Sub FilterSALEOD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like the cancel button.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' F1 assigns the help context ID and then opens that topic in the help file.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
