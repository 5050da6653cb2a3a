' Presents report filter choices (summary or detail, shipping or customer address, overdue only,
' sort order) and syncs them with shared settings. On load, the current flags are copied into the
' option controls. On the exit button, the controls are copied back into the flags and
' PrintOptions is shown modally. This form closes only if ExitOkay is True once PrintOptions
' returns. Command1 and Escape close it with ExitOkay False, and the Summary/Detail options enable
' or disable the sort choices that apply only to detail reports.
Option Strict Off
Option Explicit On
Friend Class FilterSALER
	Inherits System.Windows.Forms.Form
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Closing with ExitOkay False marks the filter as cancelled, the same state the Escape
		' handler leaves.
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		If OptSummary.Checked = True Then
			SummaryReport = True
			DetailReport = False
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object Form1.OptDetail.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If OptDetail.Checked = True Then
			DetailReport = True
			SummaryReport = False
		End If
		' The due date goes with the detail layout, so a summary run always leaves IncludeDueDate
		' False.
		If DetailReport = True Then
			IncludeDueDate = True
		Else
			IncludeDueDate = False
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object Form1.OptShip.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If OptShip.Checked = True Then
			UseShippingAddress = True
		Else
			UseShippingAddress = False
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object FilterSALER.OptOverdue.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		ShowOverdueOnly = False
		If OptOverdue.Checked = True Then
			ShowOverdueOnly = True
		End If
		' Every sort flag is cleared first so only the choices checked now remain set.
		' SortByBalance and SortByCurrency are never set True here, so they always leave this
		' method False.
		SortbyName = False
		SortbyDate = False
		SortbyDueDate = False
		SortByInvoice = False
		SortBySalesPerson = False
		SortByBalance = False
		SortbyDueDate = False
		SortByCurrency = False
		' A summary report ignores the sort controls and always sorts by name. A detail report
		' takes its flags from whichever sort controls are checked.
		If SummaryReport = True Then
			SortbyName = True
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object FilterSALER.SrtName.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If SrtName.Checked = True Then
				SortbyName = True
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object FilterSALER.SrtDueDate.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If SrtDueDate.Checked = True Then
				SortbyDueDate = True
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object FilterSALER.SrtInvDate.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If SrtInvDate.Checked = True Then
				SortbyDate = True
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object FilterSALER.SrtInvNo.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If SrtInvNo.Checked = True Then
				SortByInvoice = True
			End If
			If SrtSalesPerson.Checked = True Then
				SortBySalesPerson = True
			End If
		End If
		If SummaryReport = True Then
			SortbyName = True
		End If
		' If ExitOkay is not True after PrintOptions closes, this form stays open so the user can
		' change the filter and try again.
		PrintOptions.ShowDialog()
		If ExitOkay = True Then
			ExitOkay = True
			Me.Close()
		End If
	End Sub
	
	''' <summary>
	''' Restores the controls from the shared flags, so reopening the form shows the choices last
	''' applied.
	''' </summary>
	Private Sub FilterSALER_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		If DetailReport = True Then
			OptDetail.Checked = True
		Else
			OptSummary.Checked = True
		End If
		If CBool(UseShippingAddress) = True Then
			OptShip.Checked = True
		Else
			OptCust.Checked = True
		End If
		' The invoice filter is not stored in a flag and always starts at the all-invoices option.
		OptInvALL.Checked = True
		If ShowOverdueOnly = True Then
			OptOverdue.Checked = True
		End If
		' Name sort is checked as the default. The flags below then set each remaining sort
		' control on or off.
		SrtName.Checked = True
		If SortbyName = True Then
			SrtName.Checked = True
		End If
		If SortbyDueDate = True Then
			SrtDueDate.Checked = True
		Else
			SrtDueDate.Checked = False
		End If
		If SortbyDate = True Then
			SrtInvDate.Checked = True
		Else
			SrtInvDate.Checked = False
		End If
		If SortByInvoice = True Then
			SrtInvNo.Checked = True
		Else
			SrtInvNo.Checked = False
		End If
		If SortBySalesPerson = True Then
			SrtSalesPerson.Checked = True
		Else
			SrtSalesPerson.Checked = False
		End If
		' Registers help topic 1000 so F1 on this form can open the matching help context.
		HelpIDAllocate.AssignHelpID(1000)
		HelpContextID = HelpContextID
	End Sub
	
	Private Sub SrtAgedBal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If CBool(eventSender.Checked) = True Then
			
		End If
	End Sub
	
	Private Sub SrtDueDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtDueDate.CheckedChanged
		
		'UPGRADE_WARNING: Couldn't resolve default property of object eventSender.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If CBool(eventSender.Checked) = True Then
			
		End If
	End Sub
	
	Private Sub SrtInvDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtInvDate.CheckedChanged
		
		'UPGRADE_WARNING: Couldn't resolve default property of object eventSender.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If CBool(eventSender.Checked) = True Then
			
		End If
	End Sub
	
	''' <summary>
	''' Checking Summary disables the four detail-only sort controls, since Exit_Renamed_Click
	''' forces name sort for summaries. Unchecking Summary enables all four again.
	''' </summary>
	Private Sub OptSummary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptSummary.CheckedChanged
		If OptSummary.Checked = True Then
			SrtDueDate.Enabled = False
			SrtInvDate.Enabled = False
			SrtInvNo.Enabled = False
			SrtSalesPerson.Enabled = False
		Else
			SrtDueDate.Enabled = True
			SrtInvDate.Enabled = True
			SrtInvNo.Enabled = True
			SrtSalesPerson.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Unlike the Summary handler, this one leaves SrtSalesPerson alone. Its enabled state depends
	''' only on whether Summary is checked.
	''' </summary>
	Private Sub OptDetail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDetail.CheckedChanged
		If OptDetail.Checked = True Then
			SrtDueDate.Enabled = True
			SrtInvDate.Enabled = True
			SrtInvNo.Enabled = True
		Else
			SrtDueDate.Enabled = False
			SrtInvDate.Enabled = False
			SrtInvNo.Enabled = False
		End If
	End Sub
	
	''' <summary>
	''' Only the due-date sort control handles these keys. Escape cancels exactly as Command1 does,
	''' and F1 opens the help topic for the current HelpContextID.
	''' </summary>
	Private Sub SrtDueDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SrtDueDate.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HTMLHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
End Class
