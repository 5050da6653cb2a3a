' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the HTTP/JSON core shared by every
' service, written from LordaRen's calls. URL = CompanyFile.Uri & "/" & route & query; each call
' carries x-myobapi-cftoken (base64 "user:password") and, with a token service, the cloud headers.
' It consumes these contracts (Contracts/): CompanyFile.Uri As Uri; PagedCollection(Of T) as
' deserialized from {"Items":[...],"NextPageLink":"<absolute uri>"|null,"Count":n} with a settable
' Items As T() (set to an empty array when the reply has none).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Linq
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services

    Public Enum ErrorLevel
        IgnoreWarnings
        WarningsAsErrors
    End Enum

    Public MustInherit Class ApiServiceBase
        Private ReadOnly _configuration As IApiConfiguration
        Private ReadOnly _keyService As IOAuthKeyService
        Private ReadOnly _route As String
        Protected Shared ReadOnly Json As JsonSerializer = JsonSerializer.Create(New JsonSerializerSettings With {
            .NullValueHandling = NullValueHandling.Ignore, .Converters = {New StringEnumConverter()}})

        ' A Nothing configuration is accepted: the program builds services before it has one.
        Protected Sub New(route As String, configuration As IApiConfiguration, keyService As IOAuthKeyService)
            _route = route
            _configuration = configuration
            _keyService = keyService
        End Sub

        Protected ReadOnly Property Configuration As IApiConfiguration
            Get
                Return _configuration
            End Get
        End Property

        ' The query may come with or without its "?", or be a NextPageLink.Query (already escaped).
        Protected Function BuildUrl(cf As CompanyFile, tail As String) As String
            Dim q = If(tail, "")
            If q <> "" AndAlso Not q.StartsWith("?") AndAlso Not q.StartsWith("/") Then q = "?" & q
            Return cf.Uri.AbsoluteUri.TrimEnd("/"c) & "/" & _route & q
        End Function

        Protected Function Read(Of TResult)(url As String, credentials As CompanyFileCredentials) As TResult
            Dim text = Send("GET", url, credentials, Nothing, Nothing)
            Using reader As New JsonTextReader(New StringReader(text))
                Return Json.Deserialize(Of TResult)(reader)
            End Using
        End Function

        ' Sends one request; returns the reply body and the Location header. A non-2xx reply raises
        ' ApiCommunicationException with the parsed Errors and an inner exception naming the status.
        Protected Function Send(method As String, url As String, credentials As CompanyFileCredentials, body As String, ByRef location As String) As String
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = method
            request.Accept = "application/json"
            If credentials IsNot Nothing Then request.Headers("x-myobapi-cftoken") = credentials.Token()
            If _keyService IsNot Nothing Then
                request.Headers("Authorization") = "Bearer " & _keyService.AccessToken
                If _configuration?.ClientId IsNot Nothing Then request.Headers("x-myobapi-key") = _configuration.ClientId
                request.Headers("x-myobapi-version") = "v2"
            End If
            Try
                If body IsNot Nothing Then
                    Dim bytes = Encoding.UTF8.GetBytes(body)
                    request.ContentType = "application/json"
                    request.ServicePoint.Expect100Continue = False
                    Using s = request.GetRequestStream()
                        s.Write(bytes, 0, bytes.Length)
                    End Using
                End If
                Using response = CType(request.GetResponse(), HttpWebResponse)
                    location = response.Headers("Location")
                    Return ReadBody(response)
                End Using
            Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse
                Dim response = CType(ex.Response, HttpWebResponse)
                Dim status = String.Format("The remote server returned an error: ({0}) {1}.", CInt(response.StatusCode), response.StatusDescription)
                Dim errors As IList(Of ApiErrorDetail) = Nothing
                Try
                    errors = JObject.Parse(ReadBody(response))("Errors")?.ToObject(Of List(Of ApiErrorDetail))()
                Catch
                End Try
                response.Close()
                Dim inner As New WebException(status, ex, ex.Status, response)
                Dim message = "Encountered a communication error with the service. " & status
                If errors IsNot Nothing AndAlso errors.Count > 0 Then message &= " " & errors(0).Message
                Throw New ApiCommunicationException(message, inner, errors)
            Catch ex As WebException
                Throw New ApiCommunicationException("Could not reach the service at " & url & ": " & ex.Message, ex)
            End Try
        End Function

        Private Shared Function ReadBody(response As WebResponse) As String
            Using reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        End Function
    End Class

    ' A list route: GetRange pages, Get one record by UID, Insert (POST) and Update (PUT route/UID).
    Public MustInherit Class ApiRangeService(Of T)
        Inherits ApiServiceBase

        Protected Sub New(route As String, configuration As IApiConfiguration, keyService As IOAuthKeyService)
            MyBase.New(route, configuration, keyService)
        End Sub

        Public Function GetRange(cf As CompanyFile, queryString As String, credentials As CompanyFileCredentials, Optional cancellationToken As Object = Nothing) As PagedCollection(Of T)
            Dim page = Read(Of PagedCollection(Of T))(BuildUrl(cf, queryString), credentials)
            If page.Items Is Nothing Then page.Items = New T() {}
            Return page
        End Function

        Public Function [Get](cf As CompanyFile, uid As Guid, credentials As CompanyFileCredentials) As T
            Return Read(Of T)(BuildUrl(cf, "/" & uid.ToString()), credentials)
        End Function

        ' The API stand-in reports no warnings, so errorLevel changes nothing; it is accepted as called.
        Public Function Insert(cf As CompanyFile, entity As T, credentials As CompanyFileCredentials, Optional errorLevel As ErrorLevel = ErrorLevel.IgnoreWarnings) As String
            Dim location As String = Nothing
            Send("POST", BuildUrl(cf, ""), credentials, JObject.FromObject(entity, Json).ToString(Formatting.None), location)
            Return location
        End Function

        Public Function Update(cf As CompanyFile, entity As T, credentials As CompanyFileCredentials, Optional errorLevel As ErrorLevel = ErrorLevel.IgnoreWarnings) As String
            Dim location As String = Nothing
            Dim body = JObject.FromObject(entity, Json)
            Send("PUT", BuildUrl(cf, "/" & body("UID").ToString()), credentials, body.ToString(Formatting.None), location)
            Return location
        End Function
    End Class

    ' A report route: Get with the report's query (?StartDate=…, ?AsOfDate=…).
    Public MustInherit Class ApiReportService(Of T)
        Inherits ApiServiceBase

        Protected Sub New(route As String, configuration As IApiConfiguration, keyService As IOAuthKeyService)
            MyBase.New(route, configuration, keyService)
        End Sub

        Public Function [Get](cf As CompanyFile, queryString As String, credentials As CompanyFileCredentials, Optional cancellationToken As Object = Nothing) As T
            Return Read(Of T)(BuildUrl(cf, queryString), credentials)
        End Function
    End Class

    ' A single-record route (Company, Company/Preferences).
    Public MustInherit Class ApiSingleService(Of T)
        Inherits ApiServiceBase

        Protected Sub New(route As String, configuration As IApiConfiguration, keyService As IOAuthKeyService)
            MyBase.New(route, configuration, keyService)
        End Sub

        Public Function [Get](cf As CompanyFile, credentials As CompanyFileCredentials) As T
            Return Read(Of T)(BuildUrl(cf, ""), credentials)
        End Function
    End Class

End Namespace
