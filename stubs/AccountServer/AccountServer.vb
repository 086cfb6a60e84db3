' Stand-in for the vendor's account server, which cannot be reached here: the paths the program's
' account windows call, over HTTP on 127.0.0.1. It keeps the accounts registered while it runs,
' checks passwords against them and tracks which machine each account is signed in on. Its
' licence answers always refuse: no account is ever licensed or unexpired.
' Start: mono AccountServer.exe [prefix], the prefix defaulting to http://127.0.0.1:5080/.
Imports Newtonsoft.Json.Linq

Module AccountServer
    Private Class Account
        Public Password, Type, Mac As String
        Public Registered As Date
    End Class

    Private ReadOnly Accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Signed-in accounts and the machine (MAC addresses) each is signed in on.</summary>
    Private ReadOnly Sessions As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Sub Main(args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://127.0.0.1:5080/"))
        listener.Start()
        Console.WriteLine("Account server stand-in listening on " & listener.Prefixes.First)
        Do
            Dim ctx = listener.GetContext()
            Dim body As JObject
            Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                Dim text = r.ReadToEnd()
                body = If(text.Trim = "", New JObject, JObject.Parse(text))
            End Using
            Dim answer As Object
            SyncLock Accounts
                answer = Handle(ctx.Request.Url.AbsolutePath.Substring(ctx.Request.Url.AbsolutePath.LastIndexOf("/"c)), body)
            End SyncLock
            Dim bytes = Encoding.UTF8.GetBytes(JToken.FromObject(answer).ToString())
            ctx.Response.ContentType = "application/json"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Function Reply(data As Object, message As String) As Object
        Return New With {.data = data, .message = message}
    End Function

    ''' <summary>The account's dates, always showing no licence: inactive and expired.</summary>
    Private Function Refused(user As String) As Object
        Dim a = Accounts(user)
        Return New With {.Message = "200", .Data = New With {.username = user, .date_registed = a.Registered.ToString("s"), .active = "0",
                                                             .date_expired = a.Registered.ToString("s"), .songay = "-1"}}
    End Function

    Private Function Handle(path As String, b As JObject) As Object
        Dim user = CStr(b("username"))
        Dim known = user IsNot Nothing AndAlso Accounts.ContainsKey(user)
        Dim passwordOk = known AndAlso Accounts(user).Password = CStr(b("password"))
        Select Case path
            Case "/kiemTraEmailTonTai"
                Return Reply(If(known, 1, 0), "200")
            Case "/register_account"
                If known Then Return Reply(Nothing, "Tài khoản đã tồn tại")
                Accounts(user) = New Account With {.Password = CStr(b("password")), .Type = CStr(b("type")), .Mac = CStr(b("macaddress")), .Registered = Date.Now}
                Return Reply(user, "200")
            Case "/checkDeviceRegisterDemo"
                ' A trial (type 1) already registered from any of these MAC addresses.
                Dim macs = CStr(b("inputString")).Split(CStr(b("delimiterChar")))
                Dim trial = Accounts.FirstOrDefault(Function(a) a.Value.Type = "1" AndAlso a.Value.Mac.Split("|"c).Intersect(macs).Any())
                If trial.Key Is Nothing Then Return New With {.data = CType(Nothing, Object)}
                Return New With {.data = New With {.username = trial.Key, .date_registed = trial.Value.Registered.ToString("s")}}
            Case "/createSession"
                Sessions(user) = CStr(b("macaddress"))
                Return Reply("200", "200")
            Case "/checkLoginApp", "/forceLogin"
                If Not passwordOk Then Return Reply("401", "Sai tài khoản hoặc mật khẩu.")
                If path = "/checkLoginApp" AndAlso Sessions.ContainsKey(user) AndAlso Sessions(user) <> CStr(b("macaddress")) Then
                    Return Reply("402", "Tài khoản đang đăng nhập trên máy khác. Bạn có muốn đăng nhập trên máy này?")
                End If
                Sessions(user) = CStr(b("macaddress"))
                Return Reply("200", "Đăng nhập thành công.")
            Case "/updateSession"
                Sessions.Remove(user)
                Return Reply("200", "200")
            Case "/changePassword"
                If Not known OrElse Accounts(user).Password <> CStr(b("password_old")) Then Return Reply("401", "Mật khẩu cũ không đúng.")
                Accounts(user).Password = CStr(b("password_new"))
                Return Reply("200", "Đổi mật khẩu thành công.")
            Case "/resetPassword"
                If Not known Then Return Reply("Email không tồn tại trên hệ thống.", "404")
                Dim newPassword = Guid.NewGuid().ToString("N").Substring(0, 8)
                Using md5 = Security.Cryptography.MD5.Create()
                    Accounts(user).Password = BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(newPassword))).Replace("-", "").ToLower
                End Using
                Return Reply(newPassword, "200")
            Case "/checkAccLogined"
                Return New With {.Message = If(Sessions.ContainsKey(user), "200", "404")}
            Case "/checkAccLoginCurrentPC"
                Return Reply(Nothing, If(Sessions.ContainsKey(user) AndAlso Sessions(user) = CStr(b("macaddress")), "200", "404"))
            Case "/checkEXPByUsername"
                If Not passwordOk Then Return New With {.Message = "401"}
                Return Refused(user)
            Case "/getEXPDate"
                If Not known Then Return New With {.Message = "404"}
                Return Refused(user)
            Case Else
                ' /checkLicense and anything else: refused.
                Return Reply(Nothing, "403")
        End Select
    End Function
End Module
