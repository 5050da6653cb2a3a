' Lets the user view and change a folder and file name held in TargetPath and TargetFile, which
' are shared outside this form. On load the text boxes show those values. ChgFile opens a file
' dialog that starts in NewPath or TargetPath and is filtered by TargetType, then splits the
' chosen name back into folder and file. Exit copies the boxes back, adding a trailing backslash
' to the folder. CdlOpen must be assigned before ChgFile is clicked.
Option Strict Off
Option Explicit On
Friend Class FilePath
	Inherits System.Windows.Forms.Form
	
	Public CdlOpen As System.Windows.Forms.OpenFileDialog
	Public NewPath As String
	
	Public Sub ChgFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChgFile.Click
		
        On Error GoTo ErrorHandler
		Dim PathTmp As String
		Dim SelFileLen As Short
		Dim Pos As Short
		Dim SelFile As String
		Dim MyPath, MyFile As String
		
		' -1 means the pick is still under way; a cancel or any error sets 0.
		iRslt = -1
		If NewPath <> "" Then
			MyPath = NewPath
			' Joins folder and file directly, so folders must already end with a separator, as the
			' ones this form stores do.
			MyFile = NewPath & TargetFile
		Else
			MyPath = TargetPath
			MyFile = TargetPath & TargetFile
		End If
		If My.Computer.FileSystem.DirectoryExists(MyPath) Then
			PathTmp = MyPath
			CdlOpen.InitialDirectory = MyPath
		Else
			PathTmp = ""
		End If
		
		If MyFile <> "" And My.Computer.FileSystem.FileExists(MyFile) Then
			PathTmp = PathTmp & TargetFile
			CdlOpen.FileName = PathTmp
		Else
			CdlOpen.FileName = ""
		End If
		
		CdlOpen.FilterIndex = 1
		CdlOpen.Filter = ""
		
		If TargetType = "ALL" Or TargetType = "" Then
			sX = ""
		End If
		If TargetType = "CSV" Then
			sX = "Text files(*.CSV)|*.CSV|"
		End If
		If TargetType = "MYOB" Then
			sX = "MYOB files(*.MYO)|*.MYO|"
		End If
		If TargetType = "TXT" Then
			sX = "Report files(*.TXT)|*.TXT|"
		End If
		If TargetType = "XLS" Then
			If Not Excel2003 Then
				sX = "Excel files(*.XLSX)|*.XLSX|"
			Else
				sX = "Excel files(*.XLS)|*.XLS|"
			End If
		End If
		' Example: "CSV" gives "Text files(*.CSV)|*.CSV|All files (*.*)|*.*", and FilterIndex 1
		' picks the CSV entry.
		sX = sX & "All files (*.*)|*.*"
		
		CdlOpen.Filter = sX
		
		If CdlOpen.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then iRslt = 0
		If iRslt = 0 Then Exit Sub
		SelFile = CdlOpen.FileName
		SelFileLen = Len(SelFile)
		' Scan back from the end for the last "\" or "/". If there is none, the loop ends with Pos
		' at 0. Example: "C:\Rpt\out.csv" gives Pos 7, path "C:\Rpt\" and file "out.csv".
		For Pos = SelFileLen To 1 Step -1
			sX = Mid(SelFile, Pos, 1)
			If sX = "\" Or sX = "/" Then
				Exit For
			End If
		Next Pos
		If Pos <> 0 Then
			TargetPath = Strings.Left(SelFile, Pos)
			TargetFile = Mid(SelFile, Pos + 1)
		Else
			' With no separator, TargetPath keeps its old value.
			TargetFile = SelFile
		End If
		TxtPath.Text = TargetPath
		TxtRptFile.Text = TargetFile
		' Keeps the chosen folder so the next dialog opens there.
		NewPath = TargetPath
        Exit Sub
ErrorHandler: 
        iRslt = 0
        ' Resumes at the line after the error, so later steps still run.
        Resume Next
	End Sub
	
	
	Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
		
		sX = TxtPath.Text
		' Example: "C:\Rpt" becomes "C:\Rpt\".
		If Strings.Right(sX, 1) <> "\" Then
			sX = sX & "\"
		End If
		TargetPath = sX
		TargetFile = TxtRptFile.Text
		Me.Close()
		
	End Sub
	
	Private Sub FilePath_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.StartPosition = FormStartPosition.CenterScreen
		TxtPath.Text = TargetPath
		TxtRptFile.Text = TargetFile
	End Sub
End Class
