''' <summary>
''' Loads the report options from shared variables into the form's controls, and writes the user's
''' choices back when confirmed. The integer flags use -1 for on and 0 for off. The confirm button
''' then opens PrintOptions, and this form closes only if ExitOkay is still True afterwards. Cancel
''' and Escape set ExitOkay to False before closing.
''' </summary>
Public Class FilterSALEINV
	Private Sub FilterSALEINV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		If DetailReport Then
			OptDetail.Checked = True
			GroupBox4.Enabled = False
		Else
			OptSummary.Checked = True
			GroupBox4.Enabled = True
		End If

		If DisplayPurchases <> 0 Then
			ChkDisplayPurch.Checked = True
		Else
			ChkDisplayPurch.Checked = False
		End If

		OptItem.Checked = True
		If sInvoiceType = "A" Then
			OptAll.Checked = True
		End If

		OptSortCust.Checked = True
		' Date sort is shown only for summary reports, because detail mode disables the sort
		' group. A set SortByPercent then overrides it.
		If SortbyDate And Not DetailReport Then
			OptSortDate.Checked = True
		End If
		If SortByPercent Then
			OptSortGP.Checked = True
		End If

		If NoTotals <> 0 Then
			ChkNoTotals.Checked = True
		Else
			ChkNoTotals.Checked = False
		End If

		If LinkPurchases <> 0 Then
			ChkLink.Checked = True
		Else
			ChkLink.Checked = False
		End If

		' The Retain box is checked when ConvertToLocal is 0. This is the inverse of the value the
		' confirm button stores.
		If RetainCurrency Or ConvertToLocal = 0 Then
			ChkRetain.Checked = True
		Else
			ChkRetain.Checked = False
		End If

	End Sub

	Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
		If OptSummary.Checked = True Then
			SummaryReport = True
			DetailReport = False
		End If
		If OptDetail.Checked = True Then
			DetailReport = True
			SummaryReport = False
		End If

		If ChkDisplayPurch.Checked = True Then
			DisplayPurchases = -1
		Else
			DisplayPurchases = 0
		End If
		If OptItem.Checked = True Then
			sInvoiceType = "I"
		Else
			sInvoiceType = "A"
		End If

		SortbyCustomer = False
		SortbyDate = False
		SortByPercent = False

		' The customer flag always ends True. Date or percent sorting is flagged on top of it.
		SortbyCustomer = True
		If OptSortDate.Checked = True Then
			SortbyDate = True
		End If
		If OptSortGP.Checked = True Then
			SortByPercent = True
		End If

		If ChkNoTotals.Checked = True Then
			NoTotals = -1
		Else
			NoTotals = 0
		End If

		If ChkLink.Checked = True Then
			LinkPurchases = -1
		Else
			LinkPurchases = 0
		End If

		' A summary sorted by date always turns totals off and linking off, whatever the
		' checkboxes say.
		If SummaryReport And SortbyDate Then
			NoTotals = -1
			LinkPurchases = 0
		End If

		If ChkRetain.Checked = True Then
			ConvertToLocal = 0
		Else
			ConvertToLocal = -1
		End If

		PrintOptions.ShowDialog()

		' If ExitOkay is False after PrintOptions returns, the filter form stays open so the
		' options can be changed.
		If ExitOkay = False Then
			Exit Sub
		End If
		ExitOkay = True

		Me.Close()
	End Sub

	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub

	''' <summary>
	''' Detail reports allow only customer sort, so the sort group is disabled and reset to
	''' customer.
	''' </summary>
	Private Sub OptDetail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDetail.CheckedChanged
		GroupBox4.Enabled = False
		OptSortCust.Checked = True
	End Sub

	Private Sub OptSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSummary.CheckedChanged
		GroupBox4.Enabled = True
	End Sub

	Private Sub FilterSALEINV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		If (e.KeyCode = Windows.Forms.Keys.Escape) Then
			ExitOkay = False
			Me.Close()
		End If

		If e.KeyCode = Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If

	End Sub
End Class
