''' <summary>
''' Dialog that collects the Foodstuffs ID and the CSV file location for a Foodstuffs upload, both
''' kept in shared variables. Load fills them in from earlier values, and the browse handler updates
''' FSTUploadPath and FSTUploadFile. OK sets ExitOkay to True only once an ID is entered, while
''' Cancel and Escape leave it False.
''' </summary>
Public Class FilterUPLFST

    Private Sub FilterUPLFST_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KeyPreview lets the form's KeyDown handler see Escape and F1 even when a child control
        ' has focus.
        Me.KeyPreview = True
        If FoodstuffsID <> "" Then TxtID.Text = FoodstuffsID
        LblFile1.Text = FSTUploadPath & FSTUploadFile
    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' ExitOkay is cleared first, so an empty ID leaves the caller seeing a cancel while the
        ' form stays open.
        ExitOkay = False

        FoodstuffsID = TxtID.Text
        If FoodstuffsID = "" Then
            N = MsgBox("The CSV file requires a Foodstuffs ID")
            Exit Sub
        End If

        ExitOkay = True
        Close()
    End Sub
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Close()
    End Sub

    Private Sub CmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUpload.Click
        'Get the output name and path
        NewOutPath = FSTUploadPath
        NewOutName = FSTUploadFile
        OutputFileType = "CSV"

        LblFile1.Text = FSTUploadFile
        FilePath.Text = "Foodstuffs Upload file name"
        ' GetOutFileName is given the current path and name, and whatever it leaves in NewOutPath
        ' and NewOutName becomes the new upload location.
        GetOutFileName(NewOutPath, NewOutName, OutputFileType, iRslt)

        FSTUploadPath = NewOutPath
        FSTUploadFile = NewOutName
        LblFile1.Text = FSTUploadPath + FSTUploadFile
    End Sub

    Private Sub FilterUPLFST_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then 'Escape key is pressed
            ExitOkay = False
            Close()
        End If

        If e.KeyCode = Keys.F1 Then ' F1 key is pressed
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
