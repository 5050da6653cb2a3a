' Stand-in for the ExchangeRate-API web service: serves GET /v6/<key>/latest/<BASE> and
' /v6/<key>/history/<BASE>/<yyyy>/<mm>/<dd> with "conversion_rates" for any base currency, computed
' from a rates table (units of each currency to one reference currency, "latest" and by date).
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

Public Class RateServer
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly listener As New HttpListener
    Private ReadOnly codes As String()
    Private ReadOnly rows As New SortedDictionary(Of String, Decimal())(StringComparer.Ordinal)

    ''' <summary>http://localhost:&lt;port&gt;/</summary>
    Public ReadOnly Property BaseUri As String

    ''' <summary>Starts serving the rates file on the port (0 = a free one).</summary>
    Public Shared Function Start(ratesFile As String, Optional port As Integer = 8081) As RateServer
        Return New RateServer(ratesFile, port)
    End Function

    Private Sub New(ratesFile As String, port As Integer)
        Dim lines = File.ReadAllLines(ratesFile).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).ToList()
        codes = lines(0).Split(","c).Skip(1).ToArray()
        For Each l In lines.Skip(1)
            Dim f = l.Split(","c)
            rows(f(0)) = f.Skip(1).Select(Function(x) Decimal.Parse(x, Inv)).ToArray()
        Next
        If port = 0 Then
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start() : port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        End If
        BaseUri = "http://localhost:" & port & "/"
        listener.Prefixes.Add(BaseUri & "v6/")
        listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim status = 200
            Dim body = Answer(ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c), status)
            Dim bytes = Encoding.UTF8.GetBytes(body)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = "application/json"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ' Segments: v6, key, "latest", base  or  v6, key, "history", base, yyyy, mm, dd.
    Private Function Answer(seg As String(), ByRef status As Integer) As String
        Dim row As Decimal() = Nothing
        ' The key segment (seg(1)) is never checked, so any key gets rates, unlike
        ' ExchangeRate-API, which answers an invalid-key error for a key it does not know.
        If seg.Length = 4 AndAlso seg(2) = "latest" Then
            row = rows("latest")
        ElseIf seg.Length = 7 AndAlso seg(2) = "history" Then
            Dim asked As Date
            If Date.TryParse(seg(4) & "-" & seg(5) & "-" & seg(6), Inv, DateTimeStyles.None, asked) Then
                Dim day = asked.ToString("yyyy-MM-dd", Inv)
                Dim key = rows.Keys.LastOrDefault(Function(k) k <> "latest" AndAlso String.CompareOrdinal(k, day) <= 0)
                If key Is Nothing Then status = 404 : Return Failure("no-data-available")
                row = rows(key)
            End If
        End If
        If row Is Nothing Then status = 404 : Return Failure("unsupported-route")
        Dim b = Array.IndexOf(codes, seg(3).ToUpperInvariant())
        If b < 0 Then status = 404 : Return Failure("unsupported-code")
        Dim rates = codes.Select(Function(c, i) """" & c & """:" & Math.Round(row(i) / row(b), 4).ToString(Inv))
        ' The reply holds only result, base_code and conversion_rates. The ExchangeRate-API reply
        ' also carries other fields, such as its last-update times.
        Return "{""result"":""success"",""base_code"":""" & codes(b) & """,""conversion_rates"":{" & String.Join(",", rates) & "}}"
    End Function

    Private Shared Function Failure(type As String) As String
        Return "{""result"":""error"",""error-type"":""" & type & """}"
    End Function
End Class
