' Lets the user choose a report's format, exception filter and account scope, held in the shared
' values ReportFormat, ReportExceptions and ReportAccounts. Loading shows their current settings,
' the exit button writes the choices back and sets ExitOkay to True, and the other button closes
' with ExitOkay False and leaves the shared values unchanged.
Imports System
Imports System.Windows.Forms

Friend Class FilterGSTEXC
    Inherits System.Windows.Forms.Form

    Private Sub FilterGSTEXC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each group checks its default first, so any stored value other than the ones tested here
        ' shows the default.
        OptFS.Checked = True
        If ReportFormat = "GL" Then
            OptGL.Checked = True
        End If
        OptAll.Checked = True
        If ReportExceptions = "ONLY" Then
            OptOnly.Checked = True
        End If
        ' For example, a ReportAccounts of "XYZ" leaves PL checked.
        OptPL.Checked = True
        If ReportAccounts = "BS" Then
            OptBS.Checked = True
        End If
        If ReportAccounts = "BOTH" Then
            OptBoth.Checked = True
        End If
    End Sub

    Private Sub FilterGSTEXC_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' If no option in a group is checked, that group's shared value keeps its old setting.
        If OptFS.Checked = True Then
            ReportFormat = "FS"
        End If
        If OptGL.Checked = True Then
            ReportFormat = "GL"
        End If
        If OptOnly.Checked = True Then
            ReportExceptions = "ONLY"
        End If
        If OptAll.Checked = True Then
            ReportExceptions = "ALL"
        End If
        If OptPL.Checked = True Then
            ReportAccounts = "PL"
        End If
        If OptBS.Checked = True Then
            ReportAccounts = "BS"
        End If
        If OptBoth.Checked = True Then
            ReportAccounts = "BOTH"
        End If
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' The shared report values are not written on this path.
        ExitOkay = False
        Me.Close()
    End Sub
End Class
