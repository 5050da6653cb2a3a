' Builds three drop-downs from the shared custom-list arrays and lets the user pick one entry from
' whichever list's option button is checked. FillLists runs on load and fills each combo with a
' placeholder at index 0, then the matching entries. It also labels each combo with its list name
' and disables any list that has no entries. Exit_Renamed copies the chosen list number, ID and
' text into shared variables and sets ExitOkay to True before closing. Command1 sets ExitOkay to
' False, and Escape closes the form without changing it.
Imports System.Type
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Services.Data
Imports MYOB.AccountRight.SDK.Extensions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Friend Class FilterRAW2

    Private Sub FilterRAW2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FillLists()
    End Sub
    Private Sub FillLists()
        Dim Cust As Short
        Dim Supp As Short
        Dim Misc As Short
        Dim LstName1 As String
        Dim LstName2 As String
        Dim LstName3 As String
        Cust = 0 'Customer list counter
        Supp = 0 'Supplier list counter
        Misc = 0 'Misc list counter

        LstName1 = ""
        LstName2 = ""
        LstName3 = ""

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        ' Entries are read from index 1 to TotListSub. Only type "C" entries numbered 1 to 3 are
        ' used, and all others are skipped.
        For I = 1 To TotListSub

            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                ' The first matching entry for a list supplies that list's name and adds the
                ' placeholder with ID 0. For example, if entries 4 and 5 both belong to list 2,
                ' entry 4's name becomes the label and CmbList2 holds the placeholder, entry 4 and
                ' entry 5 at indexes 0, 1 and 2.
                If Cust = 0 Then
                    LstName1 = CustomListName(I)
                    CmbList1.Items.Add(New DataTransfer.CLstItem(" Select an entry ...", 0))
                End If
                CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Cust += 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If Supp = 0 Then
                    LstName2 = CustomListName(I)
                    CmbList2.Items.Add(New DataTransfer.CLstItem(" Select an entry ...", 0))
                End If
                CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Supp += 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If Misc = 0 Then
                    LstName3 = CustomListName(I)
                    CmbList3.Items.Add(New DataTransfer.CLstItem(" Select an entry ...", 0))
                End If
                CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                Misc += 1
            End If

        Next
        ' The placeholder text is shown only in lists that got entries. Any error here is
        ' swallowed, and N is reset to 0.
        Try
            If Cust <> 0 Then
                CmbList1.Text = CmbList1.Items(0).ToString
            End If
            If Supp <> 0 Then
                CmbList2.Text = CmbList2.Items(0).ToString
            End If
            If Misc <> 0 Then
                CmbList3.Text = CmbList3.Items(0).ToString
            End If

        Catch ex As Exception

            N = 0
        End Try

        ' A list with no matching entries keeps a generic label.
        If LstName1 = "" Then LstName1 = "Custom List 1"
        If LstName2 = "" Then LstName2 = "Custom List 2"
        If LstName3 = "" Then LstName3 = "Custom List 3"
        LblList1.Text = LstName1
        LblList2.Text = LstName2
        LblList3.Text = LstName3
        ' Disabling the option button too means an empty list can't be chosen.
        If Cust = 0 Then
            CmbList1.Enabled = False
            Opt1.Enabled = False
        End If
        If Supp = 0 Then
            CmbList2.Enabled = False
            Opt2.Enabled = False
        End If
        If Misc = 0 Then
            CmbList3.Enabled = False
            Opt3.Enabled = False
        End If
        LblHdg.Text = "Select your custom list setting for Harbourline stores ..."
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' N is shared state. It stays 0 when no option is checked, when nothing is selected (index
        ' -1), or when the placeholder at index 0 is selected, and all of these count as no
        ' choice.
        N = 0
        If Opt1.Checked = True Then
            N = CmbList1.SelectedIndex
            If N < 0 Then N = 0
            If N <> 0 Then
                ' The selected index maps straight to the item. For example, the second real entry
                ' in list 3 sits at index 2, which gives SelectedList 3 and that entry's ID and
                ' text.
                sItem = CType(CmbList1.Items(N), DataTransfer.CLstItem)
                SelectedList = 1
                SelectedListID = sItem.ItemID
                SelectedListText = sItem.Text
            End If
        ElseIf Opt2.Checked = True Then
            N = CmbList2.SelectedIndex
            If N < 0 Then N = 0
            If N <> 0 Then
                sItem = CType(CmbList2.Items(N), DataTransfer.CLstItem)
                SelectedList = 2
                SelectedListID = sItem.ItemID
                SelectedListText = sItem.Text
            End If
        ElseIf Opt3.Checked = True Then
            N = CmbList3.SelectedIndex
            If N < 0 Then N = 0
            If N <> 0 Then
                sItem = CType(CmbList3.Items(N), DataTransfer.CLstItem)
                SelectedList = 3
                SelectedListID = sItem.ItemID
                SelectedListText = sItem.Text
            End If
        End If
        ' The form stays open, and ExitOkay and the Selected values are left unchanged, so the
        ' user can pick again.
        If N = 0 Then
            N = MsgBox("Please select a custom list entry")
            Exit Sub
        End If

        ExitOkay = True
        Me.Close()


    End Sub

    Private Sub FilterRAW2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then

            Me.Close()

        End If
        ' F1 assigns the help context ID first, because the HtmlHelp call that follows opens the
        ' topic for HelpContextID.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            'Help Topic ID


            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If
    End Sub


End Class
