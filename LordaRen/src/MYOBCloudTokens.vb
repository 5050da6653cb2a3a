Imports System.Net.Http
Imports MYOB.AccountRight.SDK
Imports Newtonsoft.Json

''' <summary>
''' The cloud sign-in tokens. The sign-in code comes from OAuthLogin's sign-in window and is
''' exchanged at the token server for the access and refresh tokens, which are kept for the
''' session and refreshed when they run out. Every service sends the access token.
''' </summary>
Public Class MYOBCloudTokens
    Implements IOAuthKeyService

    Private Const csTokenServer As String = "https://secure.myob.com/oauth2/v1/authorize"
    Private Shared SavedTokens As MYOBCloudTokens

    Public Class OAuthTokens
        <JsonProperty("access_token")> Public Property AccessToken As String
        <JsonProperty("refresh_token")> Public Property RefreshToken As String
        <JsonProperty("expires_in")> Public Property ExpiresIn As Integer
    End Class

    Public Property OAuthResponse As OAuthTokens
    Public Property ReceivedAt As Date

    Public ReadOnly Property AccessToken As String Implements IOAuthKeyService.AccessToken
        Get
            Return OAuthResponse.AccessToken
        End Get
    End Property

    ''' <summary>
    ''' Signs in when asked to or when no tokens are kept, refreshes kept tokens that have run out,
    ''' and returns Nothing when either fails.
    ''' </summary>
    Public Shared Function CheckAndGetToken(MakeNewLogin As Boolean) As MYOBCloudTokens
        Try
            If MakeNewLogin Or SavedTokens Is Nothing Then
                Dim sCode As String = GetAuthorizationCode(APIConfig, MakeNewLogin)
                If String.IsNullOrEmpty(sCode) Then Return Nothing
                SavedTokens = RequestTokens("authorization_code", "code", sCode)
            ElseIf Now >= SavedTokens.ReceivedAt.AddSeconds(SavedTokens.OAuthResponse.ExpiresIn - 60) Then
                SavedTokens = RequestTokens("refresh_token", "refresh_token", SavedTokens.OAuthResponse.RefreshToken)
            End If
        Catch ex As Exception
            SavedTokens = Nothing
        End Try
        Return SavedTokens
    End Function

    Private Shared Function RequestTokens(sGrantType As String, sField As String, sValue As String) As MYOBCloudTokens
        Dim fields As New Dictionary(Of String, String) From {
            {"client_id", APIConfig.ClientId}, {"client_secret", APIConfig.ClientSecret},
            {"redirect_uri", APIConfig.RedirectUrl}, {"grant_type", sGrantType}, {sField, sValue}}
        Using client As New HttpClient()
            Dim response = client.PostAsync(csTokenServer, New FormUrlEncodedContent(fields)).Result
            response.EnsureSuccessStatusCode()
            Dim tokens = JsonConvert.DeserializeObject(Of OAuthTokens)(response.Content.ReadAsStringAsync().Result)
            Return New MYOBCloudTokens With {.OAuthResponse = tokens, .ReceivedAt = Now}
        End Using
    End Function

End Class
