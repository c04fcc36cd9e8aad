Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms

''' <summary>WindowsApplication1's own window jobs (W2, W3, W5-W17), run from the running Form1.</summary>
<Collection("Program")>
Public Class WindowJobsTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, but ProgramRun.Start returns the cached form, so
    ''' every test drives the same running Form1.
    ''' </summary>
    Private ReadOnly form As Form = ProgramRun.Start()

    Private Function Box(Of T As Control)(ByVal name As String) As T
        Return Control(Of T)(form, name)
    End Function

    ''' <summary>Clicks a button or radio button; on the UI thread (inside Post for a click that opens a dialog).</summary>
    Private Sub Press(ByVal name As String)
        ' CObj makes PerformClick late-bound, so the same call works on both Button and
        ' RadioButton. Any other control type fails at run time.
        CObj(Box(Of Control)(name)).PerformClick()
    End Sub

    Private Sub Click(ByVal name As String)
        ' OnUi waits for the handler to finish, so Click only suits clicks that open no modal box.
        ' Clicks that open one go through Post and Answer.
        OnUi(Sub() Press(name))
    End Sub

    ''' <summary>Fills every field the tour needs: prefecture, initials, ID, password, one area; no mail notice.</summary>
    Private Sub FillAll()
        ' Every field is set in one UI call. SendMail is left unticked so the mail settings are
        ' not checked, and Cb_KINKI supplies the single area.
        OnUi(Sub()
                 Box(Of ComboBox)("Combo_Pref").SelectedItem = "東京都"
                 Box(Of TextBox)("Initial").Text = "AK"
                 Box(Of ComboBox)("IdInfo2").Text = "taro@example.jp"
                 Box(Of TextBox)("PwInfo").Text = "pass1234"
                 Box(Of CheckBox)("SendMail").Checked = False
                 Box(Of CheckBox)("Cb_KINKI").Checked = True
             End Sub)
    End Sub

    ''' <summary>Ticks SendMail and points the notice at the SMTP stand-in that tests/run.sh started.</summary>
    Private Sub MailSettings(ByVal password As String)
        OnUi(Sub()
                 Box(Of CheckBox)("SendMail").Checked = True
                 Box(Of TextBox)("SMTP").Text = "127.0.0.1"
                 ' The port and sender come from environment variables, so these tests follow
                 ' whatever SMTP server the run set up.
                 Box(Of TextBox)("Port").Text = Environment.GetEnvironmentVariable("SMTP_PORT")
                 Box(Of TextBox)("TosenMailFrom").Text = Environment.GetEnvironmentVariable("SMTP_USER")
                 Box(Of TextBox)("TosenMailTo").Text = "taro@example.jp"
                 Box(Of TextBox)("TosenMailPw").Text = password
             End Sub)
    End Sub

    ''' <summary>The mails the SMTP stand-in has stored, oldest first.</summary>
    Private Function Mails() As String()
        Return Directory.GetFiles(Environment.GetEnvironmentVariable("SMTP_MAIL"), "*.eml").OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>A stored mail's text (base64 after the headers).</summary>
    Private Function Body(ByVal eml As String) As String
        Dim text As String = File.ReadAllText(eml)
        ' The substring starts at the blank line, so it begins with CR/LF. FromBase64String
        ' ignores white space, so those characters do not upset decoding. A mail with no blank
        ' line makes IndexOf return -1, and Substring throws.
        Return Encoding.UTF8.GetString(Convert.FromBase64String(text.Substring(text.IndexOf(vbCrLf & vbCrLf))))
    End Function

    ''' <summary>Clicks Start, confirms, and returns the next message the tour shows.</summary>
    Private Function StartTour() As String
        ' Post is used rather than OnUi because the click opens a modal confirmation. OnUi would
        ' block until that box closed.
        Post(Sub() Press("StartBtn"))
        Assert.Equal("自動巡回応募を始めます。よろしいですか？", Answer())
        ' The confirmation is answered OK, and the next box, which may come after the tour's own
        ' work, is waited for for up to 60 seconds.
        Return Answer(DialogResult.OK, 60000)
    End Function

    <Fact>
    Public Sub StartRefusesEachMissingField()
        ' Each key is the refusal expected, and each value breaks exactly one field of an
        ' otherwise complete form.
        Dim refusals As New Dictionary(Of String, Action) From {
            {"お住まいの県を選択してください", Sub() Box(Of ComboBox)("Combo_Pref").SelectedIndex = -1},
            {"イニシャルを入力してください", Sub() Box(Of TextBox)("Initial").Text = ""},
            {"楽天IDを入力してください", Sub() Box(Of ComboBox)("IdInfo2").Text = ""},
            {"楽天パスワードを入力してください", Sub() Box(Of TextBox)("PwInfo").Text = ""},
            {"メール送信元、送信先、PW、SMTP、ポートNOの設定をお願いいたします", Sub()
                                                                     ' Ticking SendMail while leaving SMTP empty makes
                                                                     ' the mail-settings check fail.
                                                                     Box(Of CheckBox)("SendMail").Checked = True
                                                                     Box(Of TextBox)("SMTP").Text = ""
                                                                 End Sub},
            {"エリアを指定してください", Sub() Press("Bt_CancelAll")}}
        For Each refusal In refusals
            ' The form is refilled before each case, so only the field broken by that case is
            ' missing.
            FillAll()
            OnUi(refusal.Value)
            Assert.Equal(refusal.Key, StartTour())
        Next
    End Sub

    <Fact>
    Public Sub StartWithEveryFieldFilledStopsAtTheLicenceCheckAndMailsTheSummary()
        FillAll()
        MailSettings(Environment.GetEnvironmentVariable("SMTP_PASSWORD"))
        ' The number of stored mails is noted first, so exactly one new mail can be asserted
        ' afterwards.
        Dim mailed As Integer = Mails().Length
        ' No key gives no service term: the expiry check cannot read one and refuses with the runtime's message.
        Dim noTerm As String = Record.Exception(Function() DateTime.ParseExact("", "yyyy/MM/dd HH:mm:ss", Nothing)).Message
        Assert.Equal(noTerm, StartTour())
        ' After the error box is dismissed, the summary box follows it.
        Dim summary As String = Answer()
        Assert.StartsWith("巡回終了メールを送信しました  " & noTerm, summary)
        Assert.Contains("メールアドレス: taro@example.jp  合計:0 成功:0 失敗:0", summary)
        Assert.Equal(mailed + 1, Mails().Length)
        Assert.StartsWith("ぐるぐる懸賞が終了しました" & vbCrLf & noTerm, Body(Mails().Last()))
    End Sub

    <Fact>
    Public Sub TestMailIsSentOverSmtpAndAWrongPasswordIsRefused()
        FillAll()
        MailSettings(Environment.GetEnvironmentVariable("SMTP_PASSWORD"))
        Dim mailed As Integer = Mails().Length
        ' Button5 is clicked through OnUi, which returns only after its handler has run, so the
        ' mail count is read after the send attempt.
        Click("Button5")
        Assert.Equal(mailed + 1, Mails().Length)
        Assert.Contains("To: taro@example.jp", File.ReadAllText(Mails().Last()))
        Assert.Equal("ぐるぐる君テストメール メールアドレスtaro@example.jp", Body(Mails().Last()))
        MailSettings("wrong")
        Click("Button5")
        ' With the wrong password the count stays at the earlier value plus one: the refused send
        ' stores nothing.
        Assert.Equal(mailed + 1, Mails().Length)
    End Sub

    <Fact>
    Public Sub StopShowsTheRedNoticeAndSetsTheFlag()
        Click("StopBtn")
        Dim notice = Box(Of TextBox)("StopOn")
        ' StopFlag is a private field, read by name and converted with CInt.
        Assert.Equal(1, CInt(Field(form, "StopFlag")))
        Assert.True(OnUi(Function() notice.Visible))
        Assert.Equal("現在処理中の応募が終わったら終了します", OnUi(Function() notice.Text))
        Assert.Equal(Drawing.Color.Red, OnUi(Function() notice.ForeColor))
    End Sub

    ''' <summary>
    ''' Types the text into the box as keystrokes (WM_CHAR posted to Mono's message queue), so that an
    ''' exception from its handlers goes where a user's typing sends it: Application.ThreadException.
    ''' </summary>
    Private Sub TypeInto(ByVal box As Control, ByVal text As String)
        ' Msg is an internal enum in Mono's System.Windows.Forms assembly, so it is found through
        ' the Form type's assembly.
        Dim msg As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        ' The PostMessage overload is chosen by its exact parameter types (handle, Msg, wParam,
        ' lParam), because XplatUI's static methods are non-public.
        Dim postMessage As MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        OnUi(Sub()
                 For Each c As Char In text
                     ' The handle is read inside OnUi, on the UI thread. The character code goes
                     ' in wParam, so "A" posts 65. The messages are only queued, and the box
                     ' handles them after this call returns.
                     postMessage.Invoke(Nothing, New Object() {box.Handle, [Enum].ToObject(msg, &H102), New IntPtr(AscW(c)), IntPtr.Zero})
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub KeyThatDoesNotDecryptIsRefusedAndTheProgramEnds()
        ' ReadKey's exception leaves TextChanged for Application.ThreadException, where Form1 shows it
        ' and calls Application.Exit. The test records that exit and cancels it (FormClosing) so that
        ' the program stays up for the other tests.
        Dim reasons As New List(Of CloseReason)
        ' The handler records why each form is closing, then cancels the close.
        Dim keepOpen As FormClosingEventHandler = Sub(sender, e)
                                                      reasons.Add(e.CloseReason)
                                                      e.Cancel = True
                                                  End Sub
        ' The list of open forms is a snapshot taken on the UI thread; a form opened later does
        ' not get the handler.
        Dim forms As Form() = OnUi(Function() Application.OpenForms.Cast(Of Form).ToArray())
        Dim key = Box(Of TextBox)("ActivateKey")
        ' The handlers are attached before typing starts, so the Application.Exit that follows the
        ' error box is caught.
        Array.ForEach(forms, Sub(f) AddHandler f.FormClosing, keepOpen)
        Try
            TypeInto(key, StrDup(44, "A"c))
            Assert.Equal("ぐるぐるパスワードの値が不正です", Answer())
            AnswerAll() ' each further Form1 started in this run added the same handler once more
            WaitFor(Function() reasons.Count > 0)
            ' The first recorded reason must be ApplicationExitCall, which shows the close came
            ' from Application.Exit.
            Assert.Equal(CloseReason.ApplicationExitCall, reasons(0))
        Finally
            Array.ForEach(forms, Sub(f) RemoveHandler f.FormClosing, keepOpen)
            ' The key box is emptied so later tests start with no key entered.
            OnUi(Sub() key.Text = "")
        End Try
    End Sub

    <Fact>
    Public Sub KeyReleaseShowsItsMessage()
        ' Button8 is hidden in the designer (Visible = False), so its Click is raised as a click would.
        Dim release = Box(Of Button)("Button8")
        ' Post is used because the handler opens a modal box. OnClick is non-public, so it is
        ' invoked by reflection.
        Post(Sub() GetType(Button).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(release, {EventArgs.Empty}))
        Assert.Equal("違うPCでキーが登録されています", Answer())
    End Sub

    <Fact>
    Public Sub PasswordRequestMailCarriesThePcId()
        ' Both questions are answered Yes, so the handler goes on to open the request mail.
        Post(Sub() Press("ApplyBtn"))
        Assert.Equal("このメールを送信するパソコンでぐるぐる君が動作致します。継続しますか", Answer(DialogResult.Yes))
        Assert.Equal("お申込みにあたり、お客様のPCのIDを当サイトに登録させて頂きます。よろしいですか？", Answer(DialogResult.Yes))
        ' The PC ID in the opened URL must be exactly twelve uppercase hexadecimal digits,
        ' followed by an encoded CR/LF.
        Assert.Matches("^mailto:info@support-desk\.example\?cc=&bcc=&subject=ぐるぐるパスワード申請&body=ぐるぐるパスワードリクエスト%0D%0Aお客様のPCID=[0-9A-F]{12}%0D%0A", Opened("ぐるぐるパスワード申請"))
    End Sub

    <Fact>
    Public Sub TellFriendOpensAMail()
        Click("TellFriend")
        Assert.Equal("mailto:?body=?", Opened("mailto:?body=?"))
    End Sub

    <Fact>
    Public Sub GoWebOpensTheToolsSite()
        Click("GoWeb")
        Assert.Equal("http://www.present-tool.example/", Opened("present-tool"))
    End Sub

    <Fact>
    Public Sub InquiryHandsTheMessageWithTheLogToTheMailProgram()
        Click("UseQuiry")
        Dim log As String = OnUi(Function() Box(Of TextBox)("LogDir").Text)
        ' The expected URL is built with Uri.EscapeDataString for the subject, the body and the
        ' log path, so it must match the program's escaping exactly.
        Assert.Equal("mailto:info@support-desk.example?subject=" & Uri.EscapeDataString("問合せ　ぐるぐる君について") &
                     "&body=" & Uri.EscapeDataString("こちらに質問内容をご記入ください") & "&attach=" & Uri.EscapeDataString(log), Opened("info@support-desk.example?subject="))
    End Sub

    <Fact>
    Public Sub DelCacheDeletesTheTemporaryInternetFiles()
        ' Mono names no InternetCache folder: ManageCache uses the same folder under the local application data.
        Dim cache As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Windows", "Temporary Internet Files")
        ' A nested folder and files are created at two depths, so the deletion is shown to reach
        ' into subfolders.
        Directory.CreateDirectory(Path.Combine(cache, "Content.IE5"))
        File.WriteAllText(Path.Combine(cache, "index.dat"), "")
        File.WriteAllText(Path.Combine(cache, "Content.IE5", "page.htm"), "")
        Post(Sub() Press("DelCache"))
        Assert.Equal("一時ファイルを削除します。よろしいですか？", Answer())
        Assert.Equal("キャッシュ削除完了", Answer())
        ' Only files are checked, so folders left behind do not fail the test.
        Assert.Empty(Directory.GetFiles(cache, "*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub AreasAllAndNone()
        Dim regions = {"Cb_HOKKAIDO", "Cb_TOHOKU", "Cb_KITAKANTO", "Cb_METROPOLITANAREA", "Cb_KOSHINETSU", "Cb_HOKURIKU", "Cb_TOKAI",
                       "Cb_KINKI", "Cb_CHUGOKU", "Cb_SHIKOKU", "Cb_KYUSHU", "Cb_OKINAWA", "Cb_KAIGAI"}
        Dim options = {"Cb_PREMIUM", "Cb_ONSEN", "Cb_PET", "Cb_ON"}
        ' The 17 boxes are read in a fixed order, regions first and then options, so the arrays
        ' below can be compared position by position.
        Dim ticked = Function() OnUi(Function() regions.Concat(options).Select(Function(n) Box(Of CheckBox)(n).Checked).ToArray())
        ' An option is ticked first, so selecting all is seen to clear the options: the result is
        ' 13 True followed by 4 False.
        OnUi(Sub() Box(Of CheckBox)("Cb_PET").Checked = True)
        Click("Bt_SelectAll")
        Assert.Equal(Enumerable.Repeat(True, 13).Concat(Enumerable.Repeat(False, 4)).ToArray(), ticked())
        ' The option is ticked again, so the cancel is seen to clear options as well as regions.
        OnUi(Sub() Box(Of CheckBox)("Cb_PET").Checked = True)
        Click("Bt_CancelAll")
        Assert.Equal(Enumerable.Repeat(False, 17).ToArray(), ticked())
    End Sub

    <Fact>
    Public Sub EachKindOfSearchFillsItsList()
        Dim lists As New Dictionary(Of String, String()) From {
            {"Rd_Category", {"国内・高級宿", "国内・温泉宿", "海外ホテル"}},
            {"Rd_Chumoku", {"新着プレゼント", "当選者数が多い", "高額商品", "〆切間近"}},
            {"Rd_Present", {"無料宿泊券", "宿泊優待券", "割引券・チケット", "名産品・酒・食事券", "アメニティ・グッズ", "お楽しみプレゼント"}}}
        Dim list = Box(Of ComboBox)("Cb_Ichiran")
        For Each kind In lists
            Click(kind.Key)
            Assert.Equal(kind.Value, OnUi(Function() list.Items.Cast(Of String).ToArray()))
            ' After each radio click, the second item (index 1) is the one shown in the list.
            Assert.Equal(kind.Value(1), OnUi(Function() list.Text))
        Next
    End Sub

    ''' <summary>
    ''' Enters the text in the box and moves on to the Start button, as a user leaves a field; returns
    ''' the message the box's rule shows and, after "|", the text the box keeps.
    ''' </summary>
    Private Function Enter(ByVal name As String, ByVal text As String) As String
        Dim field = Box(Of Control)(name)
        Dim done As Boolean = False
        ' The rule's message box is modal, so the edit runs through Post. Moving focus to StartBtn
        ' is what makes the field run its leave-time check.
        Post(Sub()
                 field.Focus()
                 field.Text = text
                 Box(Of Control)("StartBtn").Focus()
                 ' done becomes True only after the focus move returns, that is, after the message
                 ' box has been answered.
                 done = True
             End Sub)
        Dim message As String = Answer()
        ' The field's text is read only after done is True, so any change the rule makes after its
        ' box has been answered has already happened.
        WaitFor(Function() done)
        Return message & "|" & OnUi(Function() field.Text)
    End Function

    <Fact>
    Public Sub InputChecksShowTheirMessageAndClearTheField()
        ' SendMail is ticked so the mail fields are enabled and can take focus;
        ' SendMailEnablesTheMailFields shows them disabled otherwise.
        OnUi(Sub() Box(Of CheckBox)("SendMail").Checked = True)
        ' Forty-one characters is one more than the 40 the mail fields accept.
        Dim tooLong As String = StrDup(41, "a"c)
        Assert.Equal("1～24以外の数字、文字は入力できません|", Enter("LimitHour", "abc"))
        Assert.Equal("制限時間は1～24時間以内で指定できます|", Enter("LimitHour", "25"))
        Assert.Equal("数字以外は入力できません|", Enter("Kensu", "x"))
        Assert.Equal("2000件以内の件数ができます|", Enter("Kensu", "2001"))
        Assert.Equal("数字以外は入力できません|", Enter("PageEnd", "x"))
        Assert.Equal("99ページ以内の指定ができます|", Enter("PageEnd", "100"))
        Assert.Equal("数字以外は入力できません|", Enter("StartPage", "x"))
        Assert.Equal("99ページ以内の指定ができます|", Enter("StartPage", "100"))
        Assert.Equal("受け付ける事の出来ない記号があります(' ? & = % )|", Enter("SearchKeyword", "温泉&宿"))
        Assert.Equal("イニシャルはアルファベット２文字でお願いします|", Enter("Initial", "AKB"))
        Assert.Equal("イニシャルがアルファベットではありません|", Enter("Initial", "A1"))
        ' A single letter is refused but kept, so the text after "|" is "A" rather than empty.
        Assert.Equal("イニシャルは２文字でお願いします。|A", Enter("Initial", "A"))
        Assert.Equal("パスワードは15文字以内でお願いします|", Enter("PwInfo", StrDup(16, "p"c)))
        Assert.Equal("ポートNOに数字以外は入力できません|", Enter("Port", "25a"))
        Assert.Equal("送信先メールアドレスは40文字以内でお願いします|", Enter("TosenMailTo", tooLong))
        Assert.Equal("送信元メールアドレスは40文字以内でお願いします|", Enter("TosenMailFrom", tooLong))
        Assert.Equal("SMTPサーバ名は40文字以内でお願いします|", Enter("SMTP", tooLong))
        Assert.Equal("パスワードは40文字以内でお願いします|", Enter("TosenMailPw", tooLong))
        ' Port is given a valid number again, so later tests do not start from the cleared field.
        OnUi(Sub() Box(Of TextBox)("Port").Text = "25")
    End Sub

    <Fact>
    Public Sub SendMailEnablesTheMailFields()
        Dim fields = {"TosenMailFrom", "TosenMailTo", "SMTP", "TosenMailPw", "Port", "Button5"}
        For Each ticked As Boolean In {True, False}
            OnUi(Sub() Box(Of CheckBox)("SendMail").Checked = ticked)
            ' All six controls must follow the tick, enabled when it is ticked and disabled when
            ' it is not.
            Assert.Equal(Enumerable.Repeat(ticked, 6).ToArray(), OnUi(Function() fields.Select(Function(n) Box(Of Control)(n).Enabled).ToArray()))
        Next
    End Sub

    ''' <summary>Opens one more Form1, as the program opens its main window, and waits for its Load.</summary>
    Private Function NextStart() As Form
        Dim started As Form = Nothing
        ' The new form is created and shown on the UI thread through Post, and the test thread
        ' then polls until started is set.
        Post(Sub()
                 started = New WindowsApplication1.Form1
                 started.Show()
             End Sub)
        ' The new form is used only after it has been shown and has run its Load.
        WaitFor(Function() started IsNot Nothing AndAlso Loaded(started))
        Return started
    End Function

    <Fact>
    Public Sub CloseSavesTheFieldsAndTheNextStartRestoresThem()
        Dim saved As New Dictionary(Of String, String) From {
            {"IdInfo2", "hanako@example.jp"}, {"PwInfo", "hanapw"}, {"Initial", "HK"}, {"Combo_Pref", "京都府"},
            {"TosenMailTo", "to@example.jp"}, {"TosenMailFrom", "from@example.jp"}, {"SMTP", "smtp.example.jp"},
            {"TosenMailPw", "mailpw"}, {"Port", "587"}}
        ' A further window of the program: closing it leaves the main window running for the other tests.
        Dim closing As Form = NextStart()
        ' The values are entered on the extra window only, so the main window's fields stay as
        ' they were.
        OnUi(Sub()
                 For Each f In saved
                     Control(Of Control)(closing, f.Key).Text = f.Value
                 Next
                 Control(Of CheckBox)(closing, "SendMail").Checked = True
             End Sub)
        ' Close runs on the UI thread, and the test waits until the form is disposed, so the
        ' settings are written by the time the files are searched.
        Post(Sub() closing.Close())
        WaitFor(Function() closing.IsDisposed)
        ' Every user.config under HOME is searched, and one of them must contain the SMTP value
        ' that was just entered.
        Dim userConfig As String() = Directory.GetFiles(Environment.GetEnvironmentVariable("HOME"), "user.config", SearchOption.AllDirectories)
        Assert.Contains(userConfig, Function(f) File.ReadAllText(f).Contains("smtp.example.jp"))
        Dim restarted As Form = NextStart()
        Try
            ' The keys and values of the same unchanged dictionary enumerate in matching order, so
            ' the texts read back line up with the saved values.
            Assert.Equal(saved.Values.ToArray(), OnUi(Function() saved.Keys.Select(Function(n) Control(Of Control)(restarted, n).Text).ToArray()))
            Assert.True(OnUi(Function() Control(Of CheckBox)(restarted, "SendMail").Checked))
        Finally
            ' The restarted window is closed even if the assertions fail, leaving only the main
            ' window for the other tests.
            Post(Sub() restarted.Close())
            WaitFor(Function() restarted.IsDisposed)
        End Try
    End Sub
End Class
