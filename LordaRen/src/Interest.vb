Option Strict Off
Option Explicit On
''' <summary>
''' Shows the compound interest result that MortDetails computed: the sum invested, rate, term
''' and compounding, the interest earned (InterestPart) and the total at the end (TotalAmount).
''' </summary>
Friend Class Interest
    Private Sub Interest_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        With MortDetails
            LblResult.Text = "Amount invested   " & Format(.BaseLoan, "$#,###,##0.00").PadLeft(16) & vbCrLf &
                "Interest rate     " & (.BaseRate & " %").PadLeft(16) & vbCrLf &
                "Term              " & (.BaseTerm & " years").PadLeft(16) & vbCrLf &
                "Compounded        " & (.BaseCalcs & " times a year").PadLeft(16) & vbCrLf & vbCrLf &
                "Interest earned   " & Format(.InterestPart, "$#,###,##0.00").PadLeft(16) & vbCrLf &
                "Total at end      " & Format(.TotalAmount, "$#,###,##0.00").PadLeft(16)
        End With
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Me.Close()
    End Sub
End Class
