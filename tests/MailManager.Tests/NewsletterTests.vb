Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>M8: newsletter subscribe / unsubscribe of the ticked rows through the WebBrowser1 form on the site stand-in.</summary>
<Collection("Program")>
Public Class NewsletterTests
    ''' <summary>
    ''' Shared across instances, so the rows are seeded once per test process even though each test
    ''' gets a new instance and runs this constructor again.
    ''' </summary>
    Private Shared seeded As Boolean
    ''' <summary>
    ''' MailManagerRun.Start returns the same form on every call after the first, so all tests drive
    ''' one running program.
    ''' </summary>
    Private ReadOnly form As Form = MailManagerRun.Start()
    Private ReadOnly grid As DataGridView = Control(Of DataGridView)(form, "DataGridView1")

    ''' <summary>
    ''' Seeds three rows with ML_STATUS OFF: two under the site's account and one under a second
    ''' address. A search for "宿" lists all three (two IDs), while "メルマガ宿" lists only the first two.
    ''' </summary>
    Public Sub New()
        If seeded Then Return
        seeded = True
        Using c As New SQLiteConnection(MailManagerRun.ConnectionString())
            c.Open()
            For Each row In {({SiteRun.Account, "メルマガ宿1", "10001"}), ({SiteRun.Account, "メルマガ宿2", "10002"}), ({"hanako@example.jp", "別ID宿3", "10003"})}
                ' The number appears twice in SHOP_URL; for example, "10001" gives
                ' .../HOTEL/10001/10001.html. The site records later hold 10001 and 10002.
                Execute(c, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP, SHOP_URL, ML_STATUS) VALUES (?, ?, ?, 'OFF')", row(0), row(1), "http://travel.rakuten.co.jp/HOTEL/" & row(2) & "/" & row(2) & ".html")
            Next
        End Using
    End Sub

    ''' <summary>Searches the hotel names holding the keyword and ticks the given rows.</summary>
    Private Sub Search(ByVal keyword As String, ParamArray ticked As Integer())
        ' Runs synchronously on the UI thread. Button_Cancel_Cond is clicked before the fields are
        ' set, so each search starts from the same conditions.
        OnUi(Sub()
                 Control(Of TabControl)(form, "TabControl1").SelectedIndex = 0
                 Control(Of Button)(form, "Button_Cancel_Cond").PerformClick()
                 Control(Of DateTimePicker)(form, "DateTimePicker1").Value = #1/1/2011#
                 Control(Of DateTimePicker)(form, "DateTimePicker2").Value = #12/31/2012#
                 Control(Of ComboBox)(form, "SearchColumn").Text = "ホテル名"
                 Control(Of TextBox)(form, "KeyWord").Text = keyword
                 Control(Of Button)(form, "Btn_Search").PerformClick()
                 ' The indices are grid row positions after the search, and column 0 takes the
                 ' tick.
                 For Each i As Integer In ticked
                     grid.Item(0, i).Value = True
                 Next
             End Sub)
    End Sub

    ''' <summary>Clicks the button, confirms both questions and enters the password (if asked), then runs whileRunning; returns the message that ends the run.</summary>
    Private Function Run(ByVal button As String, ByVal password As String, Optional ByVal timeoutMs As Integer = 20000, Optional ByVal whileRunning As Action = Nothing) As String
        ' Posted rather than invoked, because the click opens modal dialogs that would block an
        ' Invoke until they were answered.
        Post(Sub() Control(Of Button)(form, button).PerformClick())
        Answer(DialogResult.Yes)
        Answer(DialogResult.Yes)
        If password IsNot Nothing Then AnswerInput(password)
        ' Runs on the test thread while the program works, before the ending message is awaited.
        If whileRunning IsNot Nothing Then whileRunning()
        Dim message As String = Answer(timeoutMs:=timeoutMs)
        ' The button being enabled again is taken as the end of the click handler, so the next
        ' Search does not overlap a run still in progress.
        WaitFor(Function() OnUi(Function() Control(Of Button)(form, button).Enabled)) ' the click handler has ended
        Return message
    End Function

    ''' <summary>
    ''' Each grid row becomes "cell2=cell12", for example "メルマガ宿1=OFF", which is the same form Saved
    ''' returns.
    ''' </summary>
    Private Function Status() As String()
        Return OnUi(Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value & "=" & r.Cells(12).Value)).ToArray())
    End Function

    ''' <summary>
    ''' Reads the database directly, only the メルマガ宿 rows, ordered by SHOP, so the result can be
    ''' compared with Status.
    ''' </summary>
    Private Function Saved() As String()
        Using c As New SQLiteConnection(MailManagerRun.ConnectionString()), cmd As SQLiteCommand = c.CreateCommand()
            c.Open()
            cmd.CommandText = "SELECT SHOP || '=' || ML_STATUS FROM APPLY_DATA2 WHERE SHOP LIKE 'メルマガ宿%' ORDER BY SHOP"
            Using r = cmd.ExecuteReader()
                Dim rows As New List(Of String)
                While r.Read()
                    rows.Add(r.GetString(0))
                End While
                Return rows.ToArray()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub SubscribeBothRowsThenUnsubscribeTheTickedOne()
        Search("メルマガ宿", 0, 1)
        Assert.Equal({"メルマガ宿1=OFF", "メルマガ宿2=OFF"}, Status())
        Assert.Equal("メルマガ登録が完了しました", Run("Button_ML_Active", SiteRun.Password, 300000))
        Assert.Equal({"メルマガ宿1=ON", "メルマガ宿2=ON"}, Status())
        Assert.Equal({"メルマガ宿1=ON", "メルマガ宿2=ON"}, Saved())

        ' Only row 0 is ticked, so only メルマガ宿1 should be unsubscribed.
        Search("メルマガ宿", 0)
        Assert.Equal("メルマガ解除が完了致しました", Run("Button_ML_Cancel", SiteRun.Password, 300000))
        Assert.Equal({"メルマガ宿1=OFF", "メルマガ宿2=ON"}, Status())
        Assert.Equal({"メルマガ宿1=OFF", "メルマガ宿2=ON"}, Saved())
        Dim account As String = SiteRun.Account & vbTab
        ' Three records are expected in order: subscribe 10001, subscribe 10002, then unsubscribe
        ' 10001.
        Assert.Equal({account & "10001" & vbTab & "ON", account & "10002" & vbTab & "ON", account & "10001" & vbTab & "OFF"}, SiteRun.Records())
        ' The If gives False when the form is no longer open, so both a closed and a hidden window
        ' pass.
        Assert.False(OnUi(Function() If(FindForm("WebBrowser1")?.Visible, False)))
    End Sub

    <Fact>
    Public Sub RefusesTwoIdsALongPasswordAndAWrongPasswordAndTellsAClosedWindowOrAFailedRow()
        ' Row 0 is ticked while the list holds rows under two addresses.
        Search("宿", 0)
        Assert.Equal(3, OnUi(Function() grid.RowCount))
        ' Password is Nothing, so no input box is answered; the two questions still come before
        ' the refusal.
        Assert.Equal("一覧内に２つ以上の楽天ID(メールアドレス)がある場合は登録/解除できません", Run("Button_ML_Active", Nothing))

        Search("メルマガ宿", 0)
        Dim before As String() = Saved()
        ' Sixteen characters is one over the 15-character limit.
        Assert.Equal("楽天パスワードは15文字以内でお願いします", Run("Button_ML_Active", New String("x"c, 16)))
        Dim records As Integer = SiteRun.Records().Length
        Assert.Equal("ユーザID・パスワードに誤りがあるか、登録されていません。", Run("Button_ML_Cancel", "wrong-pass", 120000))
        Assert.Equal(before, Saved())
        Assert.Equal(records, SiteRun.Records().Length)

        ' Closing the newsletter window ends the run with its message.
        Dim closeWindow As Action = Sub()
                                        ' Waits until the browser window is shown, then posts its
                                        ' Close so the run can end with the window's message.
                                        WaitFor(Function() OnUi(Function() If(FindForm("WebBrowser1")?.Visible, False)))
                                        Post(Sub() FindForm("WebBrowser1").Close())
                                    End Sub
        Assert.Equal("メルマガ画面が閉じられました", Run("Button_ML_Active", SiteRun.Password, 60000, closeWindow))
        Assert.Equal(before, Saved())

        ' A login page without its next-step link fails the row after a minute's wait.
        Assert.Equal("メルマガ登録/解除に失敗しました", Run("Button_ML_Active", SiteRun.Password, 150000, Sub() DropNextStepLink("WebBrowser1", "WebBrowser2")))
        ' Both failing runs leave the saved statuses as they were before.
        Assert.Equal(before, Saved())

        ' A ticked row with no shop URL (NULL) fails the run.
        Using c As New SQLiteConnection(MailManagerRun.ConnectionString())
            c.Open()
            ' SHOP_URL is left NULL.
            Execute(c, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP) VALUES (?, 'URLなし宿')", SiteRun.Account)
            Search("URLなし宿", 0)
            Assert.Equal("メルマガ登録/解除に失敗しました", Run("Button_ML_Active", SiteRun.Password))
            ' Deleted afterwards so that later "宿" searches list only the seeded rows.
            Execute(c, "DELETE FROM APPLY_DATA2 WHERE SHOP = 'URLなし宿'")
        End Using
    End Sub
End Class
