' A filter dialog for a report: it shows the sort order, the closed-sales-only switch, a payment
' threshold and the address, job and local-currency options, all taken from shared flags. When
' confirmed it writes the choices back to those flags and then opens PrintOptions. ExitOkay tells
' the caller whether to go on, and this form closes with it True only if ExitOkay is True once
' PrintOptions returns.
Option Strict Off
Option Explicit On
Friend Class FilterCPTHL
	Inherits System.Windows.Forms.Form


    Public PmtThreshold As Decimal

    ''' <summary>
    ''' Cancel leaves every shared flag unchanged and sets ExitOkay False so the caller stops.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' All three sort flags are cleared first so that only the flag of the checked option
        ' button ends up True.
        SortbyDate = False
        SortbyCustomer = False
        SortBySalesPerson = False
        If OptSortCust.Checked = True Then
            SortbyCustomer = True
        End If
        If OptSortDate.Checked = True Then
            SortbyDate = True
        End If
        If OptSortSalesPerson.Checked = True Then
            SortBySalesPerson = True
        End If
        If ChkClosed.Checked = True Then
            ClosedSalesOnlyCP = True
        Else
            ClosedSalesOnlyCP = False
        End If
        ' The text is read as a number in the current culture, so "1,000" saves 1000; otherwise
        ' Val reads only the leading number and gives 0 for text with none, so "12abc" saves 12
        ' and "abc" saves 0.
        If Not Decimal.TryParse(TxtTHold.Text, PmtThreshold) Then PmtThreshold = CDec(Val(TxtTHold.Text))
        ' The include flags are stored as -1 or 0, and Load reads them back by testing for
        ' nonzero.
        If ChkAddress.CheckState <> 0 Then
            IncludeAddress = -1
        Else
            IncludeAddress = 0
        End If
        If ChkJobs.CheckState <> 0 Then
            IncludeJobs = -1
        Else
            IncludeJobs = 0
        End If
        If ChkLocal.CheckState <> 0 Then
            ConvertToLocal = -1
        Else
            ConvertToLocal = 0
        End If
        PrintOptions.ShowDialog()
        ' If ExitOkay is False after PrintOptions, the form stays open with the new flags already
        ' saved.
        If ExitOkay = False Then
            'just get out of sub
            Exit Sub
        End If
        ExitOkay = True
        Me.Close()
    End Sub

	Private Sub FilterCPTHL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Customer is set first as the default, and a True date or salesperson flag then overrides
        ' it. If both are True, salesperson wins because it is set last.
        OptSortCust.Checked = True
        If SortbyDate = True Then
            OptSortDate.Checked = True
        End If
        If SortBySalesPerson = True Then
            OptSortSalesPerson.Checked = True
        End If
        If ClosedSalesOnlyCP = True Then
            ChkClosed.Checked = True
        Else
            ChkClosed.Checked = False
        End If
        TxtTHold.Text = CStr(PmtThreshold)
        ' A zero threshold shows as "0.00" rather than "0".
        If PmtThreshold = 0 Then
            TxtTHold.Text = "0.00"
        End If
        If IncludeAddress <> 0 Then ChkAddress.Checked = True Else ChkAddress.Checked = False
        If IncludeJobs <> 0 Then ChkJobs.Checked = True Else ChkJobs.Checked = False

        'Local Currency option only for Customer Payments
        If SortbyCustomer = True Then
            ChkLocal.Enabled = True

            If ConvertToLocal <> 0 Then ChkLocal.Checked = True Else ChkLocal.Checked = False

        End If

    End Sub

    Private Sub OptSortCust_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortCust.CheckedChanged
        If OptSortCust.Checked = True Then
        Else
        End If
    End Sub
    Private Sub OptSortSalesPerson_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortSalesPerson.CheckedChanged
    End Sub

    Private Sub Exit_Renamed_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape works like Cancel.
        If e.KeyCode = Keys.Escape Then ExitOkay = False : Me.Close() 'trap ESCape key to close form
        If e.KeyCode = Keys.F1 Then 'trap for Help key
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
