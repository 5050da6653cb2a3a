' Lets the user choose location or currency sorting and a summary or detail layout, writes these
' to shared flags and ReportFormat ("S" or "D"), then opens PrintOptions.
Option Strict Off
Option Explicit On

Public Class FIlterSALELCN
    Private Sub FIlterSALELCN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Location sorting is the default; currency is preselected only when SortByLocation is
        ' already False.
        OptSortLocation.Checked = True
        If SortByLocation = False Then OptSortCurrency.Checked = True
        If DetailReport = True Then OptDetail.Checked = True Else OptSummary.Checked = True
    End Sub
    Private Sub Exit_Renamed_Click(eventSender As Object, eventArgs As EventArgs) Handles Exit_Renamed.Click

        ' Both sort flags are reset before the radio check, so exactly one ends up True.
        SortByLocation = True
        SortByCurrency = False
        If OptSortCurrency.Checked = True Then
            SortByCurrency = True
            SortByLocation = False
        End If

        If OptSummary.Checked = True Then
            SummaryReport = True
            ReportFormat = "S"
            DetailReport = False
        End If
        If OptDetail.Checked = True Then
            DetailReport = True
            ReportFormat = "D"
            SummaryReport = False
        End If
        PrintOptions.ShowDialog()
        ' If ExitOkay is False once the print dialog returns, this form stays open for another
        ' choice.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub FIlterSALELCN_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape clears ExitOkay before closing, so the shared flag shows a cancel.
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
