' Dialog that sets the shared report flags for expense inclusion, alert-only display, supplier
' invoice numbers, and bills, purchase orders and sales orders. On load, each control is checked
' when its flag is nonzero. The exit button writes the controls back to those flags, sets
' PrintLevel to 4 with account numbers on, and opens PrintOptions modally. The form closes with
' ExitOkay True only if ExitOkay is set once PrintOptions returns. Command1 and Escape close it
' with ExitOkay False.
Option Strict Off
Option Explicit On

Public Class FilterPLALERT
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		'some values may not have changed
		IncludeExpenseOnly = False
		If OptInclExp.Checked Then
			IncludeExpenseOnly = True
		End If
		ShowAlertsOnly = False
		If OptShowAlerts.Checked Then
			ShowAlertsOnly = True
		End If
		ShowSupplInvNo = False
		If OptSupplNo.Checked Then
			ShowSupplInvNo = True
		End If
		
		
		'get purchase orders, open bills and sales orders
		IncludePurchaseOrders = False
		IncludeBills = False
		IncludeOrders = False
		' include bills
		If Me.ChkInclBills.Checked = True Then
			IncludeBills = True
		End If
		If Me.ChkInclPurchOrders.Checked = True Then
			IncludePurchaseOrders = True
		End If
		If Me.ChkInclSaleOrders.Checked = True Then
			IncludeOrders = True
		End If
		
		PrintLevel = 4
		PrintAcNbrs = True
		
		
		My.Forms.PrintOptions.ShowDialog()
		
		' The flags are already written at this point, so leaving here keeps the form open with
		' the new values applied.
		If Not ExitOkay Then
			Exit Sub
		End If
		
		ExitOkay = True
		Me.Close()
		
	End Sub
	
	
	Private Sub FilterPLALERT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' The default option is checked first, so a zero flag leaves the default selected.
		OptInclAll.Checked = True
		If IncludeExpenseOnly <> 0 Then
			OptInclExp.Checked = True
		End If
		
		OptShowAll.Checked = True
		If ShowAlertsOnly <> 0 Then
			OptShowAlerts.Checked = True
		End If
		OptPurchNo.Checked = True
		If ShowSupplInvNo <> 0 Then
			OptSupplNo.Checked = True
		End If
		
		ChkInclBills.Checked = False
		If IncludeBills <> 0 Then
			ChkInclBills.Checked = True
		End If
		ChkInclPurchOrders.Checked = False
		If IncludePurchaseOrders <> 0 Then
			ChkInclPurchOrders.Checked = True
		End If
		ChkInclSaleOrders.Checked = False
		
		If IncludeOrders <> 0 Then
			ChkInclSaleOrders.Checked = True
		End If
		
		
	End Sub
	
	Private Sub FilterPLALERT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			' AssignHelpID is called before HtmlHelp opens HelpFileName at HelpContextID.
			My.Forms.HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
End Class
