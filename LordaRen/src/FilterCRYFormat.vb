Option Strict Off
Option Explicit On
''' <summary>
''' Layout of the sales and purchases by currency reports (SALECRY, PCHCRY): OK sets
''' ReportFormat ("S" summary, "D" detail), NewPageFlag (new page for each currency) and ExitOkay.
''' </summary>
Friend Class FilterCRYFormat
    Private Sub FilterCRYFormat_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        If ReportFormat = "D" Then OptDetail.Checked = True Else OptSummary.Checked = True
        ChkNewPage.Checked = NewPageFlag <> 0
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If OptDetail.Checked Then ReportFormat = "D" Else ReportFormat = "S"
        If ChkNewPage.Checked Then NewPageFlag = -1 Else NewPageFlag = 0
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
