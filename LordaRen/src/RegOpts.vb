Option Strict Off
Option Explicit On
''' <summary>
''' Setup > Registration: shows whether this copy runs registered or as a trial and the lock
''' number a key is made for, and opens RegNbr, which checks and stores the key.
''' </summary>
Friend Class RegOpts
    Private Sub ShowStatus()
        If SKRunMode = "Reg" Then
            LblStatus.Text = "Registered to " & UserName
        Else
            LblStatus.Text = "Unregistered: trial version (reports only)"
        End If
        If UserLockNbr <> "" Then LblLock.Text = "Lock number " & UserLockNbr Else LblLock.Text = ""
    End Sub

    Private Sub RegOpts_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then ShowStatus()
    End Sub

    Private Sub CmdRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRegister.Click
        My.Forms.RegNbr.ShowDialog()
        ShowStatus()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub
End Class
