' Lets the user edit filter strings held in the public fields. Load copies each field into its
' text box, and the OK handler copies the boxes back and sets ExitOkay to True, while the cancel
' button sets it False. A caller presets the fields, shows the form, and reads them back only when
' ExitOkay is True. Option buttons fill a box from the label's list or clear it, and F1 opens
' context help.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FilterTALVILIXIdent
	Inherits System.Windows.Forms.Form
	
	'Used to get back information
	
	Public UserExclude As String
	Public UserIdents As String
	Public UserNeed2nd As String
	Public UserSecondLevel As String
	Public UserSpaces As String
	
	Private Sub CmdOpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOpt.Click
		
		FilterTALVILIX2.ShowDialog()
		
		
    End Sub


    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' Accepting also routes output to the printer rather than to a file.
        PrintToPrinter = True
        PrintToFile = False
        ' Idents and spaces are stored upper-cased; the other three keep the case as typed.
        UserIdents = UCase(TxtIdents.Text)
        UserSpaces = UCase(TxtSpaces.Text)
        UserNeed2nd = TxtForThese.Text
        UserSecondLevel = TxtSecond.Text
        UserExclude = TxtExclude.Text
        ExitOkay = True
		Me.Close()


    End Sub


    Private Sub FilterTALVILIXIdent_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

        TxtIdents.Text = UserIdents
        TxtSpaces.Text = UserSpaces
        TxtForThese.Text = UserNeed2nd
        TxtSecond.Text = UserSecondLevel
        TxtExclude.Text = UserExclude

        HelpIDAllocate.AssignHelpID(HelpContextID)
        HelpContextID = HelpContextID


    End Sub
    Private Sub OptIDAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptIDAll.CheckedChanged

        ' Checked is read late-bound, which Option Strict Off allows; acting only when checked
        ' ignores the event raised by the button being cleared.
        If eventSender.Checked Then
            TxtIdents.Text = LblList.Text
        End If

    End Sub
    Private Sub OptIDNone_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptIDNone.CheckedChanged


        If eventSender.Checked Then
            TxtIdents.Text = ""
        End If

    End Sub
    Private Sub OptSPAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSPAll.CheckedChanged

        If eventSender.Checked Then
            TxtSpaces.Text = LblList.Text
        End If

    End Sub
    Private Sub OptSPNone_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSPNone.CheckedChanged

        If eventSender.Checked Then
            TxtSpaces.Text = ""
        End If

    End Sub

    Private Sub FilterTALVILIXIdent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without setting ExitOkay or the fields, so edits in the boxes are not
        ' copied back.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        If e.KeyCode = (Keys.F1) Then

            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If


    End Sub
End Class
