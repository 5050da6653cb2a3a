' A dialog that copies shared report flags into its column, sort and period options on load, and
' writes the chosen options back to those flags when confirmed. Confirming sets ExitOkay to True
' and opens PrintOptions. This form closes only if ExitOkay is still True after that dialog
' returns. The other button clears ExitOkay and closes at once.
Option Strict Off
Option Explicit On

Public Class FilterCSVAR
    Inherits System.Windows.Forms.Form

    Private Sub FilterCSVAR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowTwoCols.Checked = True
        ' Two columns is checked first, and a nonzero ShowThreeYears then checks three columns
        ' instead.
        If ShowThreeYears <> 0 Then ShowThreeCols.Checked = True

        OptCust.Text = "Sort by Customer"
        ' Customer sort is checked before the saved increase or decrease flags are applied, so
        ' either of those can replace it.
        OptCust.Checked = True

        If SortbyIncrease = True Then OptIncrease.Checked = True Else OptIncrease.Checked = False
        If SortbyDecrease = True Then OptDecrease.Checked = True Else OptDecrease.Checked = False

        OptMth.Checked = True
        If UseYearly <> 0 Then OptYtd.Checked = True

    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        ' The shared flag is cleared so ExitOkay records a cancel.
        ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ShowThreeYears = 0
        If ShowThreeCols.Checked Then ShowThreeYears = True

        SortbyName = False : SortbyIncrease = False : SortbyDecrease = False

        If OptCust.Checked Then SortbyName = True
        If OptIncrease.Checked Then SortbyIncrease = True
        If OptDecrease.Checked Then SortbyDecrease = True

        ' In a single-line If, the statements after the colon also run only when the condition is
        ' true.
        If OptMth.Checked Then UseMonthly = True : UseYearly = False
        If OptYtd.Checked Then UseYearly = True : UseMonthly = False

        ExitOkay = True

        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub

        Me.Close()
    End Sub

    Private Sub OptCust_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptCust.CheckedChanged
        ' GroupBox2 is disabled only while customer sort is selected, and the increase and
        ' decrease handlers enable it again.
        If OptCust.Checked Then GroupBox2.Enabled = False Else GroupBox2.Enabled = True
    End Sub

    Private Sub OptIncrease_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptIncrease.CheckedChanged
        GroupBox2.Enabled = True
    End Sub

    Private Sub OptDecrease_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDecrease.CheckedChanged
        GroupBox2.Enabled = True
    End Sub
    Private Sub FilterCSVAR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then HelpIDAllocate.AssignHelpID(HelpContextID) : HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End Sub

End Class
