' Lets the user choose the Excel file of previous customer or item sales for a variance report,
' depending on RptNo. Paths, file names, RptNo and ExitOkay are shared variables outside this
' form, so choices made here carry over to the code that opened it. File selection is handed to
' the FilePath form through TargetPath, TargetFile and TargetType. ExitOkay tells the caller
' whether to go on (True) or give up (False).
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class FilterCSVarFile
    Inherits System.Windows.Forms.Form

    Private Sub FilterCSVarFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblCust.Text = "Please select an Excel file for previous Customer sales"
        LblCustFile.Text = CustSalesFile
        LblItem.Text = "Please select an Excel file for previous Item sales"
        LblItemFile.Text = ItemSalesFile

        ' A RptNo other than these two leaves both frames as the designer set them.
        If RptNo = "CSVAR" Then
            CustFrame.Enabled = True
            ItemFrame.Enabled = False
        End If

        If RptNo = "ITMVAR" Then
            ItemFrame.Enabled = True
            CustFrame.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Cancel path: ExitOkay False, so the caller should not run the report.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Only the active report's file is checked; an empty path or file name keeps the form open
        ' and leaves ExitOkay unchanged.
        If (RptNo = "CSVAR") Then
            If (CustSalesPath = "" Or CustSalesFile = "") Then
                N = MsgBox("Please select an Excel file")
                Exit Sub
            End If
        End If

        If (RptNo = "ITMVAR") Then
            If (ItemSalesPath = "" Or ItemSalesFile = "") Then
                N = MsgBox("Please select an Excel file")
                Exit Sub
            End If
        End If
        ExitOkay = True

        Me.Close()

    End Sub

    Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click
        ' The current choice is passed in through the shared Target variables, and whatever they
        ' hold once ChgFile_Click returns becomes the new customer file.
        TargetPath = CustSalesPath
        TargetFile = CustSalesFile
        LblCustFile.Text = CustSalesFile
        TargetType = "XLS"
        FilePath.Text = sX & "Customer Sales file"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        CustSalesPath = TargetPath
        CustSalesFile = TargetFile
        LblCustFile.Text = TargetFile


    End Sub

    Private Sub CmdItemFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdItemFile.Click
        ' Same handoff as the customer button, for the item sales file.
        TargetPath = ItemSalesPath
        TargetFile = ItemSalesFile
        LblItemFile.Text = ItemSalesFile
        TargetType = "XLS"
        FilePath.Text = sX & "Item Sales file"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        ItemSalesPath = TargetPath
        ItemSalesFile = TargetFile
        LblItemFile.Text = TargetFile
    End Sub

    Private Sub FilterCSVarFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels like Command1; F1 resolves the help context before opening it.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
