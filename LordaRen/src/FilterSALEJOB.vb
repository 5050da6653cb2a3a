''' <summary>
''' A dialog that fills its controls from shared report settings (summary or detail format, open or
''' all invoices, job type), writes the choices back when confirmed, and then shows PrintOptions.
''' The job list starts with an "All" entry followed by each distinct non-empty job type.
''' </summary>
Public Class FilterSALEJOB
    Private Sub FilterSALEJOB_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        OptSummary.Checked = True
        If ReportFormat = "D" Then OptDetail.Checked = True

        If IncludeAllInvoices Then All.Checked = True Else Open.Checked = True

        CmbJob.Items.Clear()
        sX = " All " & JobDefinition
        CmbJob.Items.Add(New CLstItem(sX, 0))
        For JobSub = 1 To TotJobSub
            sX = JobType(JobSub)
            If sX = "" Then
            Else
                N = 0
                Dim iX As Integer = CmbJob.Items.Count
                ' Setting N to -1 marks a duplicate, so each job type text is listed once and
                ' keeps the first JobSub index it appeared with.
                For I = 1 To iX
                    If CmbJob.Items(I - 1).text = sX Then N = -1
                Next I
                If N = 0 Then CmbJob.Items.Add(New CLstItem(sX, JobSub))
            End If
        Next JobSub
        CmbJob.Text = CmbJob.Items.Item(0).ToString
    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        If OptSummary.Checked Then ReportFormat = "S" Else ReportFormat = "D"

        If Open.Checked Then IncludeAllInvoices = False Else IncludeAllInvoices = True

        SelectedJobType = CmbJob.Text
        ' Choosing the leading "All" entry stores an empty SelectedJobType.
        If SelectedJobType = CmbJob.Items(0).Text Then SelectedJobType = ""

        PrintOptions.ShowDialog()
        ' The form closes only when ExitOkay is True after PrintOptions returns; otherwise it
        ' stays open.
        If ExitOkay Then
            ExitOkay = True
            Close()
        End If
    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' Clearing ExitOkay tells the caller that the filter was cancelled.
        ExitOkay = False
        Close()
    End Sub

    Private Sub FilterSALEJOB_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Close()

        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
