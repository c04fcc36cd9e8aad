' Test helper: runs the site stand-in (stubs/SiteStandIn) for this test process on a free port with
' one account, and points the browser engine stand-in (mono-webkit) at it through the environment
' before the program makes its first WebBrowser.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module SiteRun
    Public Const Account As String = "taro@example.jp"
    Public Const Password As String = "taro1234"
    Public RecordFile As String
    Private site As Process

    Public Sub Start()
        If site IsNot Nothing Then Return
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        RecordFile = Path.GetTempFileName()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SiteStandIn.exe")
        site = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" {3}:{4}", exe, port, RecordFile, Account, Password)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() site.Kill()
        Dim ready As New ManualResetEventSlim()
        AddHandler site.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.StartsWith("SiteStandIn listening") Then ready.Set()
        site.BeginOutputReadLine()
        If Not ready.Wait(30000) Then Throw New TimeoutException("the site stand-in did not start")
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        Environment.SetEnvironmentVariable("SITE_STANDIN_URL", "http://127.0.0.1:" & port)
    End Sub

    ''' <summary>Once the browser shows the login page, its next-step link is made another link (its image's alt text), as a page without it.</summary>
    Public Sub DropNextStepLink(ByVal formName As String, ByVal browserName As String)
        WaitFor(Function() OnUi(Function()
                                    Dim browser As Windows.Forms.Form = FindForm(formName)
                                    Dim page = If(browser Is Nothing OrElse Not browser.Visible, Nothing, Control(Of Windows.Forms.WebBrowser)(browser, browserName).Document)
                                    If page Is Nothing Then Return False
                                    For Each image As Windows.Forms.HtmlElement In page.GetElementsByTagName("IMG")
                                        If image.GetAttribute("alt") = "次の手順にすすむ" Then image.SetAttribute("alt", "戻る") : Return True
                                    Next
                                    Return False
                                End Function), 60000)
    End Sub

    ''' <summary>The newsletter changes the site recorded: "ID&lt;TAB&gt;SHOP&lt;TAB&gt;ON|OFF" lines.</summary>
    Public Function Records() As String()
        Return File.ReadAllLines(RecordFile)
    End Function
End Module
