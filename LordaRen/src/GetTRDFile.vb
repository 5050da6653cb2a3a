Option Strict Off
Option Explicit On
''' <summary>
''' Confirms an input workbook. The caller sets TargetPath and TargetFile, the prompt in
''' LblFileName and the file name in LblFile. Change picks another file into TargetPath and
''' TargetFile; OK needs the file to exist and sets ExitOkay.
''' </summary>
Friend Class GetTRDFile
    Private Sub CmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdChange.Click
        Using Dlg As New OpenFileDialog
            If System.IO.Directory.Exists(TargetPath) Then Dlg.InitialDirectory = TargetPath
            Dlg.FileName = TargetFile
            Dlg.Filter = "Excel files (*.xls;*.xlsx)|*.xls;*.xlsx|All files (*.*)|*.*"
            If Dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            TargetPath = System.IO.Path.GetDirectoryName(Dlg.FileName) & System.IO.Path.DirectorySeparatorChar
            TargetFile = System.IO.Path.GetFileName(Dlg.FileName)
        End Using
        LblFile.Text = TargetFile
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If Not System.IO.File.Exists(TargetPath & TargetFile) Then
            MsgBox("The file " & TargetPath & TargetFile & " does not exist - please use Change to select it")
            Exit Sub
        End If
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
