' Lets the user pick account type, sort order, layout flags and transaction types for a report,
' keeping every choice in shared variables declared outside this class. Load copies those
' variables into the controls so earlier choices reappear. The Exit_Renamed click checks the
' choices, writes them back, shows PrintOptions and closes the form. ExitOkay tells the caller
' whether the form ended confirmed or was cancelled by Command1 or Esc. Change handlers keep the
' supplier sort and the transaction-type boxes consistent with each other.
Option Strict Off
Option Explicit On
Public Class FilterJBTRN
	Inherits System.Windows.Forms.Form
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Exit_Renamed.Click
		Dim message As String
		Dim title As String
		Dim style As Microsoft.VisualBasic.MsgBoxStyle
		
		' PL is the fallback, so if neither OptBS nor OptBoth is checked the report shows PL
		' accounts.
		ShowAccountType = "PL"
		If OptBS.Checked Then ShowAccountType = "BS"
		If OptBoth.Checked Then ShowAccountType = "ALL"
		
		' All sort flags are cleared first so that a flag left over from an earlier use of the
		' form cannot stay set alongside the new choice.
		SortbyJob = False
		SortbyJobAccount = False
		SortbyAccount = False
		SortBySupplier = False
		If OptSortJob.Checked Then SortbyJob = True
		If OptSortJobAc.Checked Then SortbyJobAccount = True
		If OptSortAc.Checked Then SortbyAccount = True
		If OptSortSuppl.Checked Then SortBySupplier = True
		
		If ChkConsolidate.Checked Then
			Consolidate = True
		Else
			Consolidate = False
		End If
		
		If ChkAcCol.Checked Then
			IncludeAccountCol = True
		Else
			IncludeAccountCol = False
		End If
		
		If ChkExclZero.Checked Then
			ExcludeZeroBalanceAcs = True
		Else
			ExcludeZeroBalanceAcs = False
		End If
        
        If ChkNewPage.Checked Then
            NewPageFlag = True
        Else
            NewPageFlag = False
        End If
		
		If ChkExclude.Checked Then
			ExcludeAccounts = True
		Else
			ExcludeAccounts = False
		End If
		
		' Sorting by job and account needs the account column, so the form stays open with nothing
		' further changed until that box is ticked; the earlier warning in
		' OptSortJobAc_CheckedChanged does not block anything.
		If (SortbyJobAccount And (Not IncludeAccountCol)) Then
			message = "Please select 'Include Account column'"
			title = "Account column needed"
			style = MsgBoxStyle.OkOnly
			n = MsgBox(message, style, title)
			
			Exit Sub
		End If
		
		' Find what transaction types the user wants to include on the report
		IncludeJournals = False
		IncludeSales = False
		IncludePurchases = False
		IncludeDisbursements = False
		IncludeReceipts = False
		IncludeInventory = False
		
		If ChkAll.Checked Then
			IncludeJournals = True
			IncludeSales = True
			IncludePurchases = True
			IncludeDisbursements = True
			IncludeReceipts = True
			IncludeInventory = True
		Else
			' n is reused here as a count of ticked type boxes, for example only Sales and
			' Receipts ticked gives n = 2 and passes; its value from any earlier MsgBox is
			' discarded.
			n = 0
			If ChkGenJnl.Checked Then
				IncludeJournals = True
				n = n + 1
			End If
			If ChkSales.Checked Then
				IncludeSales = True
				n = n + 1
			End If
			If ChkPurchases.Checked Then
				IncludePurchases = True
				n = n + 1
			End If
			If ChkDisbursements.Checked Then
				IncludeDisbursements = True
				n = n + 1
			End If
			If ChkReceipts.Checked Then
				IncludeReceipts = True
				n = n + 1
			End If
			If ChkInv.Checked Then
				IncludeInventory = True
				n = n + 1
			End If
			' With ChkAll unticked and no single type ticked, the form refuses to close because
			' the report would have no transactions.
			If n = 0 Then
				message = "Please select some Transaction Types"
				title = "Transaction Types"
				style = MsgBoxStyle.OkOnly
				n = MsgBox(message, style, title)
				
				Exit Sub
			End If
		End If
		
		If ChkSaleOrd.Checked Then
			IncludeSaleOrders = True
		Else
			IncludeSaleOrders = False
		End If
		
		If ChkPurchOrd.Checked Then
			IncludePurchaseOrders = True
		Else
			IncludePurchaseOrders = False
		End If
		
		If ChkSaleQuotes.Checked Then
			IncludeSaleQuotes = True
		Else
			IncludeSaleQuotes = False
		End If
        
        PrintOptions.ShowDialog()
		
		' The form closes only when ExitOkay is True once PrintOptions returns; otherwise it stays
		' open so the options can be changed.
		If Not ExitOkay Then Exit Sub
		
		ExitOkay = True
        Me.Close()
    End Sub
	
	Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
		' Cancelling leaves ExitOkay False so the caller can tell that no report should run.
		ExitOkay = False
        Me.Close()
    End Sub
	
	
	Private Sub FilterJBTRN_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		
		' PL is ticked first as the default and is replaced only when the stored value is exactly
		' BS or ALL.
		OptPL.Checked = True
		If ShowAccountType = "BS" Then
			OptBS.Checked = True
		End If
		If ShowAccountType = "ALL" Then
			OptBoth.Checked = True
		End If
		
		If Consolidate Then
			ChkConsolidate.Checked = True
		Else
			ChkConsolidate.Checked = False
		End If
		
		If IncludeAccountCol Then
			ChkAcCol.Checked = True
		Else
			ChkAcCol.Checked = False
		End If
		
		If ExcludeZeroBalanceAcs Then
			ChkExclZero.Checked = True
		Else
			ChkExclZero.Checked = False
		End If
		
		If NewPageFlag Then
			ChkNewPage.Checked = True
		Else
			ChkNewPage.Checked = False
		End If
		
		If ExcludeAccounts Then
			ChkExclude.Checked = True
		Else
			ChkExclude.Checked = False
		End If
		
		' Setting ChkAll raises CheckedChanged only when its value actually changes, so
		' CheckallTypes is also called directly in case the box was already ticked.
		If IncludeAllTransactionTypes Then
			ChkAll.Checked = True
			CheckallTypes()
		Else
			If IncludeJournals Then ChkGenJnl.Checked = True
			If IncludeSales Then ChkSales.Checked = True
			If IncludePurchases Then ChkPurchases.Checked = True
			If IncludeDisbursements Then ChkDisbursements.Checked = True
			If IncludeReceipts Then ChkReceipts.Checked = True
			If IncludeInventory Then ChkInv.Checked = True
		End If
		
		' The job sort is the default; a later stored sort flag overrides it, and if several flags
		' were set the last one checked here wins.
		OptSortJob.Checked = True
		If SortbyJobAccount Then OptSortJobAc.Checked = True
		If SortbyAccount Then OptSortAc.Checked = True
		If SortBySupplier Then OptSortSuppl.Checked = True
		
		
		If IncludeSaleOrders Then
			ChkSaleOrd.Checked = True
		Else
			ChkSaleOrd.Checked = False
		End If
		
		If IncludePurchaseOrders Then
			ChkPurchOrd.Checked = True
		Else
			ChkPurchOrd.Checked = False
		End If
		
		If IncludeSaleQuotes Then
			ChkSaleQuotes.Checked = True
		Else
			ChkSaleQuotes.Checked = False
		End If
		
	End Sub
	
	Private Sub ChkAll_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkAll.CheckedChanged
		' Unticking All also clears every single type box, so the user must then re-tick the types
		' they want.
		If ChkAll.Checked Then
			CheckallTypes()
		Else
			UnCheckallTypes()
		End If
	End Sub
	
	
	Private Sub CheckallTypes()
		ChkGenJnl.Checked = True
		ChkSales.Checked = True
		ChkPurchases.Checked = True
		ChkDisbursements.Checked = True
		ChkReceipts.Checked = True
		ChkInv.Checked = True
	End Sub
	
	Private Sub UnCheckallTypes()
		ChkGenJnl.Checked = False
		ChkSales.Checked = False
		ChkPurchases.Checked = False
		ChkDisbursements.Checked = False
		ChkReceipts.Checked = False
		ChkInv.Checked = False
	End Sub
	
	Private Sub OptSortJobAc_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptSortJobAc.CheckedChanged
		If OptSortJobAc.Checked Then
			If ChkAcCol.Checked = False Then
				n = MsgBox("Please select 'Include Account columns'", MsgBoxStyle.OkOnly, "Include Account Columns")
			End If
		End If
	End Sub
	
    Private Sub CmdExclude_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdExclude.Click
        FilterExclAcs.ShowDialog()
    End Sub
	
	
	Private Sub ChkPurchases_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkPurchases.CheckedChanged
		' Supplier sorting is offered only while purchases are included.
		If ChkPurchases.Checked Then
			OptSortSuppl.Enabled = True
		Else
			OptSortSuppl.Enabled = False
		End If
	End Sub
	
	Private Sub OptSortSuppl_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptSortSuppl.CheckedChanged
		' A supplier sort leaves purchases as the only type box the user can change; the other
		' boxes keep their ticks but are greyed out, and ChkPurchOrd is not touched.
		If OptSortSuppl.Checked Then
			ChkAll.Enabled = False
			ChkPurchases.Enabled = True
			ChkSales.Enabled = False
			ChkGenJnl.Enabled = False
			ChkDisbursements.Enabled = False
			ChkReceipts.Enabled = False
			ChkInv.Enabled = False
			ChkSaleOrd.Enabled = False
			ChkSaleQuotes.Enabled = False
		Else
			ChkAll.Enabled = True
			ChkPurchases.Enabled = True
			ChkSales.Enabled = True
			ChkGenJnl.Enabled = True
			ChkDisbursements.Enabled = True
			ChkReceipts.Enabled = True
			ChkInv.Enabled = True
			ChkSaleOrd.Enabled = True
			ChkSaleQuotes.Enabled = True
		End If
	End Sub
	
	Private Sub Exit_Renamed_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Exit_Renamed.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Esc works like Command1 and closes without confirming.
		If KeyCode = System.Windows.Forms.Keys.Escape Then 'ESC
			ExitOkay = False
			Me.Close()
		End If
		
		' F1 passes HelpContextID to HelpIDAllocate.AssignHelpID and then opens the help file at
		' that context.
		If KeyCode = System.Windows.Forms.Keys.F1 Then 'Help
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
    End Sub
End Class
