Option Strict Off
Option Explicit On
''' <summary>
''' Asks for the order progress workbook of the sales orders report (SALEORD): PROGRESSPath (a
''' folder, no trailing separator; the caller adds "\") and PROGRESSFile. With separate output
''' files only the folder is used. OK needs the folder, and a single file, to exist.
''' </summary>
Friend Class FrmProgressFile
    Private Sub FrmProgressFile_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        TxtPath.Text = PROGRESSPath
        TxtFile.Text = PROGRESSFile
        TxtFile.Enabled = SeparateOutputFiles = 0
    End Sub

    Private Sub CmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrowse.Click
        Using Dlg As New OpenFileDialog
            If System.IO.Directory.Exists(TxtPath.Text) Then Dlg.InitialDirectory = TxtPath.Text
            Dlg.Filter = "Excel files (*.xlsx;*.xls)|*.xlsx;*.xls|All files (*.*)|*.*"
            If Dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            TxtPath.Text = System.IO.Path.GetDirectoryName(Dlg.FileName)
            TxtFile.Text = System.IO.Path.GetFileName(Dlg.FileName)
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
        If SeparateOutputFiles = 0 AndAlso Not My.Computer.FileSystem.FileExists(S & "\" & Trim(TxtFile.Text)) Then
            MsgBox("The progress file " & S & "\" & Trim(TxtFile.Text) & " does not exist")
            Exit Sub
        End If
        PROGRESSPath = S
        PROGRESSFile = Trim(TxtFile.Text)
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
