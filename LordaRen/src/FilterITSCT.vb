' Lets the user set a top-percent cutoff, one of two options stored in CustPCOption, and
' optionally one entry from one of three customer custom lists, then opens the PrintOptions
' dialog. Load copies the shared settings into the controls and calls FillLists to fill the three
' combos from the shared CustomList arrays. The Exit_Renamed button writes the choices back to
' those shared settings and resets the sort flags. It closes the form only if ExitOkay is true
' once PrintOptions returns; Command1 clears ExitOkay and closes.
Option Strict Off
Option Explicit On
Public Class FilterITSCT
    Inherits System.Windows.Forms.Form

    Private Sub FilterITSCT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' A stored value of 0, of 100 or more, or below 0 is shown as "100".
        If TopPercent > 0 And TopPercent < 100 Then
            TxtPC.Text = CStr(TopPercent)
        Else
            TxtPC.Text = "100"
        End If
        If CustPCOption = 1 Then
            OptCustNbr.Checked = True
        Else : OptCustPC.Checked = True
        End If
        ' FillLists runs first so lists with no entries are already disabled before a saved
        ' SelectedList is applied.
        FillLists()
        OptNone.Checked = True
        If SelectedList = 1 Then
            Opt1.Checked = True
        End If
        If SelectedList = 2 Then
            Opt2.Checked = True
        End If
        If SelectedList = 3 Then
            Opt3.Checked = True
        End If
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Every run starts from a name sort with the customer sales filter cleared.
        SortbyName = True
        SortbyCustID = False
        SortbySales = False
        SortByGroup = False
        SalesByCustomer = "" : CustomerSales = -1
        If TxtPC.Text <> "" Then
            ' Val reads only the leading number, so "50%" gives 50 and "abc" gives 0, which the
            ' range check turns into 100.
            TopPercent = Val(TxtPC.Text)
            If TopPercent < 1 Or TopPercent > 100 Then TopPercent = 100
        Else : TopPercent = 100
        End If
        If OptCustNbr.Checked Then CustPCOption = 1 Else CustPCOption = 2
        ' The list choice is read only when custom list entries exist.
        If TotListSub > 0 Then
            Dim N As Short
            If Opt1.Checked Then
                SelectedList = 1
                N = CmbList1.SelectedIndex
                ' With nothing selected, the ID is 0 with the text "All Customers". Picking the "
                ' All entries" row also gives ID 0, but with the text "All entries".
                If N < 0 Then
                    N = 0 : SelectedListID = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CType(CmbList1.Items(CmbList1.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    ' LTrim removes the leading space that FillLists puts on the " All entries"
                    ' row.
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList1Name
            End If
            If Opt2.Checked Then
                N = CmbList2.SelectedIndex
                SelectedList = 2
                If N < 0 Then
                    N = 0 : SelectedListID = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CType(CmbList2.Items(CmbList2.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList2Name
            End If
            If Opt3.Checked Then
                N = CmbList3.SelectedIndex
                SelectedList = 3
                If N < 0 Then
                    N = 0 : SelectedListID = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CType(CmbList3.Items(CmbList3.SelectedIndex), CLstItem)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList3Name
            End If
        End If

        ' Checked after the list options, so "none" overrides them and clears SelectedList and
        ' SelectedListID.
        If OptNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
        End If
        PrintOptions.ShowDialog()
        ' If ExitOkay is false when the print dialog returns, this form stays open for further
        ' changes.
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only type "C" entries numbered 1 to 3 are used. The first entry for each number adds an "
    ''' All entries" row with ID 0 and supplies that list's label. For example, two entries numbered
    ''' 2 give CmbList2 three rows and a count of 2.
    ''' </summary>
    Private Sub FillLists()

        Dim Customlist1Count As Short = 0
        Dim CustomList2Count As Short = 0
        Dim CustomList3Count As Short = 0
        Dim Clist1Name As String = ""
        Dim Clist2Name As String = ""
        Dim Clist3Name As String = ""

        Customlist1Count = 0 : CustomList2Count = 0 : CustomList3Count = 0

        CmbList1.Items.Clear() : CmbList2.Items.Clear() : CmbList3.Items.Clear()

        For I = 1 To TotListSub

            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If Customlist1Count = 0 Then
                    Clist1Name = CustomListName(I)
                    CmbList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                Customlist1Count = Customlist1Count + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If CustomList2Count = 0 Then
                    Clist2Name = CustomListName(I)
                    CmbList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                CustomList2Count = CustomList2Count + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If CustomList3Count = 0 Then
                    Clist3Name = CustomListName(I)
                    CmbList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                CustomList3Count = CustomList3Count + 1
            End If
        Next I
        Try
            ' A nonzero count counts as True here, so each filled combo shows its first row. Any
            ' error is ignored.
            If Customlist1Count Then CmbList1.Text = CmbList1.Items(0).ToString
            If CustomList2Count Then CmbList2.Text = CmbList2.Items(0).ToString
            If CustomList3Count Then CmbList3.Text = CmbList3.Items(0).ToString
        Catch
        End Try
        ' Lists with no entries keep a generic label.
        If Clist1Name = "" Then Clist1Name = "Custom List 1"
        If Clist2Name = "" Then Clist2Name = "Custom List 2"
        If Clist3Name = "" Then Clist3Name = "Custom List 3"
        LblList1.Text = Clist1Name : LblList2.Text = Clist2Name : LblList3.Text = Clist3Name
        ' In a single-line If, both statements after Then are conditional, so an empty list
        ' disables both its combo and its option button.
        If Customlist1Count = 0 Then CmbList1.Enabled = False : Opt1.Enabled = False
        If CustomList2Count = 0 Then CmbList2.Enabled = False : Opt2.Enabled = False
        If CustomList3Count = 0 Then CmbList3.Enabled = False : Opt3.Enabled = False
    End Sub

    Private Sub FilterITSCT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = e.KeyCode
        ' Escape closes the form without changing ExitOkay.
        If KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 sets HelpContextID first, then opens that help topic.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0&, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
