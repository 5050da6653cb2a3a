' Lets the user choose how a report is grouped and filtered, and stores those choices in shared
' globals that this form reads back when it opens. Accepting the form saves the choices and then
' shows PrintOptions modally. ExitOkay carries the outcome: cancelling sets it False, and this
' form closes only if it is still True after PrintOptions returns.
Option Strict Off
Option Explicit On
Friend Class FilterJBWMGN
	Inherits System.Windows.Forms.Form
	
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Cancelling leaves the report globals as they were.
        ExitOkay = False
        Me.Close()
    End Sub
	
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

		' SortbyDateInJob is cleared first, so only the date-within-job option turns it on. That
		' option is stored as a date report with this flag set.
		SortbyDateInJob = False
		If OptCustomer.Checked = True Then
			ReportbyCustomer = True
			ReportByDate = False
			ReportByJob = False
		ElseIf OptDate.Checked = True Then 
			ReportByDate = True
			ReportbyCustomer = False
			ReportByJob = False
		ElseIf Me.OptDateJob.Checked = True Then 
			SortbyDateInJob = True
			ReportByDate = True
			ReportByJob = False
			ReportbyCustomer = False
		ElseIf OptJob.Checked = True Then 
			ReportByJob = True
			ReportbyCustomer = False
			ReportByDate = False
		End If 
		
		If ChkCatgy.Checked = True Then
			ReportByCategory = True
		Else
			ReportByCategory = False
		End If
		
		If ChkBank.Checked = True Then
			IncludeBankEntries = True
		Else
			IncludeBankEntries = False
		End If
		
        If ChkInclPurch.Checked = True Then
            IncludePurchases = True
        Else
            IncludePurchases = False
        End If
		
		' The box is read only when Look Back is checked. Val takes the
		' leading number, so "3x" gives 3 and non-numeric text gives 0.
		If ChkLookBack.Checked = True Then
			LookBackMonths = Val(TxtBack.Text)
		Else
			LookBackMonths = 0
		End If 
		If ChkLookForward.Checked = True Then
			LookForwardMonths = Val(TxtForward.Text)
		Else
			LookForwardMonths = 0
		End If 
		NewPageFlag = 0

        ' Any choices made above are already saved before this dialog opens. If ExitOkay is False
        ' when the dialog returns, this form stays open.
        PrintOptions.ShowDialog()

        If ExitOkay = False Then
            Exit Sub
        End If
		ExitOkay = True
		Me.Close()
	End Sub


    Private Sub FilterJBSWM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' Customer is the default. Later flags override it, so job wins if both date and job are
        ' set. Date-within-job is restored only when category reporting is on.
        OptCustomer.Checked = True
        If ReportByDate Then OptDate.Checked = True
        If ReportByJob <> 0 Then OptJob.Checked = True
        If ReportByCategory <> 0 Then
            ChkCatgy.CheckState = System.Windows.Forms.CheckState.Checked
            If SortbyDateInJob = True Then
                OptDateJob.Checked = True
            End If
        Else
            ChkCatgy.CheckState = System.Windows.Forms.CheckState.Unchecked
            Me.OptDateJob.Checked = False
        End If
        ' Bank entries start checked every time the form opens, whatever the last setting was.
        ChkBank.Checked = True
        If IncludePurchases Then
            ChkInclPurch.CheckState = CheckState.Checked
        Else
            ChkInclPurch.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub ChkCatgy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCatgy.CheckedChanged

    End Sub

    Private Sub FilterJBSWM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels, the same as Command1.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
