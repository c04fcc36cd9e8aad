' Stand-in for the page loading of a real browser engine, which cannot be had here: fetches every page
' from the site stand-in named by SITE_STANDIN_URL (request path /HOST/PATH?QUERY, the original URL
' stays the document's Url), keeps cookies per original host, follows redirects, links and form
' submits, and raises the load events on the UI thread. No rendering, no scripts.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms

Namespace Mono.WebKit

    Public Class Engine
        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Private ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_STANDIN_URL"), "http://127.0.0.1:8080").TrimEnd("/"c)
        Private Shared ReadOnly Jar As New CookieContainer() ' one per process, as WinINet keeps IE's
        Private Ui As Control
        Private Seq As Integer

        Public Property Document As Doc

        Public ReadOnly Property Navigation As Engine
            Get
                Return Me
            End Get
        End Property

        ' Events go to the WebBrowser control's own thread (Mono's WindowsFormsSynchronizationContext
        ' posts to whichever thread first made a control). Its finalizer is suppressed: it would call
        ' Shutdown through the proxy while the process ends, which Mono fails ("Method has no body").
        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            Ui = Control.FromHandle(handle)
            GC.SuppressFinalize(Ui)
            Return True
        End Function

        Public Sub Shutdown()
            Seq += 1
            Ui = Nothing
        End Sub

        ' INavigation.Go: every WebBrowser.Navigate overload ends here.
        Public Sub Go(url As String)
            Start(url, Nothing, Nothing)
        End Sub

        ' InvokeMember("click") on an element: a link navigates (a javascript: link submits its
        ' form), a submit or image input submits its form.
        Friend Sub Click(e As El)
            Dim n As HtmlNode = e.N
            Dim form As HtmlNode = n.Ancestors("form").FirstOrDefault()
            Dim href As String = Dom.Attr(n, "href")
            If n.Name = "a" AndAlso href.StartsWith("javascript:", StringComparison.OrdinalIgnoreCase) Then
                If form IsNot Nothing Then Submit(e.D, form, Nothing)
            ElseIf n.Name = "a" AndAlso href <> "" Then
                Start(New Uri(New Uri(e.D.Url), href).AbsoluteUri, Nothing, e.D.Url)
            ElseIf n.Name = "input" AndAlso {"submit", "image"}.Contains(Dom.Attr(n, "type").ToLowerInvariant()) AndAlso form IsNot Nothing Then
                Submit(e.D, form, n)
            End If
        End Sub

        ' Sends the form's inputs (radio and checkbox only when checked, a submit or image input only
        ' when it was clicked), encoded in the page's charset, by GET or POST.
        Private Sub Submit(d As Doc, form As HtmlNode, submitter As HtmlNode)
            Dim parts As New List(Of String)
            Dim add = Sub(name As String, value As String) parts.Add(UrlEncode(name, d.Charset) & "=" & UrlEncode(value, d.Charset))
            For Each i As HtmlNode In form.Descendants("input")
                Dim name As String = Dom.Attr(i, "name")
                Select Case Dom.Attr(i, "type").ToLowerInvariant()
                    Case "radio", "checkbox"
                        If name <> "" AndAlso Dom.IsOn(i, "checked") Then add(name, If(i.Attributes("value") Is Nothing, "on", Dom.Attr(i, "value")))
                    Case "image"
                        If i Is submitter Then
                            add(If(name = "", "", name & ".") & "x", "0")
                            add(If(name = "", "", name & ".") & "y", "0")
                        End If
                    Case "submit"
                        If i Is submitter AndAlso name <> "" Then add(name, Dom.Attr(i, "value"))
                    Case Else
                        If name <> "" Then add(name, Dom.Attr(i, "value"))
                End Select
            Next
            Dim query As String = String.Join("&", parts)
            Dim action As String = Dom.Attr(form, "action")
            Dim target As New Uri(New Uri(d.Url), If(action = "", d.Url, action))
            If Dom.Attr(form, "method").ToLowerInvariant() = "post" Then
                Start(target.AbsoluteUri, Encoding.ASCII.GetBytes(query), d.Url)
            Else
                Start(target.GetLeftPart(UriPartial.Path) & "?" & query, Nothing, d.Url)
            End If
        End Sub

        Private Shared Function UrlEncode(s As String, enc As Encoding) As String
            Dim sb As New StringBuilder()
            For Each b As Byte In enc.GetBytes(s)
                Dim ch As Char = ChrW(b)
                If b < 128 AndAlso (Char.IsLetterOrDigit(ch) OrElse "-_.*".IndexOf(ch) >= 0) Then
                    sb.Append(ch)
                ElseIf ch = " "c Then
                    sb.Append("+"c)
                Else
                    sb.Append("%"c).Append(b.ToString("X2"))
                End If
            Next
            Return sb.ToString()
        End Function

        ' Raises LoadStarted, loads the page on a worker thread, then raises LoadCommited and
        ' LoadFinished; a load overtaken by a newer one is dropped.
        Private Sub Start(url As String, body As Byte(), referer As String)
            Seq += 1
            Dim mine As Integer = Seq
            OnUi(Sub() RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(url, "")))
            ThreadPool.QueueUserWorkItem(
                Sub(state)
                    Dim d As Doc = Fetch(url, body, referer)
                    OnUi(Sub()
                             If mine <> Seq Then Return
                             Document = d
                             RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(d.Url))
                             RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(d.Url))
                         End Sub)
                End Sub)
        End Sub

        Private Sub OnUi(a As Action)
            Try
                Ui?.BeginInvoke(a)
            Catch ex As InvalidOperationException ' the control is gone
            End Try
        End Sub

        Private Function Fetch(url As String, body As Byte(), referer As String) As Doc
            Try
                For hop As Integer = 1 To 10
                    Dim u As New Uri(url)
                    Dim req As HttpWebRequest = CType(WebRequest.Create(Site & "/" & u.Host & u.PathAndQuery), HttpWebRequest)
                    req.AllowAutoRedirect = False
                    req.Method = If(body Is Nothing, "GET", "POST")
                    Dim cookies As String = Jar.GetCookieHeader(u)
                    If cookies <> "" Then req.Headers("Cookie") = cookies
                    If referer IsNot Nothing Then req.Referer = referer
                    If body IsNot Nothing Then
                        req.ContentType = "application/x-www-form-urlencoded"
                        Using s As Stream = req.GetRequestStream()
                            s.Write(body, 0, body.Length)
                        End Using
                    End If
                    Dim resp As HttpWebResponse
                    Try
                        resp = CType(req.GetResponse(), HttpWebResponse)
                    Catch ex As WebException When ex.Response IsNot Nothing
                        resp = CType(ex.Response, HttpWebResponse)
                    End Try
                    Using resp
                        For Each c As String In If(resp.Headers.GetValues("Set-Cookie"), New String() {})
                            Try
                                Jar.SetCookies(u, c)
                            Catch ex As CookieException
                            End Try
                        Next
                        Dim location As String = resp.Headers("Location")
                        If CInt(resp.StatusCode) \ 100 = 3 AndAlso location IsNot Nothing Then
                            url = New Uri(u, location).AbsoluteUri
                            body = Nothing
                            Continue For
                        End If
                        Dim ms As New MemoryStream()
                        resp.GetResponseStream().CopyTo(ms)
                        Dim bytes As Byte() = ms.ToArray()
                        Dim enc As Encoding = CharsetOf(resp.ContentType)
                        Return New Doc(Me, url, enc.GetString(bytes), enc)
                    End Using
                Next
            Catch ex As System.Exception
            End Try
            ' What IE shows when a page cannot be had.
            Return New Doc(Me, url, "<html><head><title>ページが表示できません</title></head><body><table><tr><td>ページが表示できません</td></tr></table></body></html>", Encoding.UTF8)
        End Function

        ' The charset of the Content-Type header, else UTF-8.
        Private Shared Function CharsetOf(contentType As String) As Encoding
            Dim m As Match = Regex.Match(If(contentType, ""), "charset=([\w\-]+)", RegexOptions.IgnoreCase)
            Return If(m.Success, Encoding.GetEncoding(m.Groups(1).Value), Encoding.UTF8)
        End Function
    End Class

End Namespace
