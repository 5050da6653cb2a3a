Option Strict Off
Option Explicit On
''' <summary>
''' Help > About: the program's name, version and copyright from the assembly information.
''' </summary>
Friend Class AboutForm
    Private Sub AboutForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Me.Text = "About " & .Title
            LblTitle.Text = .Title
            LblVersion.Text = "Version " & .Version.ToString
            LblCopyright.Text = .Copyright
        End With
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Me.Close()
    End Sub
End Class
