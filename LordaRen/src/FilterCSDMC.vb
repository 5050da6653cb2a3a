' Dialog that edits the shared report settings for a customer-by-item listing. Load copies the
' global flags into its check boxes and option buttons, the user changes them, and the
' Exit_Renamed button writes them back to the globals. Sort modes 2 and 3 group by item or by
' customer custom lists, so the accept path calls CmdGroup_Click (which shows DefineGroupODBC)
' until a group definition exists and has been confirmed since the form loaded. ExitOkay is the
' shared result flag, read back after DefineGroupODBC and PrintOptions close. Option Strict Off
' lets the option handlers read eventSender.Checked late-bound.
Option Strict Off
Option Explicit On
Friend Class FilterCSDMC
    Inherits System.Windows.Forms.Form

	'*******************************************************************************************************
	Public Customer As String
	''' <summary>
	''' Short flags used as Booleans; Exit_Renamed_Click writes them and the next Load reads them
	''' back into the check boxes.
	''' </summary>
	Public ExcludeItems As Short
	Public PrintContact As Short
	''' <summary>
	''' Set to True (stored as -1) once the group dialog returns with ExitOkay True. Load and any
	''' change of sort option reset it to 0, so Not GroupConfirmed is True until the user confirms a
	''' group again.
	''' </summary>
	Dim GroupConfirmed As Short

    Private Sub ChkRankOverAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkRankOverAll.CheckStateChanged
        ' Only checking a box clears the other, so the two ranking choices never end up both
        ' checked; the cleared box's handler then does nothing because it is unchecked.
        If ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Checked Then ChkRankPerCust.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub

    Private Sub ChkRankPerCust_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkRankPerCust.CheckStateChanged
        If ChkRankPerCust.CheckState = System.Windows.Forms.CheckState.Checked Then ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub
	'*****************************************************

    Private Sub ChkShipping_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkShipping.CheckStateChanged
        ' Customer groups cannot be combined with shipping addresses, so checking Shipping
        ' disables that sort option. Unchecking re-enables it only when customer custom lists were
        ' found, using the count GetCustomLists left in CustomListsCustomer.
        If ChkShipping.CheckState = System.Windows.Forms.CheckState.Checked Then 
            OptSortCustGroupItem.Enabled = False
        Else
            OptSortCustGroupItem.Enabled = (CustomListsCustomer <> 0)
        End If

    End Sub

	Private Sub CmdGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdGroup.Click
		' The plain customer/item sort has no groups, so it just reports that and keeps SortOption
		' at 1.
		If OptSortCustItem.Checked = True Then 
			iMsgR = MsgBox("No Groups apply to this option", MsgBoxStyle.Information)
			SortOption = 1
			Exit Sub
        End If

		' Refreshes the custom list counts before choosing; if Escape was pressed during the
		' lookup, no group dialog is shown.
		AllEntries = 0
		sListType = "CI"
		GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
		If EscapeKeyPressed = True Then Exit Sub

		If OptSortCustItemGroup.Checked = True Then 
			If CustomListsItem = 0 Then 
				iMsgR = MsgBox("No Custom Lists for Items found")
			Else
				' GroupType tells the shared DefineGroupODBC dialog which kind of list to edit.
				' GroupConfirmed is set only if ExitOkay is True after the dialog closes.
				GroupType = "I"
                DefineGroupODBC.ShowDialog()
                If ExitOkay = True Then
                    GroupConfirmed = True
                End If
			End If
		End If

		If OptSortCustGroupItem.Checked = True Then 
			If CustomListsCustomer = 0 Then 
				iMsgR = MsgBox("No Custom Lists for Customers found")
			Else
				GroupType = "C"
                DefineGroupODBC.ShowDialog()
                If ExitOkay = True Then
                    GroupConfirmed = True
                End If
			End If
		End If

	End Sub

    ''' <summary>
    ''' Cancel button: leaves ExitOkay False so the caller can ignore the settings.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub

    ''' <summary>
    ''' Accept button. Writes every choice back to the globals, checks that a needed group
    ''' definition exists, then chains to PrintOptions. If a radio group has nothing checked, the
    ''' matching globals keep their old values.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		ExitOkay = True
		If OptSortCustItem.Checked = True Then SortOption = 1
		If OptSortCustItemGroup.Checked = True Then SortOption = 2
		If OptSortCustGroupItem.Checked = True Then SortOption = 3
		

		If OptQty.Checked = True Then 
			ShowQty = True
			ShowValue = False
			UnitsOnly = True
			ValueOnly = False
			PrintBoth = False
		ElseIf OptValue.Checked = True Then 
			ShowValue = True
			ShowQty = False
			ValueOnly = True
			UnitsOnly = False
			PrintBoth = False
		ElseIf OptBoth.Checked = True Then 
			ShowQty = True
			ShowValue = True
			UnitsOnly = False
			ValueOnly = False
			PrintBoth = True
        End If
        
		' The checkbox state maps straight onto the global; the item sort below changes only when
		' one of its two buttons is checked.
		If ChkLeft.Checked = True Then
			PrintTotalLeft = True
		Else
			PrintTotalLeft = False
		End If

		'-------------------------------------------------------------------------------

		If SortNbr.Checked = True Then
			SortbyItemCode = True
			SortbyItemName = False
		End If
		If SortName.Checked = True Then
			SortbyItemName = True
			SortbyItemCode = False
        End If

        '-------------------------------------------------------------------------------
		If ChkSummary.Checked = True Then
			SummaryReport = True
			DetailReport = False
		Else
			DetailReport = True
			SummaryReport = False
		End If
		'-------------------------------------------------------------------------------
		If ChkContact.Checked = True Then
			PrintContact = True
		Else
			PrintContact = False
		End If
		'-------------------------------------------------------------------------------
		If ChkExclItem.Checked = True Then
			ExcludeItems = True
		Else
			ExcludeItems = False
		End If
		'-------------------------------------------------------------------------------
		If ChkExclCust.Checked = True Then
			ExcludeCustomers = True
		Else
			ExcludeCustomers = False
        End If
        '-------------------------------------------------------------------------------
        If ChkRankPerCust.Checked = True Then 
			SortByUnitsWithin = True
		Else
			SortByUnitsWithin = False
        End If
        '-------------------------------------------------------------------------------
        If ChkRankOverAll.Checked = True Then
            SortByUnitsOverAll = True
        Else
            SortByUnitsOverAll = False
        End If
		
		' Clears the sort flags before recomputing them, so values from an earlier run cannot
		' carry over into the chosen mode.
		SortbyCustomer = False
		SortbyItem = False
		SortByGroup = False
		UsingCustGroup = False
		UsingItemGroup = False

		If ChkShipping.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			UseShippingAddress = False
		Else
			UseShippingAddress = True
		End If

		If OptSortCustItem.Checked = True Then
			SortbyCustomer = True
			SortOption = 1
		End If

		If OptSortCustItemGroup.Checked = True Then 
			SortbyCustomer = True
			SortByGroup = True
			UsingCustGroup = False
			UsingItemGroup = True
			SortOption = 2
		End If

		If OptSortCustGroupItem.Checked = True Then 
			' Refuses the mode here but returns with the form still open. Everything above has
			' already been written to the globals, and ExitOkay is still True.
			If UseShippingAddress Then
				N = MsgBox("Sorry - you can't use Customer groups with Shipping addresses", MsgBoxStyle.OKCancel)
				Exit Sub
			Else
				SortbyCustomer = True
				SortByGroup = True
				UsingCustGroup = True
				UsingItemGroup = False
				SortOption = 3
			End If
		End If

		' Example: mode 3 with GroupDefinitionCustomer already filled but GroupConfirmed 0 (first
		' accept after Load) still opens the group dialog. If the definition is still empty
		' afterwards, the report falls back to mode 1 and ExitOkay False keeps the form open.
		If SortByGroup = True Then
			If UsingCustGroup Then
				If GroupDefinitionCustomer = "" Or Not GroupConfirmed Then
					Call CmdGroup_Click(CmdGroup, New System.EventArgs())
					If GroupDefinitionCustomer = "" Then
						SortByGroup = False
						SortOption = 1
						ExitOkay = False
					End If
				End If
			End If

			If UsingItemGroup Then
				If GroupDefinitionItem = "" Or Not GroupConfirmed Then
					' CmdGroup_Click leaves ExitOkay as the group dialog set it, so cancelling
					' that dialog also stops the check at the end of this method.
					Call CmdGroup_Click(CmdGroup, New System.EventArgs())
					If GroupDefinitionItem = "" Then
						SortByGroup = False
						SortOption = 1
						ExitOkay = False
					End If
				End If
			End If

			' ChkSummGrp is enabled only in customer-group mode, but its state is read for either
			' group mode.
			If ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked Then
				SummariseGroups = True
			Else
				SummariseGroups = False
			End If
		Else
			SummariseGroups = False
		End If

		' PrintOptions is a second step that may still cancel, so ExitOkay is tested again after
		' it and the form closes only if it stays True.
		If ExitOkay = False Then Exit Sub
		PrintOptions.ShowDialog()
		If ExitOkay = False Then Exit Sub
		Me.Close()
	End Sub

    Private Sub FilterCSDMC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Default choice for when SortOption is not 1, 2 or 3; a valid SortOption overrides it
        ' below.
        OptSortCustItem.Checked = True

        If SortOption = 1 Then OptSortCustItem.Checked = True
        If SortOption = 2 Then OptSortCustItemGroup.Checked = True
        If SortOption = 3 Then OptSortCustGroupItem.Checked = True
		If SummaryReport = True Then
			ChkSummary.Checked = True
		Else
			ChkSummary.Checked = False
		End If

        If UseShippingAddress = 0 Then
            ChkShipping.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkShipping.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If ExcludeItems = False Then
            ChkExclItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkExclItem.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If PrintContact = False Then
            ChkContact.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkContact.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ' A "both" setting also has ShowQty True, so OptQty is checked first and then OptBoth
        ' replaces it.
        If ShowQty Then
            OptQty.Checked = True
        Else
            OptValue.Checked = True
        End If

        If PrintBoth Then
            OptBoth.Checked = True
        Else
            OptBoth.Checked = False
        End If

        If PrintTotalLeft Then
            ChkLeft.Checked = True
        Else
            ChkLeft.Checked = False
        End If

        SortNbr.Checked = True
        If SortbyItemName = True Then SortName.Checked = True

        ' If both ranking globals are True, the overall ranking wins because it is applied last.
        If SortByUnitsWithin = True Then
            ChkRankPerCust.CheckState = System.Windows.Forms.CheckState.Checked
            ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkRankPerCust.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If SortByUnitsOverAll = True Then
            ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Checked
            ChkRankPerCust.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkRankOverAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Forces a fresh group confirmation on the first accept after each load.
        GroupConfirmed = False

        AllEntries = 0
        sListType = "CI"
        ' Counts the customer and item custom lists; a sort mode whose kind has none is disabled.
        ' An Escape here skips the remaining setup, including the exclusion, group summary and
        ' help settings.
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed = True Then Exit Sub
        If CustomListsCustomer = 0 Then OptSortCustGroupItem.Enabled = False
        If CustomListsItem = 0 Then OptSortCustItemGroup.Enabled = False

        If ExcludeCustomers Then
            ChkExclCust.Checked = True
        Else
            ChkExclCust.Checked = False
        End If

        If SummariseGroups = True Then
            ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkSummGrp.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        Call HelpIDAllocate.AssignHelpID(1000)
        ' 1000 is the number of this form in the helpfile.
        ' This sub is in HelpIdAllocate, and it sets HelpContextID
        ' to be 1000 for this form.  We then reset this
        HelpContextID = HelpContextID

    End Sub


    Private Sub OptSortCustItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortCustItem.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked; this guard makes only the newly
        ' checked button act.
        If eventSender.Checked Then
            If OptSortCustItem.Checked = True Then
                ChkShipping.Enabled = True
                ChkSummGrp.Enabled = False
            End If
        End If
    End Sub

    Private Sub OptSortCustItemGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortCustItemGroup.CheckedChanged
        If eventSender.Checked Then
            If OptSortCustItemGroup.Checked = True Then
                ChkShipping.Enabled = True
                ChkSummGrp.Enabled = False
                ' A new group mode needs a new confirmation before the accept path will skip the
                ' group dialog.
                GroupConfirmed = 0
            End If
        End If
    End Sub

    Private Sub OptSortCustGroupItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortCustGroupItem.CheckedChanged
        If eventSender.Checked Then
            If OptSortCustGroupItem.Checked = True Then
                ' Mirrors the shipping rule: customer groups turn off the shipping choice and
                ' allow group summaries.
                ChkShipping.Enabled = False
                ChkSummGrp.Enabled = True
                GroupConfirmed = 0
            End If
        End If
    End Sub

	Private Sub OptValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub ChkShipping_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShipping.CheckedChanged

	End Sub

	Private Sub ChkRankPerCust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRankPerCust.CheckedChanged

	End Sub

	Private Sub ChkExclItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkExclItem.CheckedChanged
		' Excluding items forces value-only output. Example: with Summary checked, unchecking this
		' box still leaves OptBoth disabled, because it is re-enabled only when both boxes are
		' clear.
		If ChkExclItem.Checked = True Then
			OptValue.Checked = True
			OptBoth.Enabled = False
		Else
			OptBoth.Enabled = Not ChkSummary.Checked
		End If
	End Sub

	Private Sub ChkSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSummary.CheckedChanged

		' Same rule as the exclude-items box: either box forces value output, and Both returns
		' only when both are unchecked.
		If ChkSummary.Checked = True Then
			OptValue.Checked = True
			OptBoth.Enabled = False
		Else
			OptBoth.Enabled = Not ChkExclItem.Checked
		End If

	End Sub

	Private Sub FilterCSDMC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Escape acts like Cancel. F1 assigns the form's help context and opens that topic in the
		' help file.
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			Call HelpIDAllocate.AssignHelpID(HelpContextID)
			Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub

End Class
