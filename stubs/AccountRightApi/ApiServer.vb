' Stand-in for the MYOB AccountRight API service (http://localhost:<port>/accountright/): serves the
' company files kept as JSON in a data folder (<data>/<folder>/company.json and one JSON array per
' route, e.g. Sale/Invoice/Item.json), answers the OData-style queries the program sends, computes
' the P&L and balance sheet summaries, checks the company-file credentials, and keeps POST/PUT
' writes in memory for the life of the process.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ApiServer
    Implements IDisposable

    Private Class CompanyFile
        Public Info As JObject
        Public Routes As New Dictionary(Of String, JToken)(StringComparer.OrdinalIgnoreCase)
    End Class

    Private Const PageSize As Integer = 400
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly IC As StringComparison = StringComparison.OrdinalIgnoreCase
    Private Shared ReadOnly Token As New Regex("\G\s*(?:(?<k>datetime|guid)?'(?<s>(?:[^']|'')*)'|(?<w>[^\s']+))\s*", RegexOptions.IgnoreCase)
    Private Shared ReadOnly Ops As String() = {"eq", "ne", "gt", "ge", "lt", "le"}
    Private ReadOnly listener As New HttpListener
    Private ReadOnly files As New List(Of CompanyFile)

    ''' <summary>The port listened on.</summary>
    Public ReadOnly Property Port As Integer
    ''' <summary>http://localhost:&lt;port&gt;/accountright/</summary>
    Public ReadOnly Property BaseUri As String

    ''' <summary>Loads the company files under dataFolder; port 0 picks a free loopback port.</summary>
    Public Sub New(dataFolder As String, Optional port As Integer = 8080)
        If port = 0 Then
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start() : port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        End If
        Me.Port = port
        BaseUri = "http://localhost:" & port & "/accountright/"
        For Each folder In Directory.GetDirectories(dataFolder).OrderBy(Function(d) d)
            Dim info = Path.Combine(folder, "company.json")
            If Not File.Exists(info) Then Continue For
            Dim cf As New CompanyFile With {.Info = CType(Load(File.ReadAllText(info)), JObject)}
            For Each f In Directory.GetFiles(folder, "*.json", SearchOption.AllDirectories)
                If f <> info Then cf.Routes(f.Substring(folder.Length + 1, f.Length - folder.Length - 6).Replace("\"c, "/"c)) = Load(File.ReadAllText(f))
            Next
            files.Add(cf)
        Next
        listener.Prefixes.Add(BaseUri)
    End Sub

    ''' <summary>Starts serving dataFolder on the port (8080 by default; 0 = a free one).</summary>
    Public Shared Function Start(dataFolder As String, Optional port As Integer = 8080) As ApiServer
        Dim server As New ApiServer(dataFolder, port)
        server.listener.Start()
        Dim t As New Threading.Thread(AddressOf server.Serve) With {.IsBackground = True}
        t.Start()
        Return server
    End Function

    Public Sub [Stop]() Implements IDisposable.Dispose
        Try
            listener.Close()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Try
                Answer(ctx)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is JsonException
                Reply(ctx, 400, Errors("BadRequest", "The request could not be read", ex.Message, 400))
            Catch ex As Exception
                Try
                    Reply(ctx, 500, Errors("InternalError", "The server failed", ex.Message, 500))
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Answer(ctx As HttpListenerContext)
        Dim raw = ctx.Request.RawUrl
        Dim at = raw.IndexOf("?"c)
        If at < 0 Then at = raw.IndexOf("$"c) ' a query sent without "?"
        Dim query = If(at < 0, "", raw.Substring(at).TrimStart("?"c))
        Dim segs = If(at < 0, raw, raw.Substring(0, at)).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(AddressOf Uri.UnescapeDataString).ToList()
        If segs.Count = 0 Then Reply(ctx, 200, New JArray(files.Select(AddressOf Entry))) : Return
        Dim cf = files.FirstOrDefault(Function(c) Text(c.Info, "Id").Equals(segs(0), IC))
        If cf Is Nothing Then Reply(ctx, 404, Errors("NotFound", "Company file not found", segs(0), 404)) : Return
        If Not Authorised(cf, ctx.Request.Headers("x-myobapi-cftoken")) Then
            Reply(ctx, 401, Errors("AccessDenied", "Access denied", "The company file user name or password is not valid", 1)) : Return
        End If
        Dim route = String.Join("/", segs.Skip(1))
        Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each kv In query.Split("&"c).Where(Function(s) s <> "")
            Dim eq = kv.IndexOf("="c)
            p(Uri.UnescapeDataString(If(eq < 0, kv, kv.Substring(0, eq))).Trim()) = If(eq < 0, "", Uri.UnescapeDataString(kv.Substring(eq + 1)).Trim())
        Next
        Select Case ctx.Request.HttpMethod
            Case "GET" : AnswerGet(ctx, cf, route, p)
            Case "POST", "PUT"
                Dim body As String
                Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    body = r.ReadToEnd()
                End Using
                Write(ctx, cf, route, TryCast(Load(body), JObject))
            Case Else : Reply(ctx, 405, Errors("MethodNotAllowed", "Method not allowed", ctx.Request.HttpMethod, 405))
        End Select
    End Sub

    Private Sub AnswerGet(ctx As HttpListenerContext, cf As CompanyFile, route As String, p As Dictionary(Of String, String))
        If route = "" Then Reply(ctx, 200, Entry(cf)) : Return
        If route.Equals("Report/ProfitAndLossSummary", IC) OrElse route.Equals("Report/BalanceSheetSummary", IC) Then
            Reply(ctx, 200, Summary(cf, route.EndsWith("ProfitAndLossSummary", IC), p)) : Return
        End If
        Dim whole As JToken = Nothing
        If cf.Routes.TryGetValue(route, whole) AndAlso whole.Type = JTokenType.Object Then Reply(ctx, 200, whole) : Return
        Dim list = Records(cf, route)
        If list Is Nothing Then
            ' .../<route>/<UID> answers one record; a repeated last segment (JobRegister/JobRegister) is tolerated.
            Dim cut = route.LastIndexOf("/"c)
            Dim parent = If(cut > 0, route.Substring(0, cut), "")
            Dim last = route.Substring(cut + 1)
            Dim uid As Guid
            If cut > 0 AndAlso Guid.TryParse(last, uid) Then
                Dim one = If(Records(cf, parent), New List(Of JToken)).FirstOrDefault(Function(r) SameUid(r, uid))
                If one IsNot Nothing Then Reply(ctx, 200, one) : Return
            ElseIf cut > 0 AndAlso (parent.Equals(last, IC) OrElse parent.EndsWith("/" & last, IC)) Then
                list = Records(cf, parent)
                route = parent
            End If
            ' A route the company files serve answers an empty list in a file that has no records for it.
            If list Is Nothing AndAlso files.Any(Function(c) Records(c, route) IsNot Nothing) Then list = New List(Of JToken)
            If list Is Nothing Then Reply(ctx, 404, Errors("NotFound", "Resource not found", route, 404)) : Return
        End If

        Dim conds = ParseFilter(Arg(p, "$filter"))
        list = list.Where(Function(r) conds.All(Function(c) Test(r, c.Item1, c.Item2, c.Item3))).ToList()
        If Arg(p, "$orderby") <> "" Then
            Dim sorted As IOrderedEnumerable(Of JToken) = Nothing
            For Each key In Arg(p, "$orderby").Split(","c)
                Dim parts = key.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 0 OrElse parts.Length > 2 OrElse (parts.Length = 2 AndAlso Not {"asc", "desc"}.Contains(parts(1).ToLowerInvariant())) Then Throw New FormatException("Bad $orderby: " & key)
                Dim keyPath = parts(0), desc = parts.Length = 2 AndAlso parts(1).Equals("desc", IC)
                Dim sel As Func(Of JToken, JToken) = Function(r) Value(r, keyPath)
                If sorted Is Nothing Then
                    sorted = If(desc, list.OrderByDescending(sel, Order), list.OrderBy(sel, Order))
                Else
                    sorted = If(desc, sorted.ThenByDescending(sel, Order), sorted.ThenBy(sel, Order))
                End If
            Next
            list = sorted.ToList()
        End If
        Dim top = If(Arg(p, "$top") = "", PageSize, Integer.Parse(Arg(p, "$top"), Inv))
        Dim skip = If(Arg(p, "$skip") = "", 0, Integer.Parse(Arg(p, "$skip"), Inv))
        If top < 0 OrElse skip < 0 Then Throw New FormatException("$top and $skip must not be negative")
        Dim nextLink As String = Nothing
        If skip + top < list.Count Then
            Dim rest = p.Where(Function(kv) Not kv.Key.Equals("$top", IC) AndAlso Not kv.Key.Equals("$skip", IC)).Select(Function(kv) kv.Key & "=" & Uri.EscapeDataString(kv.Value))
            nextLink = BaseUri & Text(cf.Info, "Id") & "/" & route & "?" & String.Join("&", rest.Concat({"$top=" & top, "$skip=" & (skip + top)}))
        End If
        Reply(ctx, 200, New JObject(New JProperty("Items", New JArray(list.Skip(skip).Take(top))), New JProperty("NextPageLink", nextLink), New JProperty("Count", list.Count)))
    End Sub

    ' All the records of a route: its own file, or every file under it (a parent route). Nothing if none.
    Private Shared Function Records(cf As CompanyFile, route As String) As List(Of JToken)
        Dim own As JToken = Nothing
        If cf.Routes.TryGetValue(route, own) Then Return If(TypeOf own Is JArray, own.Children().ToList(), Nothing)
        Dim kids = cf.Routes.Where(Function(kv) kv.Key.StartsWith(route & "/", IC) AndAlso TypeOf kv.Value Is JArray).OrderBy(Function(kv) kv.Key).ToList()
        Return If(kids.Count = 0, Nothing, kids.SelectMany(Function(kv) kv.Value.Children()).ToList())
    End Function

    ' $filter: path op literal [and path op literal]...
    Private Shared Function ParseFilter(filter As String) As List(Of Tuple(Of String, String, Object))
        Dim toks = Token.Matches(filter).Cast(Of Match)().ToList()
        If toks.Sum(Function(m) m.Length) <> filter.Length OrElse toks.Count Mod 4 <> 3 AndAlso toks.Count > 0 Then Throw New FormatException("Bad $filter: " & filter)
        Dim conds As New List(Of Tuple(Of String, String, Object))
        For i = 0 To toks.Count - 1 Step 4
            Dim op = toks(i + 1).Groups("w").Value.ToLowerInvariant()
            If Not toks(i).Groups("w").Success OrElse Not Ops.Contains(op) OrElse
               (i + 3 < toks.Count AndAlso Not toks(i + 3).Groups("w").Value.Equals("and", IC)) Then Throw New FormatException("Bad $filter: " & filter)
            conds.Add(Tuple.Create(toks(i).Groups("w").Value, op, Literal(toks(i + 2))))
        Next
        Return conds
    End Function

    Private Shared Function Literal(m As Match) As Object
        If m.Groups("s").Success Then
            Dim s = m.Groups("s").Value.Replace("''", "'")
            Select Case m.Groups("k").Value.ToLowerInvariant()
                Case "datetime" : Return DateTime.Parse(s, Inv)
                Case "guid" : Return Guid.Parse(s)
                Case Else : Return s
            End Select
        End If
        Dim w = m.Groups("w").Value
        Dim n As Decimal
        If w.Equals("true", IC) OrElse w.Equals("false", IC) Then Return w.Equals("true", IC)
        If w.Equals("null", IC) Then Return Nothing
        If Decimal.TryParse(w, NumberStyles.Float, Inv, n) Then Return n
        Throw New FormatException("Bad literal: " & w)
    End Function

    Private Shared Function Test(r As JToken, path As String, op As String, lit As Object) As Boolean
        Dim c = Compare(Value(r, path), lit)
        If Not c.HasValue Then Return op = "ne"
        Select Case op
            Case "eq" : Return c.Value = 0
            Case "ne" : Return c.Value <> 0
            Case "gt" : Return c.Value > 0
            Case "ge" : Return c.Value >= 0
            Case "lt" : Return c.Value < 0
            Case Else : Return c.Value <= 0
        End Select
    End Function

    ' Compares a record value with a literal in the literal's type; Nothing when they can't be compared.
    Private Shared Function Compare(v As JToken, lit As Object) As Integer?
        Dim x = If(TryCast(v, JValue) Is Nothing, Nothing, CType(v, JValue).Value)
        If x Is Nothing OrElse lit Is Nothing Then
            If x Is Nothing AndAlso lit Is Nothing Then Return 0
            Return Nothing
        End If
        Try
            Dim s = Convert.ToString(x, Inv)
            If TypeOf lit Is DateTime Then Return DateTime.Parse(s, Inv).CompareTo(lit)
            If TypeOf lit Is Guid Then Return Guid.Parse(s).CompareTo(lit)
            If TypeOf lit Is Decimal Then Return Convert.ToDecimal(x, Inv).CompareTo(lit)
            If TypeOf lit Is Boolean Then Return Convert.ToBoolean(x, Inv).CompareTo(lit)
            Return String.Compare(s, CStr(lit), IC)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Shared ReadOnly Order As IComparer(Of JToken) = Comparer(Of JToken).Create(
        Function(a, b) If(TryCast(a, JValue), New JValue(CObj(Nothing))).CompareTo(If(TryCast(b, JValue), New JValue(CObj(Nothing)))))

    ' Report/ProfitAndLossSummary (StartDate..EndDate) and Report/BalanceSheetSummary (AsOfDate):
    ' each detail account's total from its opening balance (balance sheet) and the journal lines.
    Private Shared Function Summary(cf As CompanyFile, profitAndLoss As Boolean, p As Dictionary(Of String, String)) As JObject
        ' Only the date parameters are read here. The AccountRight API also takes ReportingBasis
        ' and YearEndAdjust on these two reports, and this stub ignores them. Each total is this
        ' stub's own sum of the opening balance and the journal lines in the date range, whatever
        ' reporting basis the caller asks for.
        Dim first = If(profitAndLoss, DateTime.Parse(Arg(p, "StartDate"), Inv).Date, DateTime.MinValue)
        Dim last = DateTime.Parse(Arg(p, If(profitAndLoss, "EndDate", "AsOfDate")), Inv).Date
        Dim lines = If(Records(cf, "GeneralLedger/JournalTransaction"), New List(Of JToken)).
            Where(Function(j) Text(j, "DateOccurred") <> "" AndAlso DateTime.Parse(Text(j, "DateOccurred"), Inv).Date >= first AndAlso DateTime.Parse(Text(j, "DateOccurred"), Inv).Date <= last).
            SelectMany(Function(j) If(Value(j, "Lines"), New JArray()).Children()).ToList()
        Dim classes = {"", "Asset", "Liability", "Equity", "Income", "CostOfSales", "Expense", "", "OtherIncome", "OtherExpense"}
        Dim rows As New JArray
        For Each a In If(Records(cf, "GeneralLedger/Account"), New List(Of JToken))
            If Text(a, "IsHeader").Equals("true", IC) Then Continue For
            Dim cls = Text(a, "Classification"), id = Text(a, "DisplayID"), uid = Text(a, "UID")
            If cls = "" AndAlso id <> "" AndAlso Char.IsDigit(id(0)) Then cls = classes(AscW(id(0)) - 48)
            If cls = "" OrElse (Array.IndexOf(classes, cls) >= 4) <> profitAndLoss Then Continue For
            Dim debit = {"Asset", "CostOfSales", "Expense", "OtherExpense"}.Contains(cls)
            Dim total = If(profitAndLoss, 0D, Number(a, "OpeningBalance"))
            For Each l In lines
                Dim lu = Text(l, "Account/UID")
                If If(lu <> "", lu.Equals(uid, IC), Text(l, "Account/DisplayID") = id AndAlso id <> "") Then
                    total += If(Text(l, "IsCredit").Equals("true", IC) Xor debit, Number(l, "Amount"), -Number(l, "Amount"))
                End If
            Next
            Dim link As New JObject(New JProperty("UID", uid), New JProperty("Name", Text(a, "Name")), New JProperty("DisplayID", id), New JProperty("URI", Text(a, "URI")))
            rows.Add(New JObject(New JProperty("Account", link), New JProperty("AccountTotal", total)))
        Next
        Dim reply As New JObject
        If profitAndLoss Then
            reply("StartDate") = first.ToString("s", Inv) : reply("EndDate") = last.ToString("s", Inv)
        Else
            reply("AsOfDate") = last.ToString("s", Inv)
        End If
        reply("AccountsBreakdown") = rows
        Return reply
    End Function

    ' POST <route>: adds a record; PUT <route>/<UID>: replaces it.
    Private Sub Write(ctx As HttpListenerContext, cf As CompanyFile, route As String, rec As JObject)
        ' The record is stored as sent, without checking its fields, unlike the AccountRight API,
        ' which rejects a record that lacks required fields. A PUT here also replaces the stored
        ' record whatever RowVersion the body carries, where the AccountRight API takes the update
        ' only with the record's current RowVersion.
        If rec Is Nothing Then Throw New FormatException("The body is not a JSON object")
        Dim uid As Guid, arr As JToken = Nothing, index = -1
        If ctx.Request.HttpMethod = "PUT" Then
            Dim cut = route.LastIndexOf("/"c)
            If cut > 0 AndAlso Guid.TryParse(route.Substring(cut + 1), uid) AndAlso cf.Routes.TryGetValue(route.Substring(0, cut), arr) AndAlso TypeOf arr Is JArray Then
                route = route.Substring(0, cut)
                index = arr.Children().ToList().FindIndex(Function(r) SameUid(r, uid))
            End If
        ElseIf cf.Routes.TryGetValue(route, arr) AndAlso TypeOf arr Is JArray Then
            uid = Guid.NewGuid()
            index = CType(arr, JArray).Count
        End If
        If index < 0 Then Reply(ctx, 404, Errors("NotFound", "Resource not found", route, 404)) : Return
        Dim location = BaseUri & Text(cf.Info, "Id") & "/" & route & "/" & uid.ToString()
        rec("UID") = uid.ToString()
        rec("URI") = location
        rec("RowVersion") = DateTime.UtcNow.Ticks.ToString(Inv)
        If index = CType(arr, JArray).Count Then CType(arr, JArray).Add(rec) Else CType(arr, JArray)(index) = rec
        ctx.Response.AddHeader("Location", location)
        Reply(ctx, If(ctx.Request.HttpMethod = "PUT", 200, 201), Nothing)
    End Sub

    Private Function Entry(cf As CompanyFile) As JObject
        Dim e = CType(cf.Info.DeepClone(), JObject)
        e.Property("Users", IC)?.Remove()
        e("Uri") = BaseUri & Text(cf.Info, "Id")
        Return e
    End Function

    ' Header x-myobapi-cftoken = base64(user:password), checked against company.json's users.
    Private Shared Function Authorised(cf As CompanyFile, header As String) As Boolean
        Try
            Dim pair = Encoding.UTF8.GetString(Convert.FromBase64String(header))
            Dim colon = pair.IndexOf(":"c)
            Return If(Value(cf.Info, "Users"), New JArray()).Children().Any(
                Function(u) Text(u, "Name").Equals(pair.Substring(0, colon), IC) AndAlso Text(u, "Password") = pair.Substring(colon + 1))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function Value(r As JToken, path As String) As JToken
        For Each name In path.Split("/"c)
            Dim o = TryCast(r, JObject)
            If o Is Nothing Then Return Nothing
            r = o.GetValue(name, IC)
        Next
        Return r
    End Function

    Private Shared Function Text(r As JToken, path As String) As String
        Dim v = TryCast(Value(r, path), JValue)
        Return If(v Is Nothing OrElse v.Value Is Nothing, "", Convert.ToString(v.Value, Inv))
    End Function

    Private Shared Function Number(r As JToken, path As String) As Decimal
        Dim t = Text(r, path)
        Return If(t = "", 0D, Decimal.Parse(t, NumberStyles.Float, Inv))
    End Function

    Private Shared Function SameUid(r As JToken, uid As Guid) As Boolean
        Dim g As Guid
        Return Guid.TryParse(Text(r, "UID"), g) AndAlso g = uid
    End Function

    Private Shared Function Arg(p As Dictionary(Of String, String), key As String) As String
        Dim v As String = Nothing
        Return If(p.TryGetValue(key, v), v, "")
    End Function

    Private Shared Function Load(json As String) As JToken
        Using r As New JsonTextReader(New StringReader(json)) With {.DateParseHandling = DateParseHandling.None, .FloatParseHandling = FloatParseHandling.Decimal}
            Return JToken.ReadFrom(r)
        End Using
    End Function

    Private Shared Function Errors(name As String, message As String, details As String, code As Integer) As JObject
        Dim e As New JObject(New JProperty("Name", name), New JProperty("Message", message), New JProperty("AdditionalDetails", details),
                             New JProperty("ErrorCode", code), New JProperty("Severity", "Error"))
        Return New JObject(New JProperty("Errors", New JArray(e)))
    End Function

    Private Shared Sub Reply(ctx As HttpListenerContext, status As Integer, body As JToken)
        ctx.Response.StatusCode = status
        If body IsNot Nothing Then
            Dim bytes = Encoding.UTF8.GetBytes(body.ToString(Formatting.None))
            ctx.Response.ContentType = "application/json; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End If
        ctx.Response.Close()
    End Sub
End Class
