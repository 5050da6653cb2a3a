' A report filter dialog that loads shared report settings into its option buttons and check
' boxes, then writes the user's choices back to those settings when the print command is clicked.
' Sorting by customer is the only choice that enables the total-by buttons and turns on the card
' fields; account and job sorting disable them. After saving, it shows PrintOptions modally and
' closes only if ExitOkay is true when that dialog returns.
Option Strict Off
Option Explicit On
Public Class FilterJBACT
    ''' <summary>
    ''' "I" selects income accounts and "E" selects expense accounts; any other value, including
    ''' empty, selects all accounts.
    ''' </summary>
    Public IncludeAccountsFlag As String

    Private Sub FilterJBACT_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        ' Account sort is checked first so that a set SortbyCustomer or SortbyJob overrides it; if
        ' both are set, job wins because it is applied last.
        OptAccount.Checked = True
        ' With neither total flag set, TotalByAccount defaults to -1, so choosing customer sort
        ' later preselects OptTotAc.
        If TotalByAccount = 0 And TotalByJob = 0 Then TotalByAccount = -1
        If SortbyCustomer Then OptCust.Checked = True
        If SortbyJob Then OptJob.Checked = True
        If IncludeAccountsFlag = "I" Then OptIncome.Checked = True Else If IncludeAccountsFlag = "E" Then OptExpenses.Checked = True Else OptAll.Checked = True
        If IncludeSource <> 0 Then ChkSource.Checked = True Else ChkSource.Checked = False
        If IncludeInvNo <> 0 Then ChkReference.Checked = True Else ChkReference.Checked = False
        If IncludeMemo <> 0 Then ChkMemo.Checked = True Else ChkMemo.Checked = False
        If IncludeDescription <> 0 Then ChkDescr.Checked = True Else ChkDescr.Checked = False
        If NoTotals <> 0 Then ChkNoTotals.Checked = True Else ChkNoTotals.Checked = False

        ' Cleared so that a true value left from an earlier use cannot close the form unless
        ' PrintOptions sets it again.
        ExitOkay = False

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Exit_Renamed.Click
        ' The shared flags use -1 for on and 0 for off.
        If ChkSource.Checked = True Then IncludeSource = -1 Else IncludeSource = 0
        If ChkReference.Checked = True Then IncludeInvNo = -1 Else IncludeInvNo = 0
        If ChkMemo.Checked = True Then IncludeMemo = -1 Else IncludeMemo = 0
        If ChkDescr.Checked = True Then IncludeDescription = -1 Else IncludeDescription = 0
        ' All sort, total and card flags are reset first, so only the current selection stays set.
        SortbyAccount = False
        SortbyCustomer = False
        SortbyJob = False
        TotalByAccount = 0
        TotalByJob = 0
        IncludeCardID = 0
        IncludeCardName = 0
        IncludeCardDetails = 0

        If OptAccount.Checked = True Then SortbyAccount = True
        If OptJob.Checked = True Then SortbyJob = True
        If OptCust.Checked Then
            SortbyCustomer = True
            If OptTotAc.Checked Then TotalByAccount = -1
            If OptTotJob.Checked Then TotalByJob = -1
            IncludeCardID = -1
            IncludeCardName = -1
            IncludeCardDetails = -1
        End If

        ' Left empty when OptAll is checked, which means all accounts.
        IncludeAccountsFlag = ""
        If OptIncome.Checked Then IncludeAccountsFlag = "I"
        If OptExpenses.Checked Then IncludeAccountsFlag = "E"

        If ChkNoTotals.Checked Then NoTotals = -1 Else NoTotals = 0

        PrintOptions.ShowDialog()

        ' The form stays open when ExitOkay is still false, so the user can change the filter and
        ' print again.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        Me.Close()

    End Sub
    Private Sub OptAccount_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OptAccount.CheckedChanged

        If OptAccount.Checked Then
            OptTotAc.Enabled = False
            OptTotJob.Enabled = False
        End If

    End Sub
    Private Sub OptJob_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OptJob.CheckedChanged

        If OptJob.Checked Then
            OptTotAc.Enabled = False
            OptTotJob.Enabled = False
        End If
    End Sub

    Private Sub OptCust_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OptCust.CheckedChanged

        If OptCust.Checked Then
            PrintBox1.Enabled = True
            OptTotAc.Enabled = True
            OptTotJob.Enabled = True
            ' Restores the saved total choice: a nonzero TotalByAccount checks OptTotAc, otherwise
            ' OptTotJob.
            If TotalByAccount <> 0 Then OptTotAc.Checked = True Else OptTotJob.Checked = True
        End If
    End Sub

    Private Sub FilterJBACT_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without saving any settings.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)

            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If

    End Sub
End Class
