' Stand-in for the travel site (http://travel.rakuten.co.jp, https://aps1.travel.rakuten.co.jp and the
' shop pages) that MailManager's newsletter job (M8) and WindowsApplication1's login test (W4) drive
' through their WebBrowser, which cannot be reached here. The browser engine stand-in (mono-webkit)
' asks for every page as http://127.0.0.1:PORT/HOST/PATH?QUERY, with the cookies of the original host.
' Serves the top page (logout link in DIV class=message), the login page (inputs u and p, the image
' link 次の手順にすすむ), any shop page *.html (its メルマガ link) and the newsletter form (radio
' inputs, 更新); pages are Shift_JIS.
' Usage: mono SiteStandIn.exe PORT RECORDFILE ID:PASSWORD [ID:PASSWORD ...]   (runs until killed)
' The subscriptions it holds are the lines of RECORDFILE: each change is appended as
' "ID<TAB>SHOP<TAB>ON|OFF", SHOP being the shop page's file name without .html.
Module Program
    Const TopUrl As String = "http://travel.rakuten.co.jp/index.html"
    Const MyUrl As String = "https://aps1.travel.rakuten.co.jp/portal/my/"
    ReadOnly Sjis As Encoding = Encoding.GetEncoding("Shift_JIS")
    ReadOnly Accounts As New Dictionary(Of String, String)
    ''' <summary>
    ''' Sessions live only in this process's memory, so a restart logs every user out.
    ''' </summary>
    ReadOnly Sessions As New Dictionary(Of String, String)
    Private RecordFile As String

    Sub Main(args As String())
        RecordFile = args(1)
        For Each account As String In args.Skip(2)
            Dim colon As Integer = account.IndexOf(":"c)
            Accounts(account.Substring(0, colon)) = account.Substring(colon + 1)
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("SiteStandIn listening on 127.0.0.1:" & args(0))
        Do
            Dim c As HttpListenerContext = listener.GetContext()
            Console.WriteLine(c.Request.HttpMethod & " " & c.Request.RawUrl)
            Try
                Serve(c)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
            End Try
            c.Response.Close()
        Loop
    End Sub

    Sub Serve(c As HttpListenerContext)
        Dim raw As String() = c.Request.RawUrl.Split("?"c)
        ' The first path segment, the original host, is dropped, so every host shares one set of
        ' routes. For example, /HOST/index.html gives /index.html, and /HOST alone gives /.
        Dim cut As Integer = raw(0).IndexOf("/"c, 1)
        Dim route As String = If(cut < 0, "/", raw(0).Substring(cut))
        Dim post As Boolean = c.Request.HttpMethod = "POST"
        Dim form = HttpUtility.ParseQueryString(If(raw.Length > 1, raw(1), ""), Sjis)
        If post Then
            Using r As New StreamReader(c.Request.InputStream, Encoding.ASCII)
                form.Add(HttpUtility.ParseQueryString(r.ReadToEnd(), Sjis))
            End Using
        End If
        Dim sid As Cookie = c.Request.Cookies("sid")
        Dim user As String = Nothing
        If sid IsNot Nothing Then Sessions.TryGetValue(sid.Value, user)
        Dim html As String

        If route = "/portal/my/logout" Then
            If sid IsNot Nothing Then Sessions.Remove(sid.Value)
            ' The sid cookie is cleared with an empty value and no expiry, so the client keeps a
            ' sid cookie whose value matches no session.
            c.Response.AppendHeader("Set-Cookie", "sid=; Domain=.travel.rakuten.co.jp; Path=/")
            c.Response.Redirect(TopUrl)
            Return
        ElseIf route = "/portal/my/personalize.login" AndAlso post Then
            Dim id As String = form("u")
            If id IsNot Nothing AndAlso Accounts.ContainsKey(id) AndAlso Accounts(id) = form("p") Then
                Dim newSid As String = Guid.NewGuid().ToString("N")
                Sessions(newSid) = id
                c.Response.AppendHeader("Set-Cookie", "sid=" & newSid & "; Domain=.travel.rakuten.co.jp; Path=/")
                c.Response.Redirect(If(String.IsNullOrEmpty(form("dest")), MyUrl, form("dest")))
                Return
            End If
            html = LoginPage(form("dest"), "<div class=""error""><table><tr><td>ユーザID・パスワードに誤りがあるか、登録されていません。</td></tr></table>" &
                                            "<p>ユーザID、パスワードの入力に誤りがあるか登録されていません。</p></div>")
        ElseIf route = "/portal/my/personalize.login" Then
            html = LoginPage(form("dest"), "")
        ElseIf route = "/portal/my/mailmag" Then
            Dim shop As String = If(form("f_no"), "")
            If user Is Nothing Then
                html = LoginPage(MyUrl & "mailmag?f_no=" & HttpUtility.UrlEncode(shop, Sjis), "")
            ElseIf post Then
                ' Any mail value other than OFF, including a missing one, is recorded as ON.
                File.AppendAllText(RecordFile, user & vbTab & shop & vbTab & If(form("mail") = "OFF", "OFF", "ON") & vbLf)
                html = Page("メルマガ設定", "<table><tr><td>変更を受け付けました。</td></tr></table>")
            Else
                html = Page("メルマガ設定", "<form method=""post"" action=""" & MyUrl & "mailmag"">" &
                    "<input type=""hidden"" name=""f_no"" value=""" & HttpUtility.HtmlAttributeEncode(shop) & """>" &
                    "<table><tr><td>" & HttpUtility.HtmlEncode(shop) & " のメールマガジン</td></tr>" &
                    "<tr><td><input type=""radio"" name=""mail"" value=""ON"" checked>受け取る <input type=""radio"" name=""mail"" value=""OFF"">受け取らない</td></tr></table>" &
                    "<input type=""submit"" value=""更新""></form>")
            End If
        ElseIf route.StartsWith("/portal/my/") Then
            html = Page("マイページ", "<div class=""message"">ようこそ " & HttpUtility.HtmlEncode(user) & " さん</div>")
        ElseIf route = "/" OrElse route = "/index.html" Then
            html = Page("楽天トラベル", "<div class=""message"">" & If(user Is Nothing,
                "<a href=""" & MyUrl & "personalize.login"">ログイン</a>",
                HttpUtility.HtmlEncode(user) & " 様 <a href=""" & MyUrl & "logout"">ログアウト</a>") & "</div>")
        ElseIf route.EndsWith(".html") Then
            Dim shop As String = Path.GetFileNameWithoutExtension(route)
            html = Page("宿 " & HttpUtility.HtmlEncode(shop), "<h1>宿 " & HttpUtility.HtmlEncode(shop) & "</h1><ul><li><a href=""" & MyUrl & "mailmag?f_no=" & HttpUtility.UrlEncode(shop, Sjis) & """>メルマガ</a></li></ul>")
        Else
            c.Response.StatusCode = 404
            html = Page("404", "<p>ページが見つかりません</p>")
        End If
        Send(c, html, "text/html; charset=Shift_JIS", Sjis)
    End Sub

    Function LoginPage(dest As String, message As String) As String
        Return Page("ログイン", message & "<form method=""post"" action=""" & MyUrl & "personalize.login"">" &
            "<input type=""hidden"" name=""dest"" value=""" & HttpUtility.HtmlAttributeEncode(If(dest, "")) & """>" &
            "<table><tr><td>ユーザID</td><td><input type=""text"" name=""u""></td></tr>" &
            "<tr><td>パスワード</td><td><input type=""password"" name=""p""></td></tr></table>" &
            "<a href=""javascript:document.forms[0].submit()""><img alt=""次の手順にすすむ"" src=""https://img.travel.rakuten.co.jp/share/images/login_bt_next.gif""></a></form>")
    End Function

    Function Page(title As String, body As String) As String
        Return "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS""><title>" & title & "</title></head><body>" & body & "</body></html>"
    End Function

    Sub Send(c As HttpListenerContext, text As String, contentType As String, enc As Encoding)
        Dim bytes As Byte() = enc.GetBytes(text)
        c.Response.ContentType = contentType
        c.Response.ContentLength64 = bytes.Length
        c.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
End Module
