' Collects filter choices for an inventory availability report and stores them in shared
' variables: the promised-date flag, the zero-stock flag, value or quantity, sort order and a
' custom list selection. On load the form sets its radio buttons from those shared values. It then
' fills three combo boxes from the custom list arrays that GetCustomLists makes available, and
' disables any list option whose combo ends up empty. Exit_Renamed writes the choices back, may
' ask for confirmation, then shows PrintOptions and closes only if ExitOkay is true afterwards.
' Command1 and Escape clear ExitOkay and close.
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Math
Imports Microsoft.Web.WebView2.WinForms
Imports System.ComponentModel
Imports Microsoft.Web.WebView2.Core
Friend Class FilterINVAVM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch holder used while scanning combo items for duplicate text in Load; each scan
    ''' replaces the instance created here.
    ''' </summary>
    Dim lstEntry As New CLstItem

    '*********************************************************************
    '*
    '*  Description : FilterINVAR- sets filter choices for Inventory Availability Report
    '*
    '   
    '*********************************************************************
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Clears ExitOkay before closing, the same way the Escape path in KeyDown does.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click

        ' Flags use -1 and 0 rather than 1 and 0 because Load tests them with If and Not; Not -1
        ' is 0, while Not 1 is -2, which would still count as true.
        If OptPromised.Checked Then
            UsePromisedDate = -1
        Else
            UsePromisedDate = 0
        End If

        ' The sense is inverted: with OptStock checked the flag is 0, so Load's Not test
        ' re-selects OptStock next time.
        If OptStock.Checked Then
            IncludeItemsZeroStock = 0
        Else
            IncludeItemsZeroStock = -1 '0ffh
        End If


        ' Exactly one of ShowValue and ShowQty ends up -1.
        If OptValue.Checked Then
            ShowValue = -1             'value
            ShowQty = 0
        Else
            ShowQty = -1
            ShowValue = 0
        End If

        ' All three flags are cleared first, so if no sort button is checked all stay False and
        ' Load falls back to OptCode.
        SortbyItem = False
        SortbyName = False
        SortbyAvailable = False
        If OptCode.Checked Then
            SortbyItem = True
        End If

        If OptName.Checked Then
            SortbyName = True
        End If

        If OptAvailable.Checked Then
            SortbyAvailable = True
        End If


        'Custom List Selection
        SelectedList = 0
        ' With TotListSub at 0 the block below is skipped, leaving no list, ID 0 and empty text;
        ' SelectedListName is not reset here.
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                ' A negative index means nothing is selected, which is treated as All Items with
                ' ID 0.
                iListIndex = CmbList1.SelectedIndex

                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    ' Items are the CLstItem entries added in Load. Picking the " All entries"
                    ' placeholder at index 0 gives ItemID 0, and LTrim turns its text into "All
                    ' entries".
                    sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(CmbList1.Text)
                End If

                SelectedListName = ItemCustomList1Name

            End If

            ' Mirrors the first list branch for the second combo.
            If Opt2.Checked Then
                SelectedList = 2
                iListIndex = CmbList2.SelectedIndex

                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(CmbList2.Text)
                End If

                SelectedListName = ItemCustomList2Name

            End If

            ' Mirrors the first list branch for the third combo.
            If Opt3.Checked Then
                SelectedList = 3
                iListIndex = CmbList3.SelectedIndex


                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(CmbList3.Text)
                End If

                SelectedListName = ItemCustomList3Name

            End If

            ' Choosing no list overrides any values set by the branches above.
            If OptSelectNone.Checked Then
                SelectedList = 0
                SelectedListID = 0
                SelectedListName = "Selection"
                SelectedListText = "All Items"
            End If

            ' The prompt appears only when both values are 0, which happens with OptSelectNone.
            ' Choosing a list's placeholder sets SelectedList to 1–3, so it gets no prompt.
            ' Answering No returns with this form still open.
            If SelectedList = 0 And SelectedListID = 0 And WarnNoListSelected Then
                sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
                sX = sX & "     Do you wish to continue?"
                N = MsgBox(sX, vbYesNo, "Custom List required")
                If N = vbNo Then
                    Exit Sub 'want to Exit
                End If
            End If


        End If

        'end of custom List Selection


        PrintOptions.ShowDialog()
        ' ExitOkay is read after PrintOptions closes. False keeps this form open so the choices
        ' can be changed.
        If ExitOkay Then
            ExitOkay = True
            Me.Close()
        Else
            Exit Sub 'print options cancelled
        End If

    End Sub

    ''' <summary>
    ''' Restores saved choices into the buttons, then builds the three custom list combos from the
    ''' entries of type "I".
    ''' </summary>
    Private Sub FilterINVAVM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim D As Short
        Dim ListreportOn1, ListreportOn2, ListreportOn3 As Short
        Dim iListSubKey As Short
        Dim ListExists As Boolean
        Dim ListDefined1, ListDefined2, ListDefined3 As Short
        Dim iList1, iList2, iList3 As Short

        ' Each group first checks its default button, then overrides it when the saved flag is
        ' nonzero.
        OptOrder.Checked = True
        If UsePromisedDate Then
            OptPromised.Checked = True
        End If

        OptAll.Checked = True
        If Not IncludeItemsZeroStock Then
            OptStock.Checked = True
        End If

        OptQty.Checked = True
        If ShowValue Then
            OptValue.Checked = True
        End If

        OptCode.Checked = True
        If SortbyName Then ' shows zero issue for empty custom lists
            OptName.Checked = True
        End If

        ' This is tested after SortbyName, so if both flags are set the available-quantity option
        ' is applied last.
        If SortbyAvailable Then
            OptAvailable.Checked = True
        End If

        sListType = "I"
        GroupType = "I" 'for display text control type = "intList")

        'Customer List
        'List 1
        D = 0
        ' GetCustomLists is called with D = 0 and type "I". The loop below then reads TotListSub
        ' and the CustomList arrays at indexes 1 to TotListSub.
        sListType = "I" 'group type


        'Get Options
        GetCustomLists(D, sListType, TotListSub, MaxListSub)

        ' Once set to True (-1), the = 0 tests fail, so only the first entry for each list number
        ' sets its label and ItemList name.
        ListDefined1 = 0 'Default
        ListDefined2 = 0 'Default
        ListDefined3 = 0 'Default
        iList1 = 0 'non selectable text put into supplier List
        iList2 = 0 'non selectable text put into supplier List
        iList3 = 0 'non selectable text put into supplier List


        ' Records whether each combo received any entry; used after the loop to enable or disable
        ' Opt1 to Opt3.
        ListreportOn1 = 0
        ListreportOn2 = 0
        ListreportOn3 = 0
        ' Clearing first stops repeated loads from piling up entries.
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()


        ' CustomListNbr picks the combo (1, 2 or 3) for each entry; other numbers are ignored.
        For iNbr = 1 To TotListSub 'try each list number
            If CustomListType(iNbr) = "I" Then

                iListSubKey = CustomListNbr(iNbr)

                'get inventory custom list titles
                If iListSubKey = 1 And ListDefined1 = 0 Then
                    LblList1.Text = CustomListName(iNbr)
                    ListDefined1 = True
                    ItemList1 = CustomListName(iNbr) 'Java version
                ElseIf iListSubKey = 2 And ListDefined2 = 0 Then
                    LblList2.Text = CustomListName(iNbr)
                    ListDefined2 = True
                    ItemList2 = CustomListName(iNbr) 'Java version
                ElseIf iListSubKey = 3 And ListDefined3 = 0 Then
                    LblList3.Text = CustomListName(iNbr)
                    ListDefined3 = True
                    ItemList3 = CustomListName(iNbr) 'Java version
                End If

                If iListSubKey = 1 Then
                    ListExists = False
                    ' A linear scan by text skips duplicates. Two entries both named Red under
                    ' list 1 give one combo item, carrying the first entry's ID.
                    For K = 0 To CmbList1.Items.Count - 1
                        lstEntry = CmbList1.Items(K)
                        If lstEntry.Text = CustomListText(iNbr) Then
                            ListExists = True
                            Exit For
                        End If
                    Next

                    If ((ListExists = False) And (CustomListType(iNbr) = GroupType)) Then
                        ' The first accepted entry is preceded by the " All entries" placeholder
                        ' with ID 0, so index 0 is the placeholder in any non-empty combo.
                        If iList1 = 0 Then
                            'first entry
                            CmbList1.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iList1 = iList1 + 1

                        CmbList1.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        ListreportOn1 = True
                    End If
                End If

                ' Same handling as list 1, for the second combo.
                If iListSubKey = 2 Then
                    ListExists = False
                    For K = 0 To CmbList2.Items.Count - 1
                        lstEntry = CmbList2.Items(K)
                        If lstEntry.Text = CustomListText(iNbr) Then
                            ListExists = True
                            Exit For
                        End If
                    Next

                    If ((ListExists = False) And (CustomListType(iNbr) = GroupType)) Then
                        If iList2 = 0 Then
                            'first entry
                            CmbList2.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iList2 = iList2 + 1

                        CmbList2.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        ListreportOn2 = True
                    End If
                End If

                ' Same handling as list 1, for the third combo.
                If iListSubKey = 3 Then
                    ListExists = False
                    For K = 0 To CmbList3.Items.Count - 1
                        lstEntry = CmbList3.Items(K)
                        If lstEntry.Text = CustomListText(iNbr) Then
                            ListExists = True
                            Exit For
                        End If
                    Next

                    If ((ListExists = False) And (CustomListType(iNbr) = GroupType)) Then
                        If iList3 = 0 Then
                            'first entry
                            CmbList3.Items.Add(New CLstItem(" All entries", 0))
                        End If
                        iList3 = iList3 + 1

                        CmbList3.Items.Add(New CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                        ListreportOn3 = True
                    End If
                End If

            End If
        Next

        'enable lists 
        'select first item in list
        If ListreportOn1 Then
            ' Shows the placeholder text in the combo.
            CmbList1.Text = CmbList1.Items(0).ToString
        Else
            ' Disabling the option keeps an empty combo from being chosen.
            Opt1.Enabled = False
        End If

        If ListreportOn2 Then
            CmbList2.Text = CmbList2.Items(0).ToString
        Else
            Opt2.Enabled = False
        End If

        If ListreportOn3 Then
            CmbList3.Text = CmbList3.Items(0).ToString
        Else
            Opt3.Enabled = False
        End If

        ' Each load starts with no list selected; an earlier list choice is not restored.
        OptSelectNone.Checked = True

    End Sub


    Private Sub FilterINVAVM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '  Cancel operation with Esc key.

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape behaves like Command1: it clears ExitOkay and closes.
            ExitOkay = False
            Me.Close()
        End If

        '**********
        'Show help with F1
        If e.KeyCode = Keys.F1 Then
            ' HelpIDAllocate sets HelpContextID first, and HtmlHelp then opens that topic from
            ' HelpFileName with no owner window (0).
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
        '************
    End Sub
End Class
