Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
''' <summary>
''' Collects the report choices into shared settings; ExitOkay tells the caller whether the report
''' should run.
''' </summary>
Friend Class FilterINVLCN
    Inherits System.Windows.Forms.Form
    Public ActiveGroup As Short
    Public ExcludeNoOrders As Short
    Public ZeroSale As Short
    Dim AlreadyThere As Short
    Dim iActiveItems1 As Short
    Dim iActiveItems2 As Short
    Dim iActiveItems3 As Short
    Dim iList1Named As Short
    Dim iList2Named As Short
    Dim iList3Named As Short
    Dim iListNbr As Short
    Dim iNbrLst1 As Short
    Dim iNbrLst2 As Short
    Dim iNbrLst3 As Short
    Dim oLstItem As New DataTransfer.CLstItem 'object to hold custom list Items for ComboBox list items
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' False tells the caller not to print.
        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click


        ' Both sort flags are cleared first so exactly one is left set from the radio pair.
        SortByLocnItem = False
        SortByLocation = False
        If OptSortLocn.Checked = True Then
            SortByLocation = True
            ' NewPageFlag is only updated for location sort; with item sort it keeps its earlier
            ' value.
            If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' -1 is the VB True value, so later tests such as "If NewPageFlag" read it as set.
                NewPageFlag = -1
            Else
                NewPageFlag = 0
            End If
        End If
        If OptSortItem.Checked = True Then
            SortByLocnItem = True
        End If

        UsePriorDate = 0
        If OptPrior.Checked = True Then
            UsePriorDate = -1
        End If

        ' Available and margins are exclusive: one is -1 and the other 0.
        ShowAvailable = -1
        ShowMargins = 0
        If OptMargins.Checked = True Then
            ShowMargins = -1
            ShowAvailable = 0
        End If

        'CODE ADDED IN  V4.2
        'code to handle selected Location from combo box
        sItem = CmbLocn.Items(CmbLocn.SelectedIndex) 'get current selected item
        ' ItemID 0 is the " All Locations" entry and means no location filter; any other ItemID is
        ' the subscript into Locn_Code.
        LocnSub = sItem.ItemID
        If LocnSub = 0 Then
            SelectedLocationCode = ""
        Else
            SelectedLocationCode = Locn_Code(LocnSub)
        End If
        'end of new code

        'code added in v4.2
        sItem = CmbLstLevel.Items(CmbLstLevel.SelectedIndex) 'get current selected item
        ' Price level items carry ItemIDs 1 to 6; an ID of 0 falls back to level 1.
        N = sItem.ItemID
        If N = 0 Then
            SelectedPriceLevel = 1
        Else
            SelectedPriceLevel = N
        End If


        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""

        ' With no custom lists loaded, SelectedList stays 0, which means no list filter.
        If TotListSub > 0 Then 'CODE ADDED IN V4.2
            If Opt1.Checked = True Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                'code added in v4.2
                If iListIndex < 0 Then
                    ' Nothing picked in the combo is treated like " All entries": SelectedListID
                    ' stays 0.
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                'end of new code
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked = True Then
                SelectedList = 2
                iListIndex = CmbList2.SelectedIndex
                'code added in v4.2
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                'end of new code
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                iListIndex = CmbList3.SelectedIndex
                'code added in v4.2
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                'end of new code
                SelectedListName = ItemCustomList3Name
            End If
        End If

        PrintOptions.ShowDialog()
        ' PrintOptions sets ExitOkay; if it comes back False this dialog stays open so the choices
        ' can be changed.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True

        Me.Close()

    End Sub

    Private Sub FilterINVLCN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' Defaults to sorting by location when neither flag has been set.
        If SortByLocnItem = False And SortByLocation = False Then
            SortByLocation = True
            SortByLocnItem = False
        End If

        If SortByLocnItem = True Then
            OptSortItem.Checked = True
            ChkNewPage.Enabled = False
        ElseIf SortByLocation = True Then
            OptSortLocn.Checked = True
            ChkNewPage.Enabled = True
            If NewPageFlag = 0 Then
                ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
            Else
                ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        End If

        ' Today is checked first so the pair always has one choice; a nonzero UsePriorDate then
        ' overrides it.
        OptToday.Checked = True
        If UsePriorDate Then OptPrior.Checked = True

        OptAvail.Checked = True
        If ShowMargins Then OptMargins.Checked = True

        'CODE ADDED IN V4.2
        CmbLocn.Items.Clear()
        ' " All Locations" is added inside this loop, or after it when TotLocnSub is 0, so it is
        ' always present.
        For I = 1 To TotLocnSub
            'code to populate combo box with location names
            If I = 1 Then
                ' The leading space makes this sort ahead of location names in the sorted combo,
                ' so it lands at index 0.
                CmbLocn.Items.Add(New DataTransfer.CLstItem(" All Locations", 0))
            End If
            ' The ItemID is the location subscript that OK passes to Locn_Code.
            CmbLocn.Items.Add(New DataTransfer.CLstItem(Locn_Name(I), I))
        Next I
        If CmbLocn.Items.Count = 0 Then CmbLocn.Items.Add(New DataTransfer.CLstItem(" All Locations", 0))
        CmbLocn.Text = CmbLocn.Items(0).ToString 'display first entry in combo box in text box
        'end code added

        'code added in V4.2
        ReadPriceLevelNames()
        CmbLstLevel.Items.Clear()
        PriceLevel = 1
        ' Six price levels, numbered 1 to 6.
        Do Until PriceLevel > 6
            CmbLstLevel.Items.Add(New DataTransfer.CLstItem(PriceLevelName(PriceLevel), PriceLevel))
            PriceLevel = PriceLevel + 1
        Loop
        ' A ReqdPriceLevel of 0 means none is set, so level 1 is shown.
        SelectedPriceLevel = ReqdPriceLevel
        If SelectedPriceLevel = 0 Then SelectedPriceLevel = 1
        CmbLstLevel.Text = CmbLstLevel.Items.Item(SelectedPriceLevel - 1).ToString


        'code added in v4.2
        'Assign item lists
        LoadItemCustomLists()
        'end of new code

        OptSelectNone.Checked = True

        ' 1395 is the help context used when F1 is pressed on this form.
        Call HelpIDAllocate.AssignHelpID(1395)
        HelpContextID = HelpContextID

    End Sub


    Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles OptSortItem.CheckedChanged

        ' CheckedChanged fires on both the button being cleared and the one being set; only the
        ' newly checked button acts.
        If eventSender.Checked Then
            If OptSortItem.Checked = True Then
                ChkNewPage.Enabled = False
            End If
        End If


    End Sub

    Private Sub OptSortLocn_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles OptSortLocn.CheckedChanged

        If eventSender.Checked Then
            If OptSortLocn.Checked = True Then
                ChkNewPage.Enabled = True
            End If
        End If

    End Sub

    'code from LoadItemCustomLists procedure moved from LabelsFilterItemLabels module
    Public Sub LoadItemCustomLists()

        ' These Short flags hold False as 0 and True as -1.
        iActiveItems1 = False : iActiveItems2 = False : iActiveItems3 = False
        iList1Named = False : iList2Named = False : iList3Named = False
        iNbrLst1 = 0 : iNbrLst2 = 0 : iNbrLst3 = 0
        sListType = "I"
        GroupType = "I"
        AllEntries = 0 'set to include After All entries option
        ' The loops below read TotListSub and the custom list arrays after this call.
        Call GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        'code added from Form_Load procedure in form LabelsFilterItemLabels
        CmbList1.Items.Clear() 'clear combo box
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        'determine which list names have been set
        For iNbr = 1 To TotListSub
            ' Only the first name found for each list number labels that list.
            If CustomListType(iNbr) = "I" Then
                iListNbr = CustomListNbr(iNbr)
                If iListNbr = 1 And iList1Named = False Then
                    LblList1.Text = CustomListName(iNbr)
                    iList1Named = True
                    ItemList1 = CustomListName(iNbr)
                ElseIf iListNbr = 2 And iList2Named = False Then
                    LblList2.Text = CustomListName(iNbr)
                    iList2Named = True
                    ItemList2 = CustomListName(iNbr)
                ElseIf iListNbr = 3 And iList3Named = False Then
                    LblList3.Text = CustomListName(iNbr)
                    iList3Named = True
                    ItemList3 = CustomListName(iNbr)
                End If
            End If
        Next iNbr

        ' A list with no name found gets a numbered default label.
        If LblList1.Text = "" Then LblList1.Text = "Custom List #1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List #2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List #3"

        'add custom list values to combo boxes if Item lists
        For iNbr = 1 To TotListSub
            If CustomListType(iNbr) = "I" Then
                iListNbr = CustomListNbr(iNbr)
                If iListNbr = 1 Then
                    ' A value whose text is already in the combo is skipped, so each text appears
                    ' once per list.
                    AlreadyThere = 0 'initialize private variable

                    'check to see if custom list entry already in combo box
                    For K = 0 To CmbList1.Items.Count - 1
                        oLstItem = CmbList1.Items.Item(K)
                        If oLstItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K 'check next entry in combo box

                    'if selected group type matches and isn't already in combo box, then add it
                    If AlreadyThere = False And _
                    CustomListType(iNbr) = GroupType Then

                        'add "All Entries" option if 1st custom list value added to control
                        If iNbrLst1 = 0 Then
                            ' The leading space sorts this first in the sorted combo; ItemID 0
                            ' means no list value filter.
                            CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst1 = iNbrLst1 + 1
                        CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems1 = True
                    End If
                End If
                If iListNbr = 2 Then
                    AlreadyThere = 0 'initialize private variable

                    'check to see if custom list entry already in combo box
                    For K = 0 To CmbList2.Items.Count - 1
                        oLstItem = CmbList2.Items.Item(K)
                        If oLstItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K 'check next entry in combo box

                    'if selected group type matches and isn't already in combo box, then add it
                    If AlreadyThere = False And _
                    CustomListType(iNbr) = GroupType Then

                        'add "All Entries" option if 1st custom list value added to control
                        If iNbrLst2 = 0 Then
                            CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst2 = iNbrLst2 + 1
                        CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems2 = True
                    End If
                End If
                If iListNbr = 3 Then
                    AlreadyThere = 0 'initialize private variable

                    'check to see if custom list entry already in combo box
                    For K = 0 To CmbList3.Items.Count - 1
                        oLstItem = CmbList3.Items.Item(K)
                        If oLstItem.Text = CustomListText(iNbr) Then
                            AlreadyThere = True
                            Exit For
                        End If
                    Next K 'check next entry in combo box

                    'if selected group type matches and isn't already in combo box, then add it
                    If AlreadyThere = False And _
                    CustomListType(iNbr) = GroupType Then

                        'add "All Entries" option if 1st custom list value added to control
                        If iNbrLst3 = 0 Then
                            CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        iNbrLst3 = iNbrLst3 + 1
                        CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        iActiveItems3 = True
                    End If
                End If
            End If
        Next iNbr

        If CmbList1.Text = "" And iActiveItems1 Then CmbList1.Text = "All Entries"
        If CmbList2.Text = "" And iActiveItems2 Then CmbList2.Text = "All Entries"
        If CmbList3.Text = "" And iActiveItems3 Then CmbList3.Text = "All Entries"


        'display existing entries in text boxes - use first entry in combo box
        If iActiveItems1 Then
            ' Index 0 is the " All entries" item, so the list opens unfiltered.
            CmbList1.Text = CmbList1.Items(0).ToString 'display first entry in combo box in text box
        Else
            ' A list with no values cannot be chosen, so its combo is never read empty through
            ' Opt1.
            Opt1.Enabled = False
        End If
        'display existing entries in text boxes - use first entry in combo box
        If iActiveItems2 Then
            CmbList2.Text = CmbList2.Items(0).ToString 'display first entry in combo box in text box
        Else
            Opt2.Enabled = False
        End If
        'display existing entries in text boxes - use first entry in combo box
        If iActiveItems3 Then
            CmbList3.Text = CmbList3.Items(0).ToString 'display first entry in combo box in text box
        Else
            Opt3.Enabled = False
        End If
        'end of code added

    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see Escape and F1 before the focused control.
    ''' </summary>
    Private Sub FilterINVLCN_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape closes without touching ExitOkay, so it keeps whatever value it already had.
            Me.Close()
        End If

        If e.KeyCode = Keys.F1 Then
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub
End Class
