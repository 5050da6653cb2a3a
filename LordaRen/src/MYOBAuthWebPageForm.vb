''' <summary>
''' Shows a WebView2 browser for a web sign-in. Navigate loads the given address, and after each
''' navigation the current URL appears in txtURL. Once the URL contains "code=", a greedy regex
''' captures the text between "code=" and "&amp;scope" into Code, and the form closes. Code stays
''' Nothing if no such URL is reached, and is empty if "&amp;scope" is missing.
''' </summary>
Public Class MYOBAuthWebPageForm
    Dim _code As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Navigate(ByVal path As String)
        objWeb.Source = New Uri(path)
    End Sub

    Private Sub objWeb_NavigationCompleted(ByVal sender As System.Object, ByVal e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles objWeb.NavigationCompleted
        txtURL.Text = objWeb.Source.ToString
        If objWeb.Source.ToString.Contains("code=") Then
            _code = ExtractSubString(objWeb.Source.ToString, "code=", "&scope")
            Me.Close()
        End If
    End Sub

    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Private Function ExtractSubString(ByVal input As String, ByVal startsWith As String, ByVal endsWith As String) As String

        Dim regexMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(input, startsWith + "(.*)" + endsWith)
        Dim phoneNumber As String = regexMatch.Groups(1).Value

        Return phoneNumber

    End Function
End Class
