Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.PowerPacks

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The running WindowsApplication1, started once through Module1.Main with the NTP stand-in running.</summary>
Public Module ProgramRun
    Private started As Form

    Public Function Start() As Form
        ' Start runs its setup once: the first successful call fills started, and every later
        ' call, from any test class in the "Program" collection, returns that same form without
        ' reseeding or restarting anything.
        If started IsNot Nothing Then Return started
        Directory.CreateDirectory(Path.Combine(UserFolder(), "log"))
        ' The database is rebuilt with the program's own connection string, so the rows land where
        ' the program reads them. Two of the three rows share one address, which is why the ID
        ' combo is expected to hold two distinct entries.
        Using seed = FreshDatabase(ConnectionString())
            Execute(seed, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP) VALUES (?, ?)", "taro@example.jp", "ShopA")
            Execute(seed, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP) VALUES (?, ?)", "taro@example.jp", "ShopB")
            Execute(seed, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP) VALUES (?, ?)", "hanako@example.jp", "ShopC")
        End Using
        ' The database is seeded and the site is started before UiHost.Start launches the
        ' program's assembly, so both are already in place when the program starts.
        SiteRun.Start()
        ' started is assigned only after UiHost.Start returns. If the start throws, the field
        ' stays Nothing and the next call runs the whole setup again.
        started = UiHost.Start(GetType(WindowsApplication1.Form1).Assembly)
        Return started
    End Function

    ''' <summary>The program's own connection string (Form1.SetConnectionString), read from a form that is never shown.</summary>
    Public Function ConnectionString() As String
        Using f As New WindowsApplication1.Form1
            ' LogDir gets a fresh temporary file path before the private SetConnectionString is
            ' invoked on this throwaway form, which the Using block disposes.
            Control(Of TextBox)(f, "LogDir").Text = Path.GetTempFileName()
            ' The method is looked up with Instance Or NonPublic. If that lookup finds nothing,
            ' GetMethod returns Nothing and the Invoke call fails.
            Return CStr(GetType(WindowsApplication1.Form1).GetMethod("SetConnectionString", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing))
        End Using
    End Function

    Public Function Lamp(ByVal form As Form, ByVal name As String) As Drawing.Color
        ' The private shape field is looked up by name and cast to OvalShape. Its FillColor is
        ' read on the UI thread through OnUi.
        Return OnUi(Function() CType(Field(form, name), OvalShape).FillColor)
    End Function
End Module

''' <summary>
''' Sharing the "Program" collection, together with test parallelization being turned off for the
''' assembly, makes these classes use the one running program one test at a time.
''' </summary>
<Collection("Program")>
Public Class StartTests
    <Fact>
    Public Sub StartColoursLampsFillsCombosAndIds()
        Dim form = ProgramRun.Start()
        Assert.Null(FindForm("MessageBoxForm"))
        Assert.True(Loaded(form))
        ' The lamps are checked only once the Opening form has been hidden.
        WaitFor(Function() Not OnUi(Function() FindForm("Opening").Visible))
        For Each lampName As String In {"NetEnv", "AdminEnv", "IEVersion"}
            Assert.Equal(Drawing.Color.Lime, Lamp(form, lampName))
        Next
        Assert.True(OnUi(Function() Control(Of Button)(form, "StartBtn").Enabled))
        ' The items are sorted ordinally, so the check does not depend on the order the combo was
        ' filled in. Three seeded rows with two distinct addresses give two items.
        Assert.Equal({"hanako@example.jp", "taro@example.jp"}, OnUi(Function() Control(Of ComboBox)(form, "IdInfo2").Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()))
        Assert.True(OnUi(Function() Control(Of ComboBox)(form, "Combo_Pref").Items.Count) > 40)
        Assert.Equal("新着順", OnUi(Function() Control(Of ComboBox)(form, "ComboNarabi").Text))
        Dim log As String = OnUi(Function() Control(Of TextBox)(form, "LogDir").Text)
        ' The log is decoded as Shift_JIS before it is searched for the start marker.
        Assert.Contains("Load Start", File.ReadAllText(log, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub ACopyPastTheOptionCountIsRefused()
        ' Copies of the exe itself, as a user starts them, beside the tests' own window; the option count is 1.
        Dim form = ProgramRun.Start()
        Dim log As String = OnUi(Function() Control(Of TextBox)(form, "LogDir").Text)
        ' Splitting on the marker gives one more part than there are occurrences. For example, two
        ' "Load Start" lines give 3 parts, so each new instance that logs its load raises the
        ' count by one.
        Dim loads As Func(Of Integer) = Function() File.ReadAllText(log).Split({"Load Start"}, StringSplitOptions.None).Length
        Dim before As Integer = loads()
        Dim copies As New List(Of Process)
        Try
            copies.Add(Process.Start(New ProcessStartInfo("mono", "WindowsApplication1.exe") With {.UseShellExecute = False}))
            ' The second copy is started only after the first has logged its load, so the first is
            ' already running when the second checks the count.
            WaitFor(Function() loads() > before, 60000)
            copies.Add(Process.Start(New ProcessStartInfo("mono", "WindowsApplication1.exe") With {.UseShellExecute = False}))
            ' The second copy either shows the refusal (its box is captioned ぐるぐる君) or loads and logs.
            Assert.Equal("refused", WaitFor(Function() If(loads() > before + 1, "loaded", If(Windows().Contains("""ぐるぐる君"""), "refused", Nothing)), 60000))
        Finally
            ' Every copy started is killed, whether the assertion passed or failed.
            copies.ForEach(Sub(p) p.Kill())
        End Try
    End Sub

    <Fact>
    Public Sub TheTimeCheckGivesUpOnATimeServerThatDoesNotAnswer()
        ProgramRun.Start()
        ' The program's My.MySettings.Default is reached by reflection and cast to
        ' ApplicationSettingsBase, so its indexer can read and replace NtpServer.
        Dim settings = CType(GetType(WindowsApplication1.Form1).Assembly.GetType("WindowsApplication1.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Using silent As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.2"), 123)), f As New WindowsApplication1.Form1
            Dim server As Object = settings("NtpServer")
            settings("NtpServer") = "127.0.0.2"
            Try
                ' Task.Run keeps the blocking private call off the test thread, so the 30-second
                ' wait below bounds it.
                Dim check = Threading.Tasks.Task.Run(Function() GetType(WindowsApplication1.Form1).GetMethod("GetCurrentTimeByNTP", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing))
                ' Wait throws an AggregateException only if the task faults within 30 seconds. If
                ' the call is still running, Wait returns False and Assert.Throws fails.
                Dim failure = Assert.Throws(Of AggregateException)(Sub() check.Wait(30000))
                ' The program's own exception sits two levels down: inside the AggregateException,
                ' then inside the TargetInvocationException that reflection wraps it in.
                Assert.Equal("NTP時刻取得エラー", failure.InnerException.InnerException.Message)
            Finally
                ' The original server is put back even when the assertions fail, so later tests
                ' see the normal setting.
                settings("NtpServer") = server
            End Try
        End Using
    End Sub

    ''' <summary>The names of the display's windows (xwininfo).</summary>
    Private Function Windows() As String
        ' xwininfo prints each window's name in double quotes, which is why the caller searches
        ' for the caption with its quotes.
        Using x = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return x.StandardOutput.ReadToEnd()
        End Using
    End Function
End Class
