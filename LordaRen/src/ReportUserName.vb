Option Strict Off
Option Explicit On
''' <summary>
''' Asks for the title of a consolidated report. OK stores it in ConsolidateReportHeading, which
''' the callers use as the job name and heading, and sets ExitOkay.
''' </summary>
Friend Class ReportUserName
    Private Sub ReportUserName_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        TxtName.Text = ConsolidateReportHeading
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If Trim(TxtName.Text) = "" Then
            MsgBox("Please enter a Report Title")
            Exit Sub
        End If
        ConsolidateReportHeading = Trim(TxtName.Text)
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
