' Stand-in for the add-in's parts-list server, Vault drawing lookup, update service and login portal.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Mingxi
    Public liaohao, daihao, mingcheng, cailiao, weight, zhankai, path, adtime As String
    Public mxl As List(Of ZiMingxi)
End Class

Public Class ZiMingxi
    Public xuhao, liaohao, daihao, mingcheng, shuliang, cailiao, weight, beizhu, path, zhankai, state As String
    Public expandable As Boolean
End Class

Public Class ZCMingxi
    Public xuhao, liaohao, daihao, mingcheng, shuliang, cailiao, zhongliang, beizhu, fuxiang, path As String
    Public expandable As Boolean
End Class

' An answer other than 200: text, or an object sent as JSON.
Class HttpError
    Inherits Exception
    Public ReadOnly Code As Integer, Answer As Object
    Sub New(code As Integer, answer As Object)
        Me.Code = code : Me.Answer = answer
    End Sub
End Class

Module Program
    Private Data As String
    Private ReadOnly Access As New Dictionary(Of String, String)  ' access token -> user name
    Private ReadOnly Refresh As New Dictionary(Of String, String) ' refresh token -> user name
    Private ReadOnly Utf8 As New UTF8Encoding(False)

    Function Main(args As String()) As Integer
        Dim port As Integer
        If args.Length <> 2 OrElse Not Integer.TryParse(args(0), port) Then
            Console.Error.WriteLine("usage: mono Servers.exe <port> <dataFolder>")
            Return 2
        End If
        Data = Path.GetFullPath(args(1))
        Dim prefix = "http://127.0.0.1:" & port & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("listening on " & prefix)
        Do
            Handle(listener.GetContext())
        Loop
    End Function

    Sub Handle(ctx As HttpListenerContext)
        Dim code = 200, answer As Object
        Try
            Dim raw = ctx.Request.RawUrl, query = ""
            Dim i = raw.IndexOf("?"c)
            If i >= 0 Then query = raw.Substring(i + 1) : raw = raw.Substring(0, i)
            answer = Route(ctx.Request.HttpMethod, Uri.UnescapeDataString(raw).TrimEnd("/"c), ParseQuery(query), ctx.Request)
        Catch ex As HttpError
            code = ex.Code : answer = ex.Answer
        Catch ex As JsonReaderException
            code = 400 : answer = "JSON格式错误：" & ex.Message
        Catch ex As JsonSerializationException
            code = 400 : answer = "JSON结构不符" & If(ex.Path = "", "", "（" & ex.Path & "）")
        Catch ex As Exception
            code = 500 : answer = ex.Message
        End Try
        Dim bytes = TryCast(answer, Byte())
        Dim res = ctx.Response
        If bytes IsNot Nothing Then
            res.ContentType = "application/octet-stream"
        ElseIf TypeOf answer Is String Then
            res.ContentType = "text/plain; charset=utf-8" : bytes = Utf8.GetBytes(CStr(answer))
        Else
            res.ContentType = "application/json; charset=utf-8" : bytes = Utf8.GetBytes(JsonConvert.SerializeObject(answer))
        End If
        Try
            res.StatusCode = code
            res.ContentLength64 = bytes.Length
            res.OutputStream.Write(bytes, 0, bytes.Length)
            res.Close()
        Catch ex As Exception ' the client went away
        End Try
    End Sub

    Function Route(method As String, p As String, q As Dictionary(Of String, String), req As HttpListenerRequest) As Object
        ' The licence check stays in force: always disabled, whatever the data or arguments.
        If method = "GET" AndAlso p.StartsWith("/api/enable/") Then Return New JObject From {{"enable", "disable"}}
        Select Case method & " " & p
            Case "POST /inv" : Return PostInv(Body(req))
            Case "GET /inv"
                Dim mx As Mingxi = Nothing
                If Not Lists().TryGetValue(Need(q, "q"), mx) Then Throw New HttpError(404, "not found")
                Return mx
            Case "GET /zcmx" : Return Zcmx(Need(q, "q"))
            Case "POST /zhankai" : Return Zhankai(Body(req))
            Case "GET /kucun"
                Dim text As String = Nothing
                Return If(Load(Of Dictionary(Of String, String))("kucun.json").TryGetValue(Need(q, "q"), text), text, "没有此物料的库存信息")
            Case "GET /wlapi"
                Dim liaohao As String = Nothing
                If Not Load(Of Dictionary(Of String, String))("wlapi.json").TryGetValue(Need(q, "q"), liaohao) Then Throw New HttpError(404, "not found")
                Return New JObject From {{"liaohao", liaohao}}
            Case "GET /vault/idw"
                Dim name = Need(q, "q")
                If name.Contains("..") OrElse name.IndexOfAny({"/"c, "\"c}) >= 0 Then Throw New HttpError(400, "文件名不能含路径")
                Dim f = Path.Combine(Data, "vault", name)
                If Not File.Exists(f) Then Throw New HttpError(404, "not found")
                Return File.ReadAllBytes(f)
            Case "GET /api/latest-version"
                Return New JObject From {{"latest_version", If(Str(Load(Of JObject)("version.json"), "latest_version"), "")}}
            Case "POST /api/login" : Return Login(Body(req))
            Case "GET /api/userinfo"
                Dim u = User(req)
                Return New JObject From {{"username", u("username")}, {"email", u("email")}, {"user_type", u("user_type")}, {"userid", u("userid")}}
            Case "POST /api/token/refresh"
                Dim name As String = Nothing
                Dim r = Str(JObject.Parse(Body(req)), "refresh")
                If r Is Nothing OrElse Not Refresh.TryGetValue(r, name) Then Throw New HttpError(401, New JObject From {{"detail", "刷新令牌无效"}})
                Return New JObject From {{"access", NewToken(Access, name)}}
            Case "GET /api/partnumber/latest" : User(req) : Return LatestNumber(q)
            Case "POST /api/partnumber/update" : User(req) : Return UpdateNumber(JObject.Parse(Body(req)))
            Case "POST /api/partnumber/recycle" : User(req) : Return RecycleNumber(JObject.Parse(Body(req)))
        End Select
        Throw New HttpError(404, "not found")
    End Function

#Region "Parts-list server"
    ' All stored lists, keyed by path (case-insensitive), in <data>/inv.json.
    Function Lists() As Dictionary(Of String, Mingxi)
        Return New Dictionary(Of String, Mingxi)(Load(Of Dictionary(Of String, Mingxi))("inv.json"), StringComparer.OrdinalIgnoreCase)
    End Function

    Function PostInv(json As String) As String
        Dim mx = JsonConvert.DeserializeObject(Of Mingxi)(json)
        If mx Is Nothing OrElse String.IsNullOrWhiteSpace(mx.path) Then Throw New HttpError(400, "明细缺少path")
        If mx.mxl IsNot Nothing AndAlso mx.mxl.Contains(Nothing) Then Throw New HttpError(400, "明细行不能为空")
        mx.adtime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Dim all = Lists()
        all.Remove(mx.path)
        all.Add(mx.path, mx)
        Save("inv.json", all)
        Return "ok"
    End Function

    Function Zcmx(path As String) As List(Of ZCMingxi)
        Dim all = Lists(), mx As Mingxi = Nothing
        If Not all.TryGetValue(path, mx) Then Throw New HttpError(404, "not found")
        Dim rows As New List(Of ZCMingxi)
        Expand(all, mx, "", New HashSet(Of String)({mx.path}, StringComparer.OrdinalIgnoreCase), rows)
        Return rows
    End Function

    ' Adds the list's rows; a row whose stored list is marked 是 is followed by that list's rows.
    ' chain holds the paths being expanded, so a list that contains itself stops there.
    Sub Expand(all As Dictionary(Of String, Mingxi), mx As Mingxi, parent As String, chain As HashSet(Of String), rows As List(Of ZCMingxi))
        For Each r In If(mx.mxl, New List(Of ZiMingxi))
            Dim xuhao = If(parent = "", r.xuhao, parent & "." & r.xuhao)
            rows.Add(New ZCMingxi With {.xuhao = xuhao, .liaohao = r.liaohao, .daihao = r.daihao, .mingcheng = r.mingcheng,
                .shuliang = r.shuliang, .cailiao = r.cailiao, .zhongliang = r.weight, .beizhu = r.beizhu, .fuxiang = parent,
                .path = r.path, .expandable = r.expandable})
            Dim child As Mingxi = Nothing
            If r.path IsNot Nothing AndAlso all.TryGetValue(r.path, child) AndAlso child.zhankai = "是" AndAlso chain.Add(r.path) Then
                Expand(all, child, xuhao, chain, rows)
                chain.Remove(r.path)
            End If
        Next
    End Sub

    Function Zhankai(json As String) As String
        Dim zc = JsonConvert.DeserializeObject(Of ZCMingxi)(json)
        If zc Is Nothing OrElse String.IsNullOrWhiteSpace(zc.path) Then Throw New HttpError(400, "缺少path")
        Dim all = Lists(), mx As Mingxi = Nothing
        If Not all.TryGetValue(zc.path, mx) Then Throw New HttpError(404, "not found")
        mx.zhankai = If(mx.zhankai = "是", "否", "是")
        Save("inv.json", all)
        Return "ok"
    End Function
#End Region

#Region "Login portal"
    Function Login(json As String) As JObject
        Dim b = JObject.Parse(json)
        Dim name = Str(b, "username"), password = Str(b, "password")
        For Each u In Load(Of JArray)("users.json").OfType(Of JObject)()
            If Not String.IsNullOrEmpty(name) AndAlso name = Str(u, "username") AndAlso password = Str(u, "password") Then
                Return New JObject From {{"access", NewToken(Access, name)}, {"refresh", NewToken(Refresh, name)}}
            End If
        Next
        Throw New HttpError(401, New JObject From {{"detail", "用户名或密码错误"}})
    End Function

    ' The signed-in user of the request's Bearer token; 401 otherwise.
    Function User(req As HttpListenerRequest) As JObject
        Dim header = If(req.Headers("Authorization"), ""), name As String = Nothing
        If header.StartsWith("Bearer ") AndAlso Access.TryGetValue(header.Substring(7).Trim(), name) Then
            Dim u = Load(Of JArray)("users.json").OfType(Of JObject)().FirstOrDefault(Function(x) Str(x, "username") = name)
            If u IsNot Nothing Then Return u
        End If
        Throw New HttpError(401, New JObject From {{"detail", "令牌无效"}})
    End Function

    Function NewToken(tokens As Dictionary(Of String, String), name As String) As String
        Dim bytes(23) As Byte
        Using rng = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        Dim token = BitConverter.ToString(bytes).Replace("-", "").ToLowerInvariant()
        tokens(token) = name
        Return token
    End Function

    ' <data>/partnumbers.json: prefix per doc_type, next counter value, free (recycled) numbers, used number -> description.
    Function PartNumbers() As JObject
        Dim pn = Load(Of JObject)("partnumbers.json")
        If TypeOf pn("prefix") IsNot JObject Then pn("prefix") = New JObject()
        If pn("next") Is Nothing Then pn("next") = 1000
        If TypeOf pn("free") IsNot JArray Then pn("free") = New JArray()
        If TypeOf pn("used") IsNot JObject Then pn("used") = New JObject()
        Return pn
    End Function

    Function LatestNumber(q As Dictionary(Of String, String)) As JObject
        Dim docType As Integer
        If Not q.ContainsKey("doc_type") OrElse Not Integer.TryParse(q("doc_type"), docType) Then Throw New HttpError(400, "doc_type必须是整数")
        Dim pn = PartNumbers()
        Dim prefix = If(Str(CType(pn("prefix"), JObject), docType.ToString()), "X") & "-"
        ' A recycled number of this type first, else the counter's next.
        Dim recycled = pn("free").FirstOrDefault(Function(f) f.ToString().StartsWith(prefix, StringComparison.Ordinal))
        Dim number As String
        If recycled IsNot Nothing Then
            number = recycled.ToString() : recycled.Remove()
        Else
            Dim n = pn.Value(Of Integer)("next")
            number = prefix & n : pn("next") = n + 1
        End If
        Save("partnumbers.json", pn)
        Return New JObject From {{"part_number", number}}
    End Function

    Function UpdateNumber(b As JObject) As JObject
        Dim number = Str(b, "part_number")
        If String.IsNullOrWhiteSpace(number) Then Throw New HttpError(400, "缺少part_number")
        Dim pn = PartNumbers()
        pn("used")(number) = If(Str(b, "description"), "")
        pn("free").FirstOrDefault(Function(f) f.ToString() = number)?.Remove()
        Save("partnumbers.json", pn)
        Return New JObject From {{"ok", True}}
    End Function

    ' Takes back a number the counter has handed out ("<prefix>-<n>", n below next) and nobody used.
    Function RecycleNumber(b As JObject) As JObject
        Dim number = Str(b, "part_number"), n As Integer
        If String.IsNullOrWhiteSpace(number) Then Throw New HttpError(400, "缺少part_number")
        Dim pn = PartNumbers()
        If pn("used")(number) IsNot Nothing Then Throw New HttpError(400, "编号已使用，不能回收")
        If Not number.Contains("-") OrElse Not Integer.TryParse(number.Substring(number.LastIndexOf("-"c) + 1), n) OrElse n >= pn.Value(Of Integer)("next") Then
            Throw New HttpError(400, "不是已发放的编号")
        End If
        Dim free = CType(pn("free"), JArray)
        If Not free.Any(Function(f) f.ToString() = number) Then free.Add(number)
        Save("partnumbers.json", pn)
        Return New JObject From {{"ok", True}}
    End Function
#End Region

#Region "Helpers"
    ' A data file's content; a missing file is empty data.
    Function Load(Of T As New)(name As String) As T
        Dim f = Path.Combine(Data, name)
        If Not File.Exists(f) Then Return New T()
        Try
            Dim value = JsonConvert.DeserializeObject(Of T)(File.ReadAllText(f, Encoding.UTF8))
            Return If(value Is Nothing, New T(), value)
        Catch ex As JsonException
            Throw New HttpError(500, "数据文件无效 " & name & "：" & ex.Message)
        End Try
    End Function

    Sub Save(name As String, value As Object)
        Directory.CreateDirectory(Data)
        File.WriteAllText(Path.Combine(Data, name), JsonConvert.SerializeObject(value, Formatting.Indented), Utf8)
    End Sub

    Function Body(req As HttpListenerRequest) As String
        Using r As New StreamReader(req.InputStream, Encoding.UTF8)
            Return r.ReadToEnd()
        End Using
    End Function

    Function ParseQuery(query As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each part In query.Split("&"c).Where(Function(x) x <> "")
            Dim kv = part.Split({"="c}, 2)
            d(Uri.UnescapeDataString(kv(0).Replace("+", " "))) = If(kv.Length > 1, Uri.UnescapeDataString(kv(1).Replace("+", " ")), "")
        Next
        Return d
    End Function

    Function Need(q As Dictionary(Of String, String), key As String) As String
        Dim v As String = Nothing
        If Not q.TryGetValue(key, v) OrElse v = "" Then Throw New HttpError(400, "缺少查询参数 " & key)
        Return v
    End Function

    ' A JSON object's value as text; Nothing when missing or not a plain value.
    Function Str(o As JObject, key As String) As String
        Dim v = TryCast(o(key), JValue)
        Return If(v Is Nothing OrElse v.Value Is Nothing, Nothing, v.Value.ToString())
    End Function
#End Region
End Module
