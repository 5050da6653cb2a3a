' Builds an OAuth authorization URL from the API configuration and shows it in a modal browser
' form. It returns whatever code that form collected once it closes. The caller can ask for a
' log-off page to be loaded first. A title-change handler closes the hosting form once the page
' text contains "code=", and a regex helper pulls out the text between two patterns.
Imports MYOB.AccountRight.SDK
Imports System.Windows.Forms


Module OAuthLogin
    Const csOAuthServer As String = "https://secure.myob.com/oauth2/account/authorize/"
    Const csOAuthScope As String = "CompanyFile"

    ''' <summary>
    ''' The result is read from the form after ShowDialog returns. Any exception shows a message and
    ''' ends the whole application through End, so callers never receive a failure value.
    ''' </summary>
    Function GetAuthorizationCode(config As IApiConfiguration, Optional ClearSavedCredentials As Boolean = False) As String
        'In theory NEVER clear the saved credentials - but MYOB requested in their SDK Testing (13.06.16)
        Dim sURL As String = $"{csOAuthServer}?client_id={config.ClientId}&redirect_uri={config.RedirectUrl}" +
                             $"&scope={csOAuthScope}&response_type=code"
        Dim oMYOBAuthWebPage As New MYOBAuthWebPageForm
        Try
            If DebugMode = "CLEARTOKENS" Then MsgBox("In GetAuthorizationCode Try - beforeLogOff", MsgBoxStyle.Information)
            If ClearSavedCredentials Then
                oMYOBAuthWebPage.Navigate("https://secure.myob.com/oauth2/Account/LogOff")  'clears browser cache of credentials
                oMYOBAuthWebPage.Navigate(sURL)
            Else
                oMYOBAuthWebPage.Navigate(sURL)
            End If
            oMYOBAuthWebPage.ShowDialog()
        Catch ex As Exception
            MsgBox("Error In GetAuthorizationCode Function  ", MsgBoxStyle.Information)
            End
        End Try
        Return oMYOBAuthWebPage.Code
    End Function

    ' these were added for the 90% durable
    Private Sub webB_DocumentTitleChanged(sender As Object, e As EventArgs)
        Dim webB As WebBrowser = TryCast(sender, WebBrowser)
        Dim MYOBForm As Form = TryCast(webB.Parent, Form)
        ' Closing the parent form ends the ShowDialog call in GetAuthorizationCode, which then
        ' reads the code.
        If webB.DocumentText.Contains("code=") Then MYOBForm.Close()
    End Sub

    Private Function ExtractSubstring(input As String, startsWith As String, endsWith As String) As String
        ' startsWith and endsWith are regex patterns, not literals. The greedy group runs to the
        ' last endsWith, so input "a?code=XY&s=1&t" with "code=" and "&" yields "XY&s=1". With no
        ' match, Groups(1).Value is an empty string.
        Dim regex As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(input, startsWith + "(.*)" + endsWith)

        Dim targetString As String = regex.Groups(1).Value

        Return targetString
    End Function

End Module
