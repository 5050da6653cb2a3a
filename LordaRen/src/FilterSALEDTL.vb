''' <summary>
''' Filter dialog for a sales detail report, working through shared settings. On load it sets the
''' cost-of-sale option and the customer-subtotal box from shared flags, and fills three customer
''' custom-list combos from shared list arrays. On exit it writes the choices back and opens
''' PrintOptions. ExitOkay tells the caller whether to go on, and shared flags use -1 for on and 0
''' for off.
''' </summary>
Public Class FilterSALEDTL
    Inherits System.Windows.Forms.Form 

    ''' <summary>
    ''' Stores every choice before PrintOptions opens, so that dialog and the report read the
    ''' current selection.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        If OptSaleCOS.Checked = True Then
            ' A value of 0 means cost at sale and -1 means standard cost, matching the test in the
            ' Load handler.
            UseStandardCost = 0
        Else
            UseStandardCost = -1
        End If
        If ChkCustTotals.Checked = True Then
            IncludeSubTotals = -1
        Else
            IncludeSubTotals = 0
        End If
        ' Reset first so an earlier run's list choice never survives when no list option is
        ' checked.
        SelectedCustList = 0
        SelectedCustListID = 0
        ' List options are read only when shared list entries exist.
        If TotListSub > 0 Then
            If OptCust1.Checked = True Then
                SelectedCustList = 1
                iListIndex = CShort(CmbCustList1.SelectedIndex)
                ' SelectedIndex is -1 when nothing is chosen, so this gives the "All Items" text
                ' with ID 0. Picking the index 0 placeholder also gives ID 0, but its text becomes
                ' "All entries" once LTrim strips the leading space.
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    sItem = CType(CmbCustList1.Items.Item(CmbCustList1.SelectedIndex), CLstItem)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList1Name
            End If
            If OptCust2.Checked = True Then
                SelectedCustList = 2
                iListIndex = CShort(CmbCustList2.SelectedIndex)
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    sItem = CType(CmbCustList2.Items.Item(CmbCustList2.SelectedIndex), CLstItem)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList2Name
            End If
            If OptCust3.Checked = True Then
                SelectedCustList = 3
                iListIndex = CShort(CmbCustList3.SelectedIndex)
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    sItem = CType(CmbCustList3.Items.Item(CmbCustList3.SelectedIndex), CLstItem)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList3Name
            End If
        End If
        ' The none option wins over any list option, clearing both the list number and the ID.
        If OptCustNone.Checked = True Then
            SelectedCustList = 0
            SelectedCustListID = 0
        End If
        ' PrintOptions is expected to set ExitOkay, and a false result leaves this form open so
        ' the user can change the filter.
        My.Forms.PrintOptions.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        End If
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Cancel path: the caller sees ExitOkay as False.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub FilterSALEDTL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If UseStandardCost <> 0 Then
            OptStdCOS.Checked = True
        Else
            OptSaleCOS.Checked = True
        End If
        ' The box is checked unless IncludeSubTotals is exactly 0, so any nonzero value checks it.
        ChkCustTotals.Checked = True : If IncludeSubTotals = 0 Then ChkCustTotals.Checked = False

        SaleOC_FillCustLists()
    End Sub
    ''' <summary>
    ''' Scans the parallel list arrays from 1 to TotListSub, routing type "C" entries numbered 1, 2
    ''' or 3 to the matching combo. The first entry found for a combo adds an " All entries" item
    ''' with ID 0 at index 0 and supplies the label name. For example, three type "C" entries
    ''' numbered 2 give CmbCustList2 four items.
    ''' </summary>
    Public Sub SaleOC_FillCustLists()
        Dim OCCustComboDB1Cnt As Short
        Dim OCCustComboDB2Cnt As Short
        Dim OCCustComboDB3Cnt As Short
        Dim CustDB1Name As String = ""
        Dim CustDB2Name As String = ""
        Dim CustDB3Name As String = ""
        OCCustComboDB1Cnt = 0
        OCCustComboDB2Cnt = 0
        OCCustComboDB3Cnt = 0

        CmbCustList1.Items.Clear()
        CmbCustList2.Items.Clear()
        CmbCustList3.Items.Clear()
        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If OCCustComboDB1Cnt = 0 Then
                    CustDB1Name = CustomListName(I)
                    CmbCustList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                OCCustComboDB1Cnt = OCCustComboDB1Cnt + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If OCCustComboDB2Cnt = 0 Then
                    CustDB2Name = CustomListName(I)
                    CmbCustList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                OCCustComboDB2Cnt = OCCustComboDB2Cnt + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If OCCustComboDB3Cnt = 0 Then
                    CustDB3Name = CustomListName(I)
                    CmbCustList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                OCCustComboDB3Cnt = OCCustComboDB3Cnt + 1
            End If
        Next I
        Try
            ' Shows the placeholder text in each filled combo, and any exception here is ignored.
            If OCCustComboDB1Cnt <> 0 Then CmbCustList1.Text = CmbCustList1.Items.Item(0).ToString()
            If OCCustComboDB2Cnt <> 0 Then CmbCustList2.Text = CmbCustList2.Items.Item(0).ToString()
            If OCCustComboDB3Cnt <> 0 Then CmbCustList3.Text = CmbCustList3.Items.Item(0).ToString()
        Catch ex As Exception

        End Try

        ' A combo with no entries keeps an empty name, so a generic label is used.
        If CustDB1Name = "" Then CustDB1Name = "Custom List 1"
        If CustDB2Name = "" Then CustDB2Name = "Custom List 2"
        If CustDB3Name = "" Then CustDB3Name = "Custom List 3"
        LblCustList1.Text = CustDB1Name
        LblCustList2.Text = CustDB2Name
        LblCustList3.Text = CustDB3Name

        ' An empty list is disabled together with its option, so the Exit handler cannot select
        ' it.
        If OCCustComboDB1Cnt = 0 Then
            CmbCustList1.Enabled = False
            OptCust1.Enabled = False
        End If
        If OCCustComboDB2Cnt = 0 Then
            CmbCustList2.Enabled = False
            OptCust2.Enabled = False
        End If
        If OCCustComboDB3Cnt = 0 Then
            CmbCustList3.Enabled = False
            OptCust3.Enabled = False
        End If
    End Sub
    Private Sub FilterSALEDTL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without changing ExitOkay.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' The help ID is assigned before HtmlHelp opens the topic for it.
            My.Forms.HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
