' Collects options for an item sales report and stores them in shared variables that are declared
' elsewhere. True is stored as -1 and false as 0 in the numeric flags, so they can be tested with
' If and combined with Or. The Load handler reads the same variables back to set the checkboxes,
' and calls GetCustomLists before deciding which group controls to enable. The check-change
' handlers keep options that exclude each other consistent while the user edits. The OK handler
' validates the choices and writes the flags, then opens PrintOptions modally; it closes the form
' only if ExitOkay comes back True.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class FilterITSM
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Deduction format turns off the standard cost choice but does not untick it, so a standard
	''' cost tick made earlier still reaches UseStandardCost in the OK handler.
	''' </summary>
	Private Sub ChkDeduction_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkDeduction.CheckStateChanged
		If ChkDeduction.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkStdCost.Enabled = False
		Else
			ChkStdCost.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Ticking invoice numbers clears the totals-only option, because totals-only output has no
	''' invoice number column; ChkTotalsOnly does the reverse.
	''' </summary>
	Private Sub ChkInvNo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkInvNo.CheckStateChanged
		If ChkInvNo.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkTotalsOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	Private Sub ChkNewPageGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkItemGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkItemGroup.Enabled = False
		Else
			ChkItemGroup.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Like invoice numbers, a quantity column conflicts with item totals only.
	''' </summary>
	Private Sub ChkQty_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkQty.CheckStateChanged
		If ChkQty.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkTotalsOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	''' <summary>
	''' The column choices only mean something when ChkNoCost is ticked; ticking it also ticks
	''' Sales, so at least one column is selected by default.
	''' </summary>
	Private Sub ChkNoCost_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkNoCost.CheckStateChanged
		If ChkNoCost.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkInvNo.Enabled = True
			ChkQty.Enabled = True
			ChkPrice.Enabled = True
			ChkSales.Enabled = True
			ChkSales.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkInvNo.Enabled = False
			ChkQty.Enabled = False
			ChkPrice.Enabled = False
			ChkSales.Enabled = False
		End If
	End Sub
	Private Sub ChkSumCustGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If ChkItemGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkFilterGrp.Enabled = False
			ChkCustGroup.Enabled = False
		Else
			If CustomListsItem > 0 Then
				ChkFilterGrp.Enabled = True
				ChkCustGroup.Enabled = True
			End If
		End If
	End Sub
	Private Sub ChkSumItemGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If ChkCustGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkFilterGrp.Enabled = False
			ChkItemGroup.Enabled = False
		Else
			ChkFilterGrp.Enabled = True
			If CustomListsCustomer > 0 Then
				ChkItemGroup.Enabled = True
			End If
		End If
	End Sub
	Private Sub ChkTotalsOnly_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkTotalsOnly.CheckStateChanged
		If ChkTotalsOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkInvNo.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	''' <summary>
	''' GroupType is set before the modal group dialog opens. Afterwards the button caption shows
	''' whatever GroupDefinitionCustomer holds.
	''' </summary>
	Private Sub CmdCustGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCustGroup.Click

		GroupType = "C"
		DefineGroupODBC.ShowDialog()
		CmdCustGroup.Text = GroupDefinitionCustomer
	End Sub
	''' <summary>
	''' Both item group buttons set GroupType "I" and read GroupDefinitionItem, so filtering and
	''' reporting by item group share one item group definition.
	''' </summary>
	Private Sub CmdFilterItemGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFilterItemGroup.Click

		GroupType = "I"
		DefineGroupODBC.ShowDialog()
		CmdFilterItemGroup.Text = GroupDefinitionItem
	End Sub
	Private Sub CmdItemGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdItemGroup.Click

		GroupType = "I"
		DefineGroupODBC.ShowDialog()
		CmdItemGroup.Text = GroupDefinitionItem
	End Sub
	''' <summary>
	''' Cancel path: ExitOkay is False, so the OK logic is skipped and the form simply closes.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

		' ITSM
		ExitOkay = False
		Me.Close()
	End Sub
	Private Sub CmdDeduction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDeduction.Click
		DefineDeduction.ShowDialog()
	End Sub

	''' <summary>
	''' Validates the choices, then writes every option to the shared flags. Any failed check exits
	''' early and leaves the form open, with the flags written up to that point kept.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		If (ChkInvoices.Checked = False) And (ChkOrders.Checked = False) Then
			N = MsgBox("Please select Include Invoices or Include Orders", MsgBoxStyle.OkOnly, "Invoices")
			Exit Sub
		End If
		IncludeInvoices = 0
		IncludeOrders = 0
		' IncludeItemOnly ends True unless orders are included. For example, with both boxes
		' ticked the result is IncludeInvoices=-1, IncludeOrders=-1 and IncludeItemOnly=False.
		IncludeItemOnly = True
		If ChkInvoices.Checked Then
			IncludeInvoices = -1
			IncludeItemOnly = True
		End If
		If ChkOrders.Checked Then
			IncludeOrders = -1
			IncludeItemOnly = False
		End If

		' The column flags are reset first, so when ChkNoCost is unticked they all stay 0 whatever
		' their checkboxes show.
		GroupTotalsOnly = 0
		IncludeInvNo = 0
		IncludeQty = 0
		IncludePrice = 0
		IncludeSales = 0
		IncludeGSTCol = 0
		ItemTotalsOnly = 0
		If ChkNoCost.CheckState = System.Windows.Forms.CheckState.Checked Then
			NoCostCols = -1
			If ChkInvNo.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				IncludeInvNo = -1
			End If
			If ChkQty.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				IncludeQty = -1
			End If
			If ChkPrice.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				IncludePrice = -1
			End If
			If ChkSales.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				IncludeSales = -1
			End If
			If ChkGST.Checked Then
				IncludeGSTCol = -1
			End If
		Else
			NoCostCols = 0
		End If
		If ChkClosed.Checked Then
			ClosedSalesOnlyITP = True
		Else
			ClosedSalesOnlyITP = False
		End If
		' If both cost boxes were ticked, the standard cost block below wins and sets UseLastCost
		' back to 0. The CheckedChanged handlers normally stop both from being ticked at once.
		If ChkLastCost.Checked Then
			UseLastCost = -1
			UseStandardCost = 0
		Else
			UseLastCost = 0
		End If
		If ChkStdCost.Checked Then
			UseStandardCost = -1
			UseLastCost = 0
		Else
			UseStandardCost = 0
		End If
		' Totals only overrides the invoice number and price flags read above. For example, InvNo
		' ticked plus TotalsOnly ticked gives IncludeInvNo=0.
		If ChkTotalsOnly.Checked Then
			ItemTotalsOnly = -1
			IncludeInvNo = 0
			IncludePrice = 0
		Else
			ItemTotalsOnly = 0
		End If
		If ChkStdCost.Checked Then
			UseStandardCost = -1
		Else
			UseStandardCost = 0
		End If
		If ChkPeriod.Checked Then
			IncludeUnitSales = -1
		Else
			IncludeUnitSales = 0
		End If
		If OptMonth.Checked Then
			FilterITSC.UnitSalePeriod = "M"
		Else
			FilterITSC.UnitSalePeriod = "W"
		End If
		If ChkNewPageGroup.Checked Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If
		PrintToFile = -1
		PrintToPrinter = 0
		' The deduction setting is written both to DefineDeduction's own field and to the shared
		' DeductionFormat, and Load restores it from the DefineDeduction field.
		If ChkDeduction.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
			DefineDeduction.DeductionFormat = -1
			DeductionFormat = -1
		Else
			DefineDeduction.DeductionFormat = 0
			DeductionFormat = 0
		End If
		SortByLocation = False
		SummariseByLocation = False
		' If the filter box is ticked but no item group is defined yet, the group dialog opens
		' through the button handler, which also updates the button caption.
		If ChkFilterGrp.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
			FilterByItemGroup = -1
			If GroupDefinitionItem = "" Then
				CmdFilterItemGroup_Click(CmdFilterItemGroup, New System.EventArgs())
			End If
		Else
			FilterByItemGroup = 0
		End If
		If ChkShipAddr.Checked Then
			UseShippingAddress = -1
		Else
			UseShippingAddress = 0
		End If
		ReportByItemGroup = 0
		ReportByCustGroup = 0
		If ChkItemGroup.Checked Then
			ReportByItemGroup = -1
			If GroupDefinitionItem = "" Then CmdItemGroup_Click(CmdItemGroup, New System.EventArgs())
		End If
		' Customer grouping applies only when a new page per group is off. The chosen definition
		' name is looked up in CustomListName(1..TotListSub) to find its list number, and a name
		' that is not found blocks the report.
		If ChkCustGroup.Checked Then
			If NewPageFlag = 0 Then
				ReportByCustGroup = -1
				If GroupDefinitionCustomer = "" Then CmdCustGroup_Click(CmdCustGroup, New System.EventArgs())
				Okay = False
				For I = 1 To TotListSub
					If CustomListName(I) = GroupDefinitionCustomer Then
						SelectedList = CustomListNbr(I)
						Okay = True
						Exit For
					End If
				Next I
				If Not Okay Then
					N = MsgBox("Please select a Customer Group")
					Exit Sub
				End If
			Else
				ReportByCustGroup = 0
			End If
		End If
		' Both flags are -1 or 0, so a bitwise Or acts as a logical Or here. If a customer group
		' was also chosen, this lookup overwrites SelectedList with the item group's list number.
		If FilterByItemGroup Or ReportByItemGroup Then
			Okay = False
			For I = 1 To TotListSub
				If CustomListName(I) = GroupDefinitionItem Then
					SelectedList = CustomListNbr(I)
					Okay = True
					Exit For
				End If
			Next I
			If Not Okay Then
				N = MsgBox("Please select an Item Group")
				Exit Sub
			End If
		End If
		SortbyItem = False
		SortbyName = False
		If OptSortItem.Checked Then
			SortbyItem = True
		End If
		If OptSortName.Checked Then
			SortbyName = True
		End If
		If ChkGroupTotals.Checked Then
			GroupTotalsOnly = -1
		Else
			GroupTotalsOnly = 0
		End If

		' PrintOptions is modal, and ExitOkay is read right after it returns. If ExitOkay is not
		' True, the form stays open so the user can change options.
		PrintOptions.ShowDialog()

		If Not ExitOkay Then
			Exit Sub
		End If
		ExitOkay = True      'user has pressed Print or Screen button
		Me.Close()
	End Sub
	''' <summary>
	''' Restores the form from the shared variables. Invoices are always ticked on open. Setting
	''' CheckState here also fires the check-change handlers, so controls enabled or disabled by
	''' those handlers end up consistent with the restored values.
	''' </summary>
	Private Sub FilterITSM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		ChkInvoices.Checked = True
		If IncludeOrders Then
			ChkOrders.Checked = True
		End If
		If NoCostCols Then
			ChkNoCost.CheckState = System.Windows.Forms.CheckState.Checked
			ChkInvNo.Enabled = True
			ChkQty.Enabled = True
			ChkPrice.Enabled = True
			ChkSales.Enabled = True
		Else
			NoCostCols = 0
			ChkNoCost.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If UseLastCost Then
			ChkLastCost.Checked = True
		Else
			ChkLastCost.Checked = False
		End If
		If IncludeInvNo Then
			ChkInvNo.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkInvNo.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If IncludeQty Then
			ChkQty.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		If IncludePrice Then
			ChkPrice.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		If IncludeSales Then
			ChkSales.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		If IncludeGSTCol Then
			ChkGST.Checked = True
		Else
			ChkGST.Checked = False
		End If
		If ClosedSalesOnlyITP = True Then
			ChkClosed.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkClosed.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If ItemTotalsOnly Then
			ChkTotalsOnly.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkTotalsOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If UseStandardCost Then
			ChkStdCost.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkStdCost.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If IncludeUnitSales Then
			ChkPeriod.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkPeriod.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If FilterITSC.UnitSalePeriod = "M" Then
			OptMonth.Checked = True
		Else
			OptWeek.Checked = True
		End If
		If NewPageFlag Then
			ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Checked
			ChkItemGroup.Enabled = False
		Else
			ChkNewPageGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkItemGroup.Enabled = True
		End If
		If SortbyName Then
			OptSortName.Checked = True
		Else
			OptSortItem.Checked = True
		End If
		If UseShippingAddress Then
			ChkShipAddr.Checked = True
		Else
			ChkShipAddr.Checked = False
		End If
		If GroupTotalsOnly Then
			ChkGroupTotals.Checked = True
		Else
			ChkGroupTotals.Checked = False
		End If
		' The group checkboxes start unticked. They are ticked again further down only if matching
		' custom lists exist.
		ChkFilterGrp.CheckState = System.Windows.Forms.CheckState.Unchecked
		ChkCustGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
		ChkItemGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
		SortByLocation = False
		SummariseByLocation = False
		' The group and location modes exclude one another, and the earlier block takes
		' precedence. For example, FilterByItemGroup=-1 together with ReportByItemGroup=-1 leaves
		' only filtering, with ReportByItemGroup=0.
		If FilterByItemGroup Then
			SortByLocation = False
			ReportByItemGroup = 0
			ReportByCustGroup = 0
			SummariseByLocation = False
		End If
		If ReportByItemGroup Then
			SortByLocation = False
			FilterByItemGroup = 0
			ReportByCustGroup = 0
			SummariseByLocation = False
		End If
		If ReportByCustGroup Then
			SortByLocation = False
			FilterByItemGroup = 0
			ReportByItemGroup = 0
			SummariseByLocation = False
		End If
		If SortByLocation Then
			FilterByItemGroup = 0
			ReportByItemGroup = 0
			ReportByCustGroup = 0
			SummariseByLocation = False
		End If
		If SummariseByLocation Then
			FilterByItemGroup = 0
			ReportByItemGroup = 0
			ReportByCustGroup = 0
			SortByLocation = False
		End If
		If DefineDeduction.DeductionFormat Then
			ChkDeduction.CheckState = System.Windows.Forms.CheckState.Checked
			DeductionFormat = -1
		Else
			ChkDeduction.CheckState = System.Windows.Forms.CheckState.Unchecked
			DeductionFormat = 0
		End If
		' Loads all custom lists, with no list type given. CustomListsItem and CustomListsCustomer
		' are tested afterwards to decide which group controls are usable.
		AllEntries = True
		sListType = ""
		ExcludeSupplierCustomList = -1
		GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
		If CustomListsItem = 0 Then
		Else
			' With a new page per group, item grouping cannot be reported, but an item group
			' filter can still be restored.
			If NewPageFlag Then
				ChkItemGroup.Enabled = False
				ChkItemGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
				If FilterByItemGroup Then ChkFilterGrp.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				If FilterByItemGroup Then
					ChkFilterGrp.CheckState = System.Windows.Forms.CheckState.Checked
				ElseIf ReportByItemGroup Then
					ChkItemGroup.Checked = True
				End If
			End If
		End If
		If GroupDefinitionItem <> "" Then
			CmdFilterItemGroup.Text = GroupDefinitionItem
			CmdItemGroup.Text = GroupDefinitionItem
		End If
		If GroupDefinitionCustomer <> "" Then
			CmdCustGroup.Text = GroupDefinitionCustomer
		End If
		' With no customer lists, both the customer group checkbox and its button are disabled, so
		' customer grouping cannot be chosen.
		If CustomListsCustomer = 0 Then
			ChkCustGroup.Enabled = False
			CmdCustGroup.Enabled = False
		Else
			If NewPageFlag Then
				ChkItemGroup.Enabled = False
				ChkItemGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			ElseIf ReportByCustGroup Then
				If ReportByCustGroup Then
					ChkCustGroup.Checked = True
				Else
					ChkCustGroup.Checked = False
				End If
			End If
		End If
		' Reset so that closing the form by any route other than a successful OK leaves ExitOkay
		' False.
		ExitOkay = False
		HelpIDAllocate.AssignHelpID(1535)
		HelpContextID = HelpContextID
	End Sub

	Private Sub OptSortNbr_Click()

	End Sub
	''' <summary>
	''' GST is offered only when cost columns are off and a price or sales column is shown.
	''' </summary>
	Private Sub ChkNoCost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkNoCost.CheckedChanged
		If (ChkNoCost.Checked = True) And ((ChkPrice.Checked = True) Or (ChkSales.Checked = True)) Then
			ChkGST.Enabled = True
		Else
			ChkGST.Enabled = False
		End If
	End Sub
	''' <summary>
	''' This handler and the sales one below only enable GST. They do not disable it when the box is
	''' unticked.
	''' </summary>
	Private Sub ChkPrice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPrice.CheckedChanged
		If (ChkPrice.Checked = True) And (ChkNoCost.Checked = True) Then
			ChkGST.Enabled = True
		End If
	End Sub
	Private Sub ChkSales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSales.CheckedChanged
		If (ChkSales.Checked = True) And (ChkNoCost.Checked = True) Then
			ChkGST.Enabled = True
		End If
	End Sub
	''' <summary>
	''' An item group filter excludes both kinds of group report and group totals.
	''' </summary>
	Private Sub ChkFilterGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFilterGrp.CheckedChanged
		If ChkFilterGrp.Checked = True Then
			ChkItemGroup.Enabled = False
			ChkCustGroup.Enabled = False
			ChkGroupTotals.Checked = False
			ChkGroupTotals.Enabled = False
		Else
			ChkItemGroup.Enabled = True
			ChkCustGroup.Enabled = True
			ChkGroupTotals.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Bound to ChkCustGroup despite its name. Reporting by customer group forces group totals on
	''' and locks that box; unticking unlocks group totals and clears it.
	''' </summary>
	Private Sub ChkItemGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCustGroup.CheckedChanged
		If ChkCustGroup.Checked = True Then
			ChkFilterGrp.Checked = False
			ChkFilterGrp.Enabled = False
			ChkGroupTotals.Checked = True
			ChkGroupTotals.Enabled = False
		Else
			ChkFilterGrp.Enabled = True
			ChkGroupTotals.Enabled = True
			ChkGroupTotals.Checked = False
		End If
	End Sub
	''' <summary>
	''' Bound to ChkItemGroup. Reporting by item group locks out the item group filter.
	''' </summary>
	Private Sub ChkCustGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkItemGroup.CheckedChanged
		If ChkItemGroup.Checked = True Then
			ChkFilterGrp.Checked = False
			ChkFilterGrp.Enabled = False
		Else
			ChkFilterGrp.Enabled = True
			ChkItemGroup.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Resets the caption on every deduction change, whichever way the box moved.
	''' </summary>
	Private Sub ChkDeduction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDeduction.CheckedChanged
		ChkTotalsOnly.Text = "Print Item totals only"
	End Sub
	''' <summary>
	''' Last cost and standard cost exclude each other. Ticking either one clears the other, and
	''' clearing one changes nothing.
	''' </summary>
	Private Sub ChkLastCost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLastCost.CheckedChanged
		If ChkLastCost.Checked Then
			ChkStdCost.Checked = False
		End If
	End Sub
	Private Sub ChkStdCost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkStdCost.CheckedChanged
		If ChkStdCost.Checked Then
			ChkLastCost.Checked = False
		End If
	End Sub
	''' <summary>
	''' Totals only clears and locks the invoice number and price boxes. Unticking it re-ticks both,
	''' so any earlier choice for them is not kept.
	''' </summary>
	Private Sub ChkTotalsOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTotalsOnly.CheckedChanged
		If ChkTotalsOnly.Checked Then
			ChkInvNo.Checked = False
			ChkInvNo.Enabled = False
			ChkPrice.Checked = False
			ChkPrice.Enabled = False
		Else
			ChkInvNo.Checked = True
			ChkInvNo.Enabled = True
			ChkPrice.Checked = True
			ChkPrice.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Escape closes without touching ExitOkay, so it keeps the False set in Load, unless a
	''' PrintOptions run that returned True without closing the form was followed by Escape. F1
	''' shows help for this form's context ID.
	''' </summary>
	Private Sub FilterITSM_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Select Case e.KeyCode
			Case System.Windows.Forms.Keys.Escape
				Me.Close()
			Case System.Windows.Forms.Keys.F1

				HelpIDAllocate.AssignHelpID(HelpContextID)
				HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End Select

	End Sub
End Class
