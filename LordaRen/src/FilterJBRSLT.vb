''' <summary>
''' Dialog that chooses how a job report is grouped (by customer, date or job) and passes the choice
''' back through shared flags. Load restores the last grouping. The OK handler records the choice
''' with fixed defaults and then runs PrintOptions. ExitOkay tells the caller whether to go on.
''' </summary>
Public Class FilterJBRSLT
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' If no option is checked, the three grouping flags keep their previous values.
        If OptCustomer.Checked Then
            ReportbyCustomer = True
            ReportByDate = False
            ReportByJob = False

        ElseIf OptDate.Checked Then
            ReportByDate = True
            ReportbyCustomer = False
            ReportByJob = False

        ElseIf OptJob.Checked Then
            ReportByJob = True
            ReportbyCustomer = False
            ReportByDate = False

        End If

        ' These settings are reset on every OK, so PrintOptions starts from the same defaults each
        ' time.
        IncludeBankEntries = 1
        IncludePurchases = True
        NewPageFlag = 0
        ReportByCategory = False

        PrintOptions.ShowDialog()
        ' PrintOptions reports its outcome through ExitOkay; when it was cancelled, this dialog
        ' stays open so the user can choose again.
        If ExitOkay = False Then Exit Sub

        ExitOkay = True
        Close()
    End Sub

    Private Sub FilterJBRSLT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Customer is checked first, so it is the default when neither stored flag is set.
        OptCustomer.Checked = True
        If ReportByDate Then OptDate.Checked = True
        If ReportByJob Then OptJob.Checked = True
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Close()
    End Sub

    Private Sub FilterJBRSLT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then 'Escape key is pressed
            ExitOkay = False
            Close()
        End If

        If e.KeyCode = Keys.F1 Then ' F1 key is pressed
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
