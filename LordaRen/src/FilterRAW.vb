' Shows a dialog for choosing a report format and its filters, with every value held in shared
' variables outside the form. On load, the controls are filled from those variables, so most
' choices carry over between openings. The OK button writes the controls back and sets ExitOkay to
' True, while Command1 and Escape only set ExitOkay to False. The caller reads ExitOkay after the
' form closes to decide whether to use the settings.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FilterRAW
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' These flags are Short, so assigning True stores -1 and False stores 0, and Not on them in
	''' the load handler still works as a logical test.
	''' </summary>
	Public GetAllEntries As Short
	Public GetAllCustomers, ZeroSale As Short
	
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' With nothing selected, the format falls back to GLT, the same as the first list item.
		If CmbFormat.SelectedIndex = -1 Then
			ReportFormat = "GLT"
		Else
            ' The index follows the order the items were added on load, so the third item gives
            ' SelectedIndex 2, N = 3 and "WPR".
            N = CmbFormat.SelectedIndex + 1
			If N = 1 Then
				ReportFormat = "GLT"
			End If
			If N = 2 Then
				ReportFormat = "STD"
			End If
			If N = 3 Then
				ReportFormat = "WPR"
			End If
			If N = 4 Then
				ReportFormat = "MTR"
            End If
            If N = 5 Then
                ReportFormat = "WSP"
            End If
        End If

        If ChkCash.Checked Then
            CashBasis = True
        Else
            CashBasis = False
        End If

        If ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeJournals = True
        Else
            IncludeJournals = False
        End If
		
		If OptAll.Checked = True Then
            GetAllEntries = True
        Else
            GetAllEntries = False
        End If
		If OptAllCust.Checked = True Then
            GetAllCustomers = True
        Else
            GetAllCustomers = False
        End If
		
		If ChkBalances.Checked Then
            IncludeBalances = True
        Else
            IncludeBalances = False
        End If

        If ChkBudgets.Checked Then
            IncludeBudgets = True
        Else
            IncludeBudgets = False
        End If

        If ChkFreight.Checked Then
            IncludeFreight = True
        Else
            IncludeFreight = False
        End If

        ' Totals-only is kept only for the STD format, even if the box was left ticked under
        ' another format.
        If ChkTotalOnly.Checked And ReportFormat = "STD" Then
            InvoiceTotalsOnly = True
        Else
            InvoiceTotalsOnly = False
        End If

        ' Only this path sets ExitOkay to True, telling the caller to apply the values just
        ' stored.
        ExitOkay = True
		Me.Close()
	End Sub
	
	Private Sub FilterRAW_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen

        CmbFormat.Items.Clear()
		CmbFormat.Items.Add("General Ledger Transactions")
		CmbFormat.Items.Add("Item Sales by Standard Business")
		CmbFormat.Items.Add("Item Sales by Wine Producers")
        CmbFormat.Items.Add("Item Sales to Mitre 10 Stores")
		CmbFormat.Items.Add("Item Sales with Supplier")
		' The format always starts at the first item, unlike the checkboxes, which restore their
		' last values.
		CmbFormat.Text = CStr(CmbFormat.Items(0)) 'set default format
		
		If CashBasis Then
            ChkCash.Checked = True
        Else
            ChkCash.Checked = False
        End If

        If IncludeJournals Then
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The All option is set first, then replaced by the date option when the stored flag is
        ' zero.
        OptAll.Checked = True       'default to getting all transactions
		If Not GetAllEntries Then
            OptDate.Checked = True
        End If
		
		OptAllCust.Checked = True       'default to getting all customers
		If Not GetAllCustomers Then
            OptSelectCust.Checked = True
        End If
		
		If IncludeBalances Then
            ChkBalances.Checked = True
        Else
            ChkBalances.Checked = False
        End If
		
		If IncludeBudgets Then
            ChkBudgets.Checked = True
        Else
            ChkBudgets.Checked = False
        End If

        If IncludeFreight Then
            ChkFreight.Checked = True
        Else
            ChkFreight.Checked = False
        End If

        ' Totals-only always starts unticked on each opening.
        ChkTotalOnly.Checked = False
		HelpIDAllocate.AssignHelpID(HelpContextID)
		HelpContextID = HelpContextID
		
	End Sub
	
	Private Sub CmbFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFormat.SelectedIndexChanged
        ' Only the Standard business format enables totals-only, and other formats clear and lock
        ' it, matching the STD check made when OK is pressed.
        If CmbFormat.Text.Contains("Standard") Then
            ChkTotalOnly.Enabled = True
        Else
            ChkTotalOnly.Checked = False
            ChkTotalOnly.Enabled = False
        End If
    End Sub

    Private Sub FilterRAW_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If

        ' The help context ID is assigned again before the help topic for that context is opened.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
