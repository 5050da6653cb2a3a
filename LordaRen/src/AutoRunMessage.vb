' Closes the form after setting the shared ExitOkay flag, True from Exit_Renamed and False from
' Command1, for the caller to read.
Option Strict Off
Option Explicit On

Public Class AutoRunMessage

    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
