' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the connection settings, the
' company file credentials and the token interface, written from LordaRen's calls.
Imports System.Text

Namespace MYOB.AccountRight.SDK

    Public Interface IApiConfiguration
        ReadOnly Property ClientId As String
        ReadOnly Property ClientSecret As String
        ReadOnly Property RedirectUrl As String
        ReadOnly Property ApiBaseUrl As String
    End Interface

    Public Class ApiConfiguration
        Implements IApiConfiguration

        Public Sub New(apiBaseUrl As String)
            Me.ApiBaseUrl = apiBaseUrl
        End Sub

        Public Sub New(clientId As String, clientSecret As String, redirectUrl As String, apiBaseUrl As String, Optional cloud As Boolean = True)
            Me.ClientId = clientId
            Me.ClientSecret = clientSecret
            Me.RedirectUrl = redirectUrl
            Me.ApiBaseUrl = apiBaseUrl
        End Sub

        Public ReadOnly Property ClientId As String Implements IApiConfiguration.ClientId
        Public ReadOnly Property ClientSecret As String Implements IApiConfiguration.ClientSecret
        Public ReadOnly Property RedirectUrl As String Implements IApiConfiguration.RedirectUrl
        Public ReadOnly Property ApiBaseUrl As String Implements IApiConfiguration.ApiBaseUrl
    End Class

    Public Class CompanyFileCredentials
        Public Sub New(userName As String, password As String)
            Me.UserName = userName
            Me.Password = password
        End Sub

        Public ReadOnly Property UserName As String
        Public ReadOnly Property Password As String

        ' Value of the x-myobapi-cftoken header: base64 of "user:password".
        Friend Function Token() As String
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(UserName & ":" & Password))
        End Function
    End Class

    ' The cloud sign-in tokens; the program's MYOBCloudTokens implements it. The services read the
    ' bearer token on every call (the API key comes from IApiConfiguration.ClientId).
    Public Interface IOAuthKeyService
        ReadOnly Property AccessToken As String
    End Interface

End Namespace
