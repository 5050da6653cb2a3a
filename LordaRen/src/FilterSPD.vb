' Lets the user pick options for a salesperson report and saves them in shared settings such as
' ExitOkay, SalesPerson, the sort flags and the column flags. On Load the saved settings are
' copied onto the controls, and the CheckedChanged handlers then keep the dependent boxes enabled
' or disabled to match. The OK button writes the controls back to those settings and opens
' PrintOptions as a modal dialog. ExitOkay tells the caller whether the options were accepted.
Option Strict Off
Option Explicit On
Friend Class FilterSPD
	Inherits System.Windows.Forms.Form

    Private Sub ChkInvNo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkInvNo.CheckStateChanged
        If ChkInvNo.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ChkGroupInv.Enabled = False
        Else
            ChkGroupInv.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Month columns and invoice numbers cannot be used together, so checking month columns also
    ''' clears invoice numbers and locks both invoice boxes.
    ''' </summary>
    Private Sub ChkMthCols_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If ChkMthCols.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkInvNo.Enabled = False
            ChkGroupInv.Enabled = False
            ChkInvNo.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkInvNo.Enabled = True
            ChkGroupInv.Enabled = True
        End If
    End Sub


	''' <summary>
	''' Units-only output leaves no cost columns to hide, so the no-cost box is locked while
	''' units-only is checked.
	''' </summary>
	Private Sub ChkUnits_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If ChkUnits.Checked = True Then
            ChkNoCost.Enabled = False
        Else
            ChkNoCost.Enabled = True
        End If

	End Sub


    ''' <summary>
    ''' Cancel: ExitOkay = False lets the caller see that the options were not accepted.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills the shared report settings in from the controls. PrintOptions then runs as a modal
    ''' dialog, and its result is read back through ExitOkay.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Exit_Renamed.Click
        NewPageFlag = 0 ' default
        ExcludeSPersons = 0 ' default
        ExitOkay = True
        SalesPerson = LTrim(CmbSP.Text)
        ' Summary and detail are opposites: summary drops customer rows and item subtotals, and
        ' detail keeps both.
        If OptSummary.Checked = True Then
            ExcludeCustomers = True
            ItemSubTot = 0 'False
        Else
            ExcludeCustomers = 0 'False
            ItemSubTot = True
        End If
        If ChkMthCols.Checked = True Then
            IncludeMthCols = True
        Else
            IncludeMthCols = False
        End If
        If ChkNewPage.Checked = True Then
            NewPageFlag = True
        End If
        ' Exactly one of the three options is checked at a time, so exactly one of these three
        ' assignments runs.
        If OptInv.Checked = True Then
            sInvoiceStatus = "I"
        End If
        If OptOrd.Checked = True Then
            sInvoiceStatus = "OR"
        End If
        If OptBoth.Checked = True Then
            sInvoiceStatus = "B"
        End If
        If ChkInvNo.Checked = True Then
            IncludeInvNo = True
        Else
            IncludeInvNo = 0 'False
        End If
        If ChkGroupInv.Checked = True Then
            GroupInvoices = True
        Else
            GroupInvoices = False
        End If
        If ChkNoCost.Checked = True Then
            NoCostCols = True
        Else
            NoCostCols = False
        End If

        If ChkUnits.Checked = True Then
            UnitsOnly = True
        Else
            UnitsOnly = False
        End If
        If ChkJob.Checked = True Then
            IncludeJobNbr = True
        Else
            IncludeJobNbr = 0 'False
        End If
        ' This report type never carries job numbers, even if ChkJob was left checked.
        If RptNo = "ITSSPU" Then
            IncludeJobNbr = 0 'False
        End If

        If ChkShipAddr.Checked = True Then
            UseShippingAddress = True
        Else
            UseShippingAddress = False
        End If

        If ChkIncludeNoSp.Checked = True Then
            IncludeNoSP = True
        Else
            IncludeNoSP = 0
        End If

        ' All four sort flags are cleared first so that no flag from an earlier run is carried
        ' over. For example, with SrtItem checked only SortbyItem ends up True. Name order sets
        ' both SortbyName and SortbyCustomer.
        SortbyName = False
        SortbyCustomer = False
        SortByMargin = False
        SortbyItem = False
        If SrtItem.Checked = True Then
            SortbyItem = True
            SortbyName = False
            SortByMargin = False
        ElseIf SrtMargin.Checked = True Then
            SortByMargin = True
            SortbyItem = False
            SortbyName = False
        Else
            SortbyName = True
            SortbyCustomer = True
            SortbyItem = False
            SortByMargin = False
        End If

        ' If PrintOptions sets ExitOkay to False, this form stays open so the user can change the
        ' options again.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

	Private Sub FilterSPD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen

		' Load tests the settings with <> 0, so the stored value 0 reads as unchecked and any
		' nonzero value, True included, reads as checked.
		If IncludeNoSP <> 0 Then
			ChkIncludeNoSp.Checked = True
		Else
			ChkIncludeNoSp.Checked = False
		End If
		If IncludeMthCols <> 0 Then
			ChkMthCols.Checked = True
		Else
			ChkMthCols.Checked = False
		End If
        ' Invoices is the default choice, and a saved status of "OR" or "B" replaces it.
        OptInv.Checked = True
        If sInvoiceStatus = "OR" Then
            OptOrd.Checked = True
        End If
        If sInvoiceStatus = "B" Then
            OptBoth.Checked = True
        End If
        ' Checking either option raises its CheckedChanged handler, which enables or disables the
        ' detail controls and picks a default sort. The saved sort is restored further down, so it
        ' replaces that default.
        If ExcludeCustomers <> 0 Then
            OptSummary.Checked = True
        Else
            OPtShowCust.Checked = True
        End If
        If NewPageFlag <> 0 Then
            ChkNewPage.Checked = True
        End If
        ' This report type turns off the cost, units, job and margin-sort choices.
        If RptNo = "ITSSPU" Then
            ChkNoCost.Checked = False
            ChkNoCost.Enabled = False
            ChkUnits.Checked = False
            ChkUnits.Enabled = False
            ChkJob.Checked = False
            ChkJob.Enabled = False
            SrtMargin.Enabled = False
        End If
		If IncludeInvNo <> 0 Then
			' A CheckState of 1 is Checked and 0 is Unchecked.
			ChkInvNo.CheckState = 1
		Else
			ChkInvNo.CheckState = 0
		End If

        If GroupInvoices <> 0 Then
            ChkGroupInv.CheckState = 1
        Else
            ChkGroupInv.CheckState = 0
        End If

        If SortbyItem = True Then
            SrtItem.Checked = True
        ElseIf SortByMargin = True Then
            SrtMargin.Checked = True
        Else
            SrtName.Checked = True
        End If
        If NoCostCols <> 0 Then
            ChkNoCost.CheckState = 1
        Else
            ChkNoCost.CheckState = 0
        End If
		
		If UnitsOnly <> 0 Then
			ChkUnits.CheckState = 1
		End If
        If IncludeJobNbr <> 0 Then
            ChkJob.CheckState = 1
        End If
        ' The ship-address box is enabled here only for report types other than ITSSPU, and its
        ' saved value is restored only then.
        If RptNo <> "ITSSPU" Then
            ChkShipAddr.Enabled = True
            If UseShippingAddress <> 0 Then ChkShipAddr.Checked = True
        End If
        HelpIDAllocate.AssignHelpID(HelpContextID)
	End Sub

	''' <summary>
	''' Month columns are locked while margin sort is selected.
	''' </summary>
	Private Sub SrtMargin_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtMargin.CheckedChanged
        If eventSender Is SrtMargin Then
            If SrtMargin.Checked = True Then
                ChkMthCols.Enabled = False
            Else
                ChkMthCols.Enabled = True
            End If
        End If
	End Sub

    ''' <summary>
    ''' Summary mode has no per-customer lines, so the customer-level options are cleared and locked
    ''' and item sort is selected. ExcludeCustomers is updated at once.
    ''' </summary>
    Private Sub OptSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSummary.CheckedChanged
        Frame1.Enabled = False
        ChkInvNo.Enabled = False
        ChkInvNo.Checked = False
        ChkJob.Enabled = False
        ChkJob.Checked = False
        ChkShipAddr.Enabled = False
        ChkShipAddr.Checked = False
        SrtName.Enabled = False
        SrtItem.Checked = True
        ExcludeCustomers = True
    End Sub

    ''' <summary>
    ''' Turns the customer-level options back on and selects name sort as the default.
    ''' </summary>
    Private Sub OPtShowCust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPtShowCust.CheckedChanged
        Frame1.Enabled = True
        ChkInvNo.Enabled = True
        ChkJob.Enabled = True
        ChkShipAddr.Enabled = True
        SrtName.Enabled = True
        SrtName.Checked = True
        ExcludeCustomers = 0 'False
    End Sub

    ''' <summary>
    ''' Escape works like Cancel. F1 opens the help file at this form's help context.
    ''' </summary>
    Private Sub FilterSPD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
