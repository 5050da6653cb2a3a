Option Strict Off
Option Explicit On
''' <summary>
''' Asks for the folder that receives one file per supplier (INVPS with separate output files).
''' The caller sets TargetPath; OK needs an existing folder, stores it in TargetPath without a
''' trailing separator (the caller adds "\") and sets ExitOkay.
''' </summary>
Friend Class FrmGetPath
    Private Sub FrmGetPath_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then TxtPath.Text = TargetPath
    End Sub

    Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        Using Dlg As New FolderBrowserDialog
            Dlg.SelectedPath = TxtPath.Text
            If Dlg.ShowDialog() = DialogResult.OK Then TxtPath.Text = Dlg.SelectedPath
        End Using
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Dim S As String = Trim(TxtPath.Text)
        Do While Len(S) > 1 And (S.EndsWith("\") Or S.EndsWith("/"))
            S = Strings.Left(S, Len(S) - 1)
        Loop
        If S = "" Or Not System.IO.Directory.Exists(S) Then
            MsgBox("Please select an existing folder")
            Exit Sub
        End If
        TargetPath = S
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
