' Filter dialog for a sales report run either by item or by customer. On load it copies shared
' report settings into its check boxes and fills three item-list combos and one customer-list
' combo from the shared CustomList arrays. On OK it writes the choices back to those shared
' settings. Several flags use -1 for on and 0 for off, which matches VB's True, while
' IncludeItemReady and SortbyCustomer are Booleans. ExitOkay is left True only when OK gets past
' validation, and False on Cancel or Escape.
Imports LordaRen.DataTransfer

Public Class FilterSALEOITM
    Private Sub FilterSALEOITM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checking OptItem raises OptItem_CheckedChanged, so the item option groups start enabled.
        OptItem.Checked = True

        If IncludeItemReady = True Then
            ChkReady.Checked = True
        Else
            ChkReady.Checked = False
        End If

        ' Only for the single serial number compared here can the Excel update option be used; for
        ' every other company the box is cleared and locked.
        If CompanySerialNumber <> "644214014009" Then
            ChkUpdate.Checked = False
            ChkUpdate.Enabled = False
        Else
            If UpdateFromExcel <> 0 Then
                ChkUpdate.Checked = True
            Else
                ChkUpdate.Checked = False
            End If
        End If

        If IncludeClosedInvoices <> 0 Then
            ChkInclClosed.Checked = True
        Else
            ChkInclClosed.Checked = False
        End If

        If IncludeProgressCols <> 0 Then
            ChkDateCols.Checked = True
        Else
            ChkDateCols.Checked = False
        End If

        If SortbyCustomer = True Then
            ChkSortType.Checked = True
        Else
            ChkSortType.Checked = False
        End If

        If NewPageFlag <> 0 Then
            ChkNewPage.Checked = True
        Else
            ChkNewPage.Checked = False
        End If

        ' Both fill routines rebuild their combos from scratch, so reopening the form never keeps
        ' stale entries.
        Call FillItemLists()

        Call FillCustLists()

        ' SelectedList holds 1 to 3 for the last list used; 0 leaves the option buttons as
        ' designed.
        If SelectedList > 0 Then
            If SelectedList = 1 Then Opt1.Checked = True
            If SelectedList = 2 Then Opt2.Checked = True
            If SelectedList = 3 Then Opt3.Checked = True
        End If

    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        Dim ItemSelected As Short


        ' Item grouping is the default and is cleared only in customer mode.
        ReportByItemGroup = -1
        ' Customer mode skips all the item settings below, leaving their shared values as they
        ' were, and closes at once with ExitOkay True.
        If OptCust.Checked = True Then
            ReportbyCustomer = -1
            ReportByItemGroup = 0
        Else
            IncludeItemOnly = True

            If ChkInclClosed.Checked = True Then
                IncludeClosedInvoices = -1
            Else
                IncludeClosedInvoices = 0
            End If

            If ChkNewPage.Checked = True Then
                NewPageFlag = -1
            Else
                NewPageFlag = 0
            End If

            If ChkReady.Checked = True Then
                IncludeItemReady = True
                ' The Excel update flag can only be on when ready items are included; unchecking
                ' Ready forces it to 0 whatever ChkUpdate shows.
                If ChkUpdate.Checked = True Then
                    UpdateFromExcel = -1
                Else
                    UpdateFromExcel = 0
                End If
            Else
                IncludeItemReady = False
                UpdateFromExcel = 0
            End If

            If ChkDateCols.Checked = True Then
                IncludeProgressCols = -1
            Else
                IncludeProgressCols = 0
            End If

            If ChkSortType.Checked = True Then
                SortbyCustomer = True
            Else
                SortbyCustomer = False
            End If

            ' For this serial number, sorting by customer is forced on regardless of the check
            ' box.
            If CompanySerialNumber = "644214014009" Then
                SortbyCustomer = True
            End If

            ' List settings are reset before the chosen list is read, so a list left from an
            ' earlier run cannot carry over.
            IncludePrice = 0
            IncludeListSetting = 0
            SelectedList = 0
            SelectedListID = 0
            ' With no custom list entries at all, SelectedList stays 0 and the message below stops
            ' the report.
            If TotListSub > 0 Then
                If Opt1.Checked = True Then
                    SelectedList = 1
                    ItemSelected = CmbList1.SelectedIndex
                    ' A blank combo gives ID 0 and the text "All Items". Picking the first entry,
                    ' " All entries" with ID 0, also gives ID 0, but its text becomes "All
                    ' entries" once LTrim drops the leading space.
                    If ItemSelected < 0 Then
                        ItemSelected = 0
                        SelectedListText = "All Items"
                    Else
                        sItem = CmbList1.Items(CmbList1.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If

                    SelectedListName = ItemCustomList1Name
                End If
                If Opt2.Checked = True Then
                    SelectedList = 2
                    ItemSelected = CmbList2.SelectedIndex
                    If ItemSelected < 0 Then
                        ItemSelected = 0
                        SelectedListText = "All Items"
                    Else
                        sItem = CmbList2.Items(CmbList2.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If

                    SelectedListName = ItemCustomList2Name
                End If
                If Opt3.Checked = True Then
                    SelectedList = 3
                    ItemSelected = CmbList3.SelectedIndex
                    If ItemSelected < 0 Then
                        ItemSelected = 0
                        SelectedListText = "All Items"
                    Else
                        sItem = CmbList3.Items(CmbList3.SelectedIndex)
                        SelectedListID = sItem.ItemID
                        SelectedListText = LTrim(sItem.Text)
                    End If

                    SelectedListName = ItemCustomList3Name
                End If
            End If
            If OptNone.Checked = True Then
                SelectedList = 0
                SelectedListID = 0
            End If
            ' Validation comes after the check box flags above have already been written back, so
            ' those shared settings keep the new values even though the form stays open here.
            If SelectedList = 0 Then
                sX = "Please indicate which Item List should be used for the report." + vbNewLine
                N = MsgBox(sX, MsgBoxStyle.OkOnly, "Custom List required")
                Exit Sub
            End If

            SelectedItemList = SelectedList

            ' When no customer list is selected, list 1 is assumed and the combo's typed text is
            ' used as its name.
            ItemSelected = CmbCustType.SelectedIndex
            If ItemSelected < 0 Then
                ItemSelected = 0
                SelectedCustList = 1
                SelectedCustListName = CmbCustType.Text
            Else
                sItem = CmbCustType.Items(CmbCustType.SelectedIndex)
                SelectedCustList = sItem.ItemID
                SelectedCustListName = LTrim(sItem.Text)
            End If
        End If

        ExitOkay = True
        Close()
    End Sub
    ''' <summary>
    ''' Scans entries 1 to TotListSub and routes each "I" entry with list number 1, 2 or 3 into the
    ''' matching combo. The first entry seen for a list also supplies that list's caption and puts
    ''' an " All entries" item with ID 0 at the top. For example, three entries for list 2 give
    ''' CmbList2 four items, and its text shows " All entries". Entries with any other type or list
    ''' number are ignored.
    ''' </summary>
    Private Sub FillItemLists()
        Dim SubCust1 As Short
        Dim SubCust2 As Short
        Dim SubCust3 As Short
        Dim ItemName1 As String
        Dim ItemName2 As String
        Dim ItemName3 As String

        Dim TotList As Integer

        SubCust1 = 0 ' This is the entry above the first valid item entry (usually zero)
        SubCust2 = 0
        SubCust3 = 0
        ItemName1 = ""
        ItemName2 = ""
        ItemName3 = ""

        CmbList1.Items.Clear() ' We will add to this list later
        CmbList2.Items.Clear() ' We will add to this list later
        CmbList3.Items.Clear() ' We will add to this list later

        TotList = TotListSub
        For I = 1 To TotList
            If CustomListNbr(I) = 1 And CustomListType(I) = "I" Then
                If SubCust1 = 0 Then
                    ItemName1 = CustomListName(I)
                    Me.CmbList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                Me.CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                SubCust1 = SubCust1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "I" Then
                If SubCust2 = 0 Then
                    ItemName2 = CustomListName(I)
                    Me.CmbList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                Me.CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                SubCust2 = SubCust2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "I" Then
                If SubCust3 = 0 Then
                    ItemName3 = CustomListName(I)
                    Me.CmbList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                Me.CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                SubCust3 = SubCust3 + 1
            End If
        Next I
        ' Each populated combo shows its first item, the " All entries" row. Any error while
        ' setting the text is swallowed.
        Try
            If SubCust1 <> 0 Then
                Me.CmbList1.Text = Me.CmbList1.Items.Item(0).ToString
            End If
            If SubCust2 <> 0 Then
                Me.CmbList2.Text = Me.CmbList2.Items.Item(0).ToString
            End If
            If SubCust3 <> 0 Then
                Me.CmbList3.Text = Me.CmbList3.Items.Item(0).ToString
            End If
        Catch
        End Try

        ' A list with no entries gets a generic caption, and its combo and option button are
        ' disabled so it cannot be chosen.
        If ItemName1 = "" Then
            ItemName1 = "Custom List 1"
        End If
        If ItemName2 = "" Then
            ItemName2 = "Custom List 2"
        End If
        If ItemName3 = "" Then
            ItemName3 = "Custom List 3"
        End If
        Me.LblList1.Text = ItemName1
        Me.LblList2.Text = ItemName2
        Me.LblList3.Text = ItemName3
        If SubCust1 = 0 Then
            Me.CmbList1.Enabled = False
            Me.Opt1.Enabled = False
        End If
        If SubCust2 = 0 Then
            Me.CmbList2.Enabled = False
            Me.Opt2.Enabled = False
        End If
        If SubCust3 = 0 Then
            Me.CmbList3.Enabled = False
            Me.Opt3.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Adds one row per customer list number that has at least one "C" entry. The row is named
    ''' after the first such entry and its ID is the list number, so rows follow the order in which
    ''' lists first appear.
    ''' </summary>
    Private Sub FillCustLists()
        Dim SubCust1 As Short
        Dim SubCust2 As Short
        Dim SubCust3 As Short
        Dim ItemName1 As String
        Dim ItemName2 As String
        Dim ItemName3 As String
        Dim TotList As Integer

        SubCust1 = 0
        SubCust2 = 0
        SubCust3 = 0
        ItemName1 = ""
        ItemName2 = ""
        ItemName3 = ""

        Me.CmbCustType.Items.Clear()

        TotList = TotListSub
        For I = 1 To TotList
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If SubCust1 = 0 Then
                    Me.CmbCustType.Items.Add(New CLstItem(CustomListName(I), 1))
                End If
                SubCust1 = SubCust1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If SubCust2 = 0 Then
                    Me.CmbCustType.Items.Add(New CLstItem(CustomListName(I), 2))
                End If
                SubCust2 = SubCust2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If SubCust3 = 0 Then
                    Me.CmbCustType.Items.Add(New CLstItem(CustomListName(I), 3))
                End If
                SubCust3 = SubCust3 + 1
            End If
        Next I
        Try
            ' Shows the row whose ID equals the saved SelectedCustList; if none matches, the combo
            ' text is left as it was.
            For J As Integer = 0 To Me.CmbCustType.Items.Count - 1
                If CType(Me.CmbCustType.Items.Item(J), CLstItem).ItemID = SelectedCustList Then
                    Me.CmbCustType.Text = Me.CmbCustType.Items.Item(J).ToString
                    Exit For
                End If
            Next J
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Cancel leaves every shared setting untouched and only clears ExitOkay.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Close()
    End Sub
    Private Sub FilterSALEOITM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape acts like Cancel.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Close()
        End If
        ' F1 gets a help context ID from HelpIDAllocate, then opens that topic in the HTML help
        ' file.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Customer mode ignores the item options when OK is pressed, so their group boxes are greyed
    ''' out to match.
    ''' </summary>
    Private Sub OptCust_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptCust.CheckedChanged
        If OptCust.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox4.Enabled = False
        Else
            GroupBox2.Enabled = True
            GroupBox4.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Mirrors OptCust_CheckedChanged: whichever radio button changes, the two group boxes follow
    ''' item mode.
    ''' </summary>
    Private Sub OptItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptItem.CheckedChanged
        If OptItem.Checked Then
            GroupBox2.Enabled = True
            GroupBox4.Enabled = True
        Else
            GroupBox2.Enabled = False
            GroupBox4.Enabled = False
        End If
    End Sub
End Class
