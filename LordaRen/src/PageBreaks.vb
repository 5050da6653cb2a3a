' Edits the shared PageBreakAcs text in a dialog: loading copies it into TxtBreaks, Exit copies
' the edited text back, and Command1 or Escape close without saving.
Option Strict Off
Option Explicit On
Friend Class PageBreaks
    Inherits System.Windows.Forms.Form
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' This is the only handler that writes TxtBreaks back, so closing any other way leaves
        ' PageBreakAcs unchanged.
        PageBreakAcs = TxtBreaks.Text
        Me.Close()
    End Sub

 

    Private Sub PageBreaks_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        TxtBreaks.Text = PageBreakAcs
    End Sub

    Private Sub PageBreaks_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then Me.Close()

        If e.KeyCode = Keys.F1 Then
            ' The help context is assigned before HtmlHelp uses it.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
