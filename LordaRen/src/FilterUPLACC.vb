''' <summary>
''' Lets the user choose the ACC upload CSV file and the activity codes XLS file, showing each
''' chosen name in a label and saving it back to shared variables. Each chooser button copies the
''' current path and name into shared working variables, runs a file chooser, then copies the
''' working values back. Exit sets ExitOkay True, while Command1 and Escape set it False before
''' closing.
''' </summary>
Public Class FilterUPLACC
    Private Sub FilterUPLACC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblFile1.Text = ACCUploadFile
        LblFile2.Text = ACTCodeFile
    End Sub

    Private Sub CmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUpload.Click
        NewOutPath = ACCUploadPath
        NewOutName = ACCUploadFile
        OutputFileType = "CSV"
        LblFile1.Text = ACCUploadFile
        FilePath.Text = "ACC Upload file name"
        ' The chosen path and name come back through NewOutPath and NewOutName, not through a
        ' return value; iRslt is not checked here.
        GetOutFileName(NewOutPath, NewOutName, OutputFileType, iRslt)
        ACCUploadPath = NewOutPath
        ACCUploadFile = NewOutName
        LblFile1.Text = ACCUploadFile
    End Sub

    Private Sub CmdCodes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCodes.Click
        TargetPath = ACTCodePath
        TargetFile = ACTCodeFile
        TargetType = "XLS"
        LblFile2.Text = ACTCodeFile
        FilePath.Text = "Activity Codes"
        ' TargetPath, TargetFile and TargetType must be set before this call, and are read back
        ' afterwards as the result.
        FilePath.ChgFile_Click(Nothing, New EventArgs)
        LblFile2.Text = TargetFile
        ACTCodePath = TargetPath
        ACTCodeFile = TargetFile
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ExitOkay = True
        Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Close()
    End Sub

    Private Sub FilterUPLACC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' F1 assigns a help context ID, then opens that topic in the HTML help file.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
