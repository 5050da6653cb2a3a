Option Strict Off
Option Explicit On

Partial Class Main_Form

    ''' <summary>
    ''' Puts the title and version back in the first status bar panel, as the Reports form shows it.
    ''' </summary>
    Public Sub ReSetPanelZero()
        Dim sVer As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build & My.Application.Info.Version.Revision
        StatusBar1.Panels(0).Text = "SideKick Reports v" & sVer
    End Sub

    ''' <summary>
    ''' Clears the selected function name from the second status bar panel once a job is over.
    ''' </summary>
    Public Sub ResetPanelOne()
        StatusBar1.Panels(1).Text = ""
    End Sub

End Class
