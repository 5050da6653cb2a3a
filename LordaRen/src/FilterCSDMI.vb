' A Windows form for choosing sales report options: quantity, value or both, summary or detail,
' sort order by item, customer or group, ranking and customer exclusion. On load it copies the
' shared settings in AllCommonStuff into the controls, and the Exit_Renamed handler writes them
' back. That handler may run the group definition through CmdGroup_Click, fixes output to an Excel
' file, then shows PrintOptions. AllCommonStuff.ExitOkay is the shared flag that every path sets:
' the form closes with it True only when the group and print dialogs both succeed.
Option Strict Off
Option Explicit On
Public Class FilterCSDMI
	Inherits System.Windows.Forms.Form
    Public Customer As String
    ''' <summary>
    ''' Holds 0 or -1 only. It is set to -1 when the group dialog ends with ExitOkay set, and reset
    ''' on load, at the start of CmdGroup_Click and whenever a group sort option is selected. Exit
    ''' then reopens the group dialog until it is -1.
    ''' </summary>
    Dim GroupConfirmed As Short
	
	Private Sub FilterCSDMI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Default selection, so one sort option is checked even when SortSMOption is not 1 to 3.
		Me.OptSortItemCust.Checked = True
		
		' SortSMOption values 1, 2 and 3 are the same ones Exit_Renamed_Click stores for these
		' three options.
		If AllCommonStuff.SortSMOption = 1 Then OptSortItemCust.Checked = True
		If AllCommonStuff.SortSMOption = 2 Then OptSortItemCustGroup.Checked = True
		If AllCommonStuff.SortSMOption = 3 Then OptSortItemGroupCust.Checked = True
        If AllCommonStuff.SummaryReport = True Then
            Me.ChkSummary.Checked = True
        Else
            Me.ChkSummary.Checked = False
        End If
        If AllCommonStuff.ExcludeCustomers <> 0 Then
            Me.ChkExclCust.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.ChkExclCust.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Quantity wins when both flags are set; if neither is set, the radio buttons are left as
        ' they were.
        If AllCommonStuff.ShowQty <> 0 Then
            Me.OptQty.Checked = True
        ElseIf AllCommonStuff.ShowValue <> 0 Then 
            Me.OptValue.Checked = True
        End If

        If AllCommonStuff.PrintBoth <> 0 Then
            Me.OptBoth.Checked = True
        End If
        If AllCommonStuff.PrintTotalLeft <> 0 Then
            Me.ChkLeft.Checked = True
        Else
            Me.ChkLeft.Checked = False
        End If
        If AllCommonStuff.IncludeSaleOrders <> 0 Then
            Me.ChkInclOrders.Checked = True
        Else
            Me.ChkInclOrders.Checked = False
        End If

        ' Item number is the default; the next line overrides it when the name sort was stored.
        Me.SortNbr.Checked = True
        If AllCommonStuff.SortbyItemName = True Then Me.SortName.Checked = True
        ' The two rank boxes are handled in turn, so if both flags are set, the overall rank,
        ' applied second, is the one left checked.
        If AllCommonStuff.SortByUnitsWithin = True Then
            Me.ChkRankPerItem.CheckState = System.Windows.Forms.CheckState.Checked
            Me.ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            Me.ChkRankPerItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If AllCommonStuff.SortByUnitsOverAll Then
            Me.ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Checked
            Me.ChkRankPerItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            Me.ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        GroupConfirmed = 0
        ' Fetches the "CI" custom lists; afterwards CustomListsItem and CustomListsCustomer are
        ' read to disable group options with no lists behind them.
        AllCommonStuff.AllEntries = 0
        AllCommonStuff.sListType = "CI"
        ODBCRoutines.GetCustomLists(AllCommonStuff.AllEntries, AllCommonStuff.sListType, AllCommonStuff.TotListSub, AllCommonStuff.MaxListSub)
        ' On escape the remaining setup is skipped: group options stay enabled and the help ID is
        ' not assigned.
        If AllCommonStuff.EscapeKeyPressed Then Exit Sub

        If AllCommonStuff.CustomListsItem = 0 Then
            Me.OptSortItemGroupCust.Enabled = False
        End If
        If AllCommonStuff.CustomListsCustomer = 0 Then
            Me.OptSortItemCustGroup.Enabled = False
        End If
        ' -1 is the numeric form of VB True used throughout these shared flags.
        If AllCommonStuff.SummariseGroups = -1 Then
            Me.ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        HelpIDAllocate.AssignHelpID((CShort(1000)))
        AllCommonStuff.HelpContextID = AllCommonStuff.HelpContextID

    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click

        ' Assumed successful; the group and print dialogs below can turn it False.
        AllCommonStuff.ExitOkay = True
        ' These flags are tested against 0 elsewhere in this form, so True and -1 both read as
        ' set.
        If OptQty.Checked Then
            AllCommonStuff.ShowQty = True
            AllCommonStuff.ShowValue = 0
            AllCommonStuff.UnitsOnly = -1
            AllCommonStuff.ValueOnly = 0
            AllCommonStuff.PrintBoth = 0
        ElseIf OptValue.Checked Then 
            AllCommonStuff.ShowValue = True
            AllCommonStuff.ShowQty = 0
            AllCommonStuff.ValueOnly = -1
            AllCommonStuff.UnitsOnly = 0
            AllCommonStuff.PrintBoth = 0
        ElseIf OptBoth.Checked Then
            AllCommonStuff.ShowQty = True
            AllCommonStuff.ShowValue = True
            AllCommonStuff.UnitsOnly = 0
            AllCommonStuff.ValueOnly = 0
            AllCommonStuff.PrintBoth = True
        End If
        If ChkLeft.Checked Then
            AllCommonStuff.PrintTotalLeft = True
        Else
            AllCommonStuff.PrintTotalLeft = 0
        End If
        AllCommonStuff.IncludeSaleOrders = False
        If ChkInclOrders.Checked Then AllCommonStuff.IncludeSaleOrders = True
        ' If neither sort radio is checked, the stored code and name flags are left unchanged.
        If SortNbr.Checked Then
            AllCommonStuff.SortbyItemCode = True
            AllCommonStuff.SortbyItemName = False
        End If
        If SortName.Checked Then
            AllCommonStuff.SortbyItemName = True
            AllCommonStuff.SortbyItemCode = False
        End If

        If ChkRankPerItem.Checked = True Then
            AllCommonStuff.SortByUnitsWithin = True
        Else
            AllCommonStuff.SortByUnitsWithin = 0
        End If

        If ChkRankOverAll.Checked = True Then
            AllCommonStuff.SortByUnitsOverAll = True
        Else
            AllCommonStuff.SortByUnitsOverAll = 0
        End If

        ' Summary and detail are kept exclusive: exactly one of the two is nonzero.
        If ChkSummary.Checked Then
            AllCommonStuff.SummaryReport = True
            AllCommonStuff.DetailReport = 0
        Else
            AllCommonStuff.DetailReport = True
            AllCommonStuff.SummaryReport = 0
        End If
        If ChkExclCust.Checked Then
            AllCommonStuff.ExcludeCustomers = True
        Else
            AllCommonStuff.ExcludeCustomers = False
        End If
        ' All sort and group flags are cleared first, so only the option chosen below stays set.
        AllCommonStuff.SortbyCustomer = False
        AllCommonStuff.SortbyItem = False
        AllCommonStuff.SortByGroup = False
        AllCommonStuff.UsingCustGroup = 0 'False
        AllCommonStuff.UsingItemGroup = 0 'False
        If OptSortItemCust.Checked Then
            AllCommonStuff.SortbyItem = True
            AllCommonStuff.SortOption = 4
            AllCommonStuff.SortSMOption = 1
        End If
        ' The customer-group sort is only honoured without shipping addresses; otherwise that
        ' option leaves every sort flag cleared and SortOption and SortSMOption keep their
        ' previous values.
        If AllCommonStuff.UseShippingAddress = 0 Then
            If OptSortItemCustGroup.Checked Then
                AllCommonStuff.SortbyItem = True
                AllCommonStuff.SortByGroup = True
                AllCommonStuff.UsingCustGroup = True
                AllCommonStuff.UsingItemGroup = 0 'False
                AllCommonStuff.SortOption = 5
                AllCommonStuff.SortSMOption = 2
            End If
        End If
        If OptSortItemGroupCust.Checked Then
            AllCommonStuff.SortbyItem = True
            AllCommonStuff.SortByGroup = True
            AllCommonStuff.UsingCustGroup = 0 'False
            AllCommonStuff.UsingItemGroup = True
            AllCommonStuff.SortOption = 6
            AllCommonStuff.SortSMOption = 3
        End If
        ' Group sorts need a definition. The dialog is reopened when the definition is empty or
        ' not confirmed since the option was chosen.
        If AllCommonStuff.SortByGroup Then
            If AllCommonStuff.UsingCustGroup <> 0 Then
                ' Because GroupConfirmed is 0 or -1, Not gives -1 or 0. For example, with a
                ' definition present and GroupConfirmed 0, the test is (0 Or -1) = -1, so the
                ' dialog opens again.
                If (((AllCommonStuff.GroupDefinitionCustomer = "") = True) Or Not GroupConfirmed) <> 0 Then
                    ' The group dialog shares ExitOkay, so cancelling it can leave ExitOkay False
                    ' even with a definition present; the check before PrintOptions then stops the
                    ' exit.
                    CmdGroup_Click(Me.CmdGroup, New System.EventArgs())
                    ' No definition after the dialog: fall back to the plain item/customer sort (4
                    ' and 1) and keep the form open.
                    If AllCommonStuff.GroupDefinitionCustomer = "" Then
                        AllCommonStuff.SortByGroup = False
                        AllCommonStuff.SortOption = 4 : AllCommonStuff.SortSMOption = 1
                        AllCommonStuff.ExitOkay = False
                    End If
                End If
            End If
            If AllCommonStuff.UsingItemGroup <> 0 Then
                If (((AllCommonStuff.GroupDefinitionItem = "") = True) Or Not GroupConfirmed) <> 0 Then
                    CmdGroup_Click(Me.CmdGroup, New System.EventArgs())
                    If AllCommonStuff.GroupDefinitionItem = "" Then
                        AllCommonStuff.SortByGroup = False
                        AllCommonStuff.SortOption = 4 : AllCommonStuff.SortSMOption = 1
                        AllCommonStuff.ExitOkay = False
                    End If
                End If
            End If
            ' Group summarising is kept only while a group sort is active; every other path stores
            ' 0.
            If ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked Then
                AllCommonStuff.SummariseGroups = -1
            Else
                AllCommonStuff.SummariseGroups = 0
            End If
        Else
            AllCommonStuff.SummariseGroups = 0
        End If

        ' Output always goes to an Excel file, whatever was stored before.
        AllCommonStuff.PrintToFile = -1
        AllCommonStuff.PrintToPrinter = 0
        AllCommonStuff.OutputFileType = "EXCEL"

        ' The form stays open when ExitOkay is False, after a failed group definition or a
        ' cancelled print options dialog, so the user can correct the choice.
        If AllCommonStuff.ExitOkay = False Then Exit Sub
        PrintOptions.ShowDialog()
        ' Checked again because PrintOptions can clear ExitOkay.
        If AllCommonStuff.ExitOkay = False Then Exit Sub


        Me.Close()

    End Sub

    ''' <summary>
    ''' Relabels the rank boxes to match the measure being shown; OptQty_CheckedChanged below is its
    ''' counterpart.
    ''' </summary>
    Private Sub OptValue_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OptValue.CheckedChanged
        If eventSender.Checked Then
            Me.ChkRankPerItem.Text = "Sort by value within Item"
            Me.ChkRankOverAll.Text = "Sort by value all Items"
        End If
    End Sub

    Private Sub OptQty_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OptQty.CheckedChanged
        If eventSender.Checked Then
            Me.ChkRankPerItem.Text = "Sort by units within Item"
            Me.ChkRankOverAll.Text = "Sort by units all Items"
        End If
    End Sub

    ''' <summary>
    ''' Cancel: closes without saving; ExitOkay False tells the caller no report should run.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        AllCommonStuff.ExitOkay = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens DefineGroupODBC for the selected group sort, with GroupType "C" for customer lists and
    ''' "I" for item lists. GroupConfirmed becomes -1 only if ExitOkay is set after the dialog.
    ''' </summary>
    Private Sub CmdGroup_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles CmdGroup.Click
        GroupConfirmed = 0

        If OptSortItemCust.Checked Then
            AllCommonStuff.iMsgR = MsgBox("No Groups apply to this option", MsgBoxStyle.Information)
            ' The plain item/customer option has no groups; SortOption is set to 1 here, not the 4
            ' that Exit_Renamed_Click stores for that option.
            AllCommonStuff.SortOption = 1
        Else
            AllCommonStuff.AllEntries = 0
            AllCommonStuff.sListType = "CI"

            ' Lists are fetched again so the counts checked below are current.
            ODBCRoutines.GetCustomLists(AllCommonStuff.AllEntries, AllCommonStuff.sListType, AllCommonStuff.TotListSub, AllCommonStuff.MaxListSub)

            If OptSortItemCustGroup.Checked Then
                If AllCommonStuff.CustomListsCustomer = 0 Then
                    AllCommonStuff.iMsgR = MsgBox("No Custom Lists for Customers found")
                Else
                    AllCommonStuff.GroupType = "C"
                    DefineGroupODBC.ShowDialog()
                    If AllCommonStuff.ExitOkay Then GroupConfirmed = -1
                End If
            End If
            If OptSortItemGroupCust.Checked Then
                If AllCommonStuff.CustomListsItem = 0 Then
                    AllCommonStuff.iMsgR = MsgBox("No Custom Lists for Items found")
                Else
                    AllCommonStuff.GroupType = "I"
                    DefineGroupODBC.ShowDialog()
                    If AllCommonStuff.ExitOkay Then GroupConfirmed = -1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler and the next keep the two rank boxes exclusive; both may still be unchecked.
    ''' </summary>
    Private Sub ChkRankOverAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRankOverAll.CheckedChanged
        If ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkRankPerItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

    Private Sub ChkRankPerItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRankPerItem.CheckedChanged
        If ChkRankPerItem.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Group summarising is enabled only for the item-group then customer option; the other two
    ''' options disable it.
    ''' </summary>
    Private Sub OptSortItemCust_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OptSortItemCust.CheckedChanged
        If eventSender.Checked Then
            Me.ChkSummGrp.Enabled = False
        End If
    End Sub

    Private Sub OptSortItemCustGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OptSortItemCustGroup.CheckedChanged
        If eventSender.Checked Then
            Me.ChkSummGrp.Enabled = False
            ' Choosing a group option clears confirmation, so Exit reopens the group dialog for
            ' the new option.
            GroupConfirmed = 0
        End If
    End Sub

    Private Sub OptSortItemGroupCust_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OptSortItemGroupCust.CheckedChanged
        If eventSender.Checked Then
            Me.ChkSummGrp.Enabled = True
            GroupConfirmed = 0
        End If
    End Sub

    ''' <summary>
    ''' Excluding customers forces value display and disables Both. Both is enabled again only when
    ''' neither this box nor Summary is checked; ChkSummary_CheckedChanged applies the same rule.
    ''' </summary>
    Private Sub ChkExclCust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkExclCust.CheckedChanged
        If ChkExclCust.Checked = True Then
            OptValue.Checked = True
            Me.OptBoth.Enabled = False
        Else
            Me.OptBoth.Enabled = Not Me.ChkSummary.Checked
        End If
    End Sub

    Private Sub ChkSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSummary.CheckedChanged
        If Me.ChkSummary.Checked = True Then
            OptValue.Checked = True
            Me.OptBoth.Enabled = False
            ' A summary also drops sales orders; unchecking Summary does not restore them.
            Me.ChkInclOrders.Checked = False
        Else
            Me.OptBoth.Enabled = Not Me.ChkExclCust.Checked
        End If
    End Sub

    Private Sub FilterCSDMI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape behaves like Command1: closes with ExitOkay False.
        If e.KeyCode = Keys.Escape Then
            AllCommonStuff.ExitOkay = False
            Me.Close()

        End If
        ' F1 opens HTML help at the form's current help context ID.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If
    End Sub
End Class
