' Wraps authenticated JSON calls to a REST API using HttpClient and Newtonsoft.Json.
' BuildHTTPRequest supplies the shared auth and version headers to every request. GET, POST and
' PUT helpers send the request, deserialize a successful body into the caller's type, and
' otherwise try to throw the server's error body as an APIErrorResult exception.
' GetListAPICallAsync builds on GetAPICallAsync to gather paged list results by following
' NextPageLink. GetAPIErrorMessages turns a caught APIErrorResult into one readable string.
Imports System.Net.Http
Imports Newtonsoft.Json
Public Class Common
    ''' <summary>
    ''' Every call must pass a token whose OAuthResponse is set, since its AccessToken is read here
    ''' for the Bearer header. The config's ClientId goes out as the API key, and the version header
    ''' is fixed at v2.
    ''' </summary>
    Public Shared Function BuildHTTPRequest(method As HttpMethod, url As String, token As MYOBCloudTokens, config As MYOB.AccountRight.SDK.ApiConfiguration) As HttpRequestMessage
        Dim message = New HttpRequestMessage(method, url)
        message.Headers.Add("Authorization", "Bearer " & token.OAuthResponse.AccessToken)
        message.Headers.Add("x-myobapi-key", config.ClientId)
        message.Headers.Add("x-myobapi-version", "v2")
        message.Headers.Add("Accept", "application/json")
        Return message
    End Function


    ''' <summary>
    ''' One entry of the server's error body, with the JSON "Message" field mapped to ErrorMessage.
    ''' </summary>
    Public Class APIError
        Public Property Name As String
        <JsonProperty("Message")>
        Public Property ErrorMessage As String
        Public Property AdditionalDetails As String
        Public Property ErrorCode As Int32?
        Public Property Severity As String
    End Class
    ''' <summary>
    ''' Inherits Exception so that a deserialized error body can be thrown as it stands. Its
    ''' "Errors" array fills APIErrors.
    ''' </summary>
    Public Class APIErrorResult
        Inherits Exception
        Public Sub New()
            MyBase.New
        End Sub

        <JsonProperty("Errors")>
        Public Property APIErrors As New List(Of APIError)
    End Class
    ''' <summary>
    ''' Private shape of one page of a list response. The JSON fields Items, NextPageLink and Count
    ''' map by name.
    ''' </summary>
    Private Class APIListResult(Of T)
        <JsonProperty("Items")>
        Public Property Items As New List(Of T)
        <JsonProperty("NextPageLink")>
        Public Property NextPageLink As String
        <JsonProperty("Count")>
        Public Property Count As Int32?
    End Class

    ''' <summary>
    ''' Builds each entry's text from ErrorMessage and AdditionalDetails, skipping entries where
    ''' both are blank. For example, an entry with Message "A" and details "B", plus one with only
    ''' details "C", gives "A (B), C". It returns an empty string when nothing usable is found.
    ''' </summary>
    Public Function GetAPIErrorMessages([error] As APIErrorResult) As String

        Dim resultList As New List(Of String)

        For Each item In [error].APIErrors
            Dim msg = String.Empty
            If Not String.IsNullOrWhiteSpace(item.ErrorMessage) Then
                msg = item.ErrorMessage
            End If
            If Not String.IsNullOrWhiteSpace(item.AdditionalDetails) Then
                If String.IsNullOrWhiteSpace(msg) Then
                    msg = item.AdditionalDetails
                Else
                    msg = $"{msg} ({item.AdditionalDetails})"
                End If
            End If
            If Not String.IsNullOrWhiteSpace(msg) Then resultList.Add(msg)
        Next

        If resultList.Count > 0 Then
            Return String.Join(", ", resultList)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns the raw body of a successful GET without deserializing it. Failures follow the same
    ''' error path as the typed helpers.
    ''' </summary>
    Public Async Function GetJsonAPICallAsync(config As MYOB.AccountRight.SDK.ApiConfiguration, token As MYOBCloudTokens, urlWithFilter As String) As Task(Of String)

        Using client = New HttpClient
            Using request As HttpRequestMessage = BuildHTTPRequest(HttpMethod.Get, urlWithFilter, token, config)
                Using response As HttpResponseMessage = Await client.SendAsync(request)
                    If response.IsSuccessStatusCode Then
                        Return Await response.Content.ReadAsStringAsync
                    Else 'cannot use await inside catch
                        Dim error422 As APIErrorResult
                        Dim e As Exception
                        Try
                            ' A body that is not valid JSON for the error shape lands in the
                            ' Catch. The method then throws the generic exception below instead.
                            error422 = JsonConvert.DeserializeObject(Of APIErrorResult)(Await response.Content.ReadAsStringAsync)
                        Catch ex As Exception
                            e = ex
                            error422 = Nothing
                        End Try
                        ' The parsed error body is thrown as the exception itself, so callers can
                        ' catch APIErrorResult and pass it to GetAPIErrorMessages.
                        If error422 IsNot Nothing Then Throw error422
                        Throw New Exception("Unknown API error occurred.")
                    End If
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Typed GET. The success body is deserialized straight into T, so T must match the response's
    ''' JSON shape.
    ''' </summary>
    Public Async Function GetAPICallAsync(Of T)(config As MYOB.AccountRight.SDK.ApiConfiguration, token As MYOBCloudTokens, urlWithFilter As String) As Task(Of T)

        Using client = New HttpClient
            Using request As HttpRequestMessage = BuildHTTPRequest(HttpMethod.Get, urlWithFilter, token, config)
                Using response As HttpResponseMessage = Await client.SendAsync(request)
                    If response.IsSuccessStatusCode Then
                        Dim result As String = Await response.Content.ReadAsStringAsync
                        Return JsonConvert.DeserializeObject(Of T)(result)
                    Else
                        Dim json As String
                        Dim error422 As APIErrorResult
                        Dim e As Exception
                        Try
                            json = Await response.Content.ReadAsStringAsync
                            error422 = JsonConvert.DeserializeObject(Of APIErrorResult)(Await response.Content.ReadAsStringAsync)
                        Catch ex As Exception
                            e = ex
                            error422 = Nothing
                        End Try
                        ' Throws the server's structured errors when the body parsed. Otherwise,
                        ' including when the parse returns Nothing, it falls through to the
                        ' generic exception.
                        If error422 IsNot Nothing Then Throw error422
                        Throw New Exception("Unknown API error occurred.")
                    End If
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Collects every page's Items into one list, reusing GetAPICallAsync with the private page
    ''' shape. The first page is always fetched. maxPages is checked only after a page has been
    ''' added, so a maxPages of 0 still returns one page.
    ''' </summary>
    Public Async Function GetListAPICallAsync(Of T)(config As MYOB.AccountRight.SDK.ApiConfiguration, token As MYOBCloudTokens, urlWithFilter As String, Optional maxPages As Int32? = Nothing) As Task(Of List(Of T))
        Dim result As New List(Of T)

        Dim pageCount As Int32 = 0
        Dim pageUrl As String = urlWithFilter
        Do
            Dim apiResult = Await GetAPICallAsync(Of APIListResult(Of T))(config, token, pageUrl)
            If apiResult Is Nothing Then Exit Do
            ' Count is nullable. When the response omits it, the comparison yields Nothing, which
            ' counts as false, so the loop keeps going.
            If apiResult.Count = 0 Then Exit Do
            result.AddRange(apiResult.Items)
            pageCount += 1
            If String.IsNullOrWhiteSpace(apiResult.NextPageLink) Then Exit Do
            pageUrl = apiResult.NextPageLink
            ' Example with maxPages 2: page one sets pageCount to 1, so the loop continues. Page
            ' two sets it to 2, and 2 >= 2 exits, even if another NextPageLink exists.
            If maxPages IsNot Nothing Then
                If pageCount >= maxPages Then Exit Do
            End If
        Loop
        Return result
    End Function

    ''' <summary>
    ''' Sends objectToPost serialized as UTF-8 JSON. The response is deserialized back into the same
    ''' type T.
    ''' </summary>
    Public Async Function PostAPICallAsync(Of T)(config As MYOB.AccountRight.SDK.ApiConfiguration, token As MYOBCloudTokens, url As String, objectToPost As T) As Task(Of T)

        Using client = New HttpClient
            Using request As HttpRequestMessage = BuildHTTPRequest(HttpMethod.Post, url, token, config)
                request.Content = New StringContent(JsonConvert.SerializeObject(objectToPost), System.Text.Encoding.UTF8, "application/json")

                Using response As HttpResponseMessage = Await client.SendAsync(request)
                    If response.IsSuccessStatusCode Then
                        Dim result As String = Await response.Content.ReadAsStringAsync
                        Return JsonConvert.DeserializeObject(Of T)(result)
                    Else
                        Dim error422 As APIErrorResult
                        Dim e As Exception
                        Try
                            error422 = JsonConvert.DeserializeObject(Of APIErrorResult)(Await response.Content.ReadAsStringAsync)
                        Catch ex As Exception
                            e = ex
                            error422 = Nothing
                        End Try
                        ' Error handling matches the GET helpers: a structured error body is
                        ' thrown as APIErrorResult, and anything else throws the generic
                        ' exception.
                        If error422 IsNot Nothing Then Throw error422
                        Throw New Exception("Unknown API error occurred.")
                    End If
                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Same as PostAPICallAsync but sent with the PUT verb. The request body and response are both
    ''' of type T.
    ''' </summary>
    Public Async Function PutAPICallAsync(Of T)(config As MYOB.AccountRight.SDK.ApiConfiguration, token As MYOBCloudTokens, url As String, objectToPost As T) As Task(Of T)

        Using client = New HttpClient
            Using request As HttpRequestMessage = BuildHTTPRequest(HttpMethod.Put, url, token, config)
                request.Content = New StringContent(JsonConvert.SerializeObject(objectToPost), System.Text.Encoding.UTF8, "application/json")

                Using response As HttpResponseMessage = Await client.SendAsync(request)
                    If response.IsSuccessStatusCode Then
                        Dim result As String = Await response.Content.ReadAsStringAsync
                        Return JsonConvert.DeserializeObject(Of T)(result)
                    Else
                        Dim error422 As APIErrorResult
                        Dim e As Exception
                        Try
                            error422 = JsonConvert.DeserializeObject(Of APIErrorResult)(Await response.Content.ReadAsStringAsync)
                        Catch ex As Exception
                            e = ex
                            error422 = Nothing
                        End Try
                        If error422 IsNot Nothing Then Throw error422
                        Throw New Exception("Unknown API error occurred.")
                    End If
                End Using
            End Using
        End Using

    End Function

End Class
