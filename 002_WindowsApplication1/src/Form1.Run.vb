#Region "Imports 定義 "
Imports System.Data.SQLite

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "入力内容ロックと解除"

    ''' <summary>
    ''' Runs the automated prize-entry tour from one Start click and keeps the form frozen while it
    ''' runs. StartBtn_Click validates the inputs, the clock against NTP time, the environment
    ''' indicators, the licence, the process count and the machine before it calls LockControl and
    ''' opens the SQLite connection. It then drives the embedded browser: it logs out, picks the
    ''' category and filter, sets the sort order and skips to the start page. After that it loops
    ''' once per attempt, listing, applying and recording each prize. Helpers report outcomes as
    ''' small Byte codes that choose the branch and the counter to bump. The Finally block always
    ''' calls UnLockControl, so every way out of the Try, including an early Exit Sub, restores the
    ''' controls.
    ''' </summary>
    Private Sub LockControl()
        ActivateKey.ReadOnly = True
        SearchKeyword.ReadOnly = True
        StartPage.ReadOnly = True
        PageEnd.ReadOnly = True
        Kensu.ReadOnly = True
        LimitHour.ReadOnly = True
        IdInfo2.Enabled = False
        PwInfo.ReadOnly = True
        Initial.ReadOnly = True
        Combo_Pref.Enabled = False

        Bt_Login_Test1.Enabled = False
        ApplyBtn.Enabled = False
        UseQuiry.Enabled = False
        TellFriend.Enabled = False
        DelCache.Enabled = False
        GoWeb.Enabled = False
        ComboNarabi.Enabled = False
        Combo_Category.Enabled = False

        SearchKeyword.ReadOnly = True
        Bt_SelectAll.Enabled = False
        Bt_CancelAll.Enabled = False


        Cb_TOHOKU.Enabled = False
        Cb_HOKKAIDO.Enabled = False
        Cb_KITAKANTO.Enabled = False
        Cb_METROPOLITANAREA.Enabled = False
        Cb_KOSHINETSU.Enabled = False
        Cb_HOKURIKU.Enabled = False
        Cb_TOKAI.Enabled = False
        Cb_KINKI.Enabled = False
        Cb_CHUGOKU.Enabled = False
        Cb_SHIKOKU.Enabled = False
        Cb_KYUSHU.Enabled = False
        Cb_OKINAWA.Enabled = False
        Cb_KAIGAI.Enabled = False

        Cb_ON.Enabled = False
        Cb_PET.Enabled = False
        Cb_ONSEN.Enabled = False
        Cb_PREMIUM.Enabled = False

        Rd_Category.Enabled = False
        Rd_Chumoku.Enabled = False
        Rd_Present.Enabled = False
        Cb_Ichiran.Enabled = False
        Check_ML1.Enabled = False

        StartBtn.Enabled = False

        ' The e-mail notice fields are frozen as well, so the settings used for the final notice
        ' cannot change mid-run.
        TosenMailTo.ReadOnly = True
        TosenMailFrom.ReadOnly = True
        SMTP.ReadOnly = True
        TosenMailPw.ReadOnly = True
        Port.ReadOnly = True

        Button5.Enabled = False
        SendMail.Enabled = False

    End Sub

    ''' <summary>
    ''' Reverses LockControl and is called from the Finally block of StartBtn_Click, so it runs
    ''' after every run, whether the run succeeded or failed.
    ''' </summary>
    Private Sub UnLockControl()

        ActivateKey.ReadOnly = False
        SearchKeyword.ReadOnly = False
        StartPage.ReadOnly = False
        PageEnd.ReadOnly = False
        Kensu.ReadOnly = False
        LimitHour.ReadOnly = False
        IdInfo2.Enabled = True

        PwInfo.ReadOnly = False
        Initial.ReadOnly = False
        Combo_Pref.Enabled = True


        Bt_Login_Test1.Enabled = True
        ApplyBtn.Enabled = True
        UseQuiry.Enabled = True
        TellFriend.Enabled = True
        DelCache.Enabled = True
        GoWeb.Enabled = True
        ComboNarabi.Enabled = True
        Combo_Category.Enabled = True

        SearchKeyword.ReadOnly = False
        Bt_SelectAll.Enabled = True
        Bt_CancelAll.Enabled = True


        Cb_TOHOKU.Enabled = True
        Cb_HOKKAIDO.Enabled = True
        Cb_KITAKANTO.Enabled = True
        Cb_METROPOLITANAREA.Enabled = True
        Cb_KOSHINETSU.Enabled = True
        Cb_HOKURIKU.Enabled = True
        Cb_TOKAI.Enabled = True
        Cb_KINKI.Enabled = True
        Cb_CHUGOKU.Enabled = True
        Cb_SHIKOKU.Enabled = True
        Cb_KYUSHU.Enabled = True
        Cb_OKINAWA.Enabled = True
        Cb_KAIGAI.Enabled = True

        Cb_ON.Enabled = True
        Cb_PET.Enabled = True
        Cb_ONSEN.Enabled = True
        Cb_PREMIUM.Enabled = True

        Rd_Category.Enabled = True
        Rd_Chumoku.Enabled = True
        Rd_Present.Enabled = True
        Cb_Ichiran.Enabled = True
        Check_ML1.Enabled = True

        StartBtn.Enabled = True

        StartBtn.Enabled = True

        ' The mail fields become editable again only while SendMail is checked; otherwise they
        ' stay read-only as LockControl left them.
        SendMail.Enabled = True
        If SendMail.Checked = True Then
            TosenMailTo.ReadOnly = False
            TosenMailFrom.ReadOnly = False
            SMTP.ReadOnly = False
            TosenMailPw.ReadOnly = False
            Port.ReadOnly = False
            Button5.Enabled = True
        End If

    End Sub
#End Region

#Region "ぐるぐる君起動"

    ''' <summary>
    '''ぐるぐる君起動
    '''巡回処理のメイン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub StartBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartBtn.Click
        ' Holds the Byte result codes of the page helpers; each branch below reads them, for
        ' example 1 as a time-out from GetTargetPage and ListPage.
        Dim RvTmp As Byte = 0 '関数の戻り値の格納用変数
        Dim RvTmp2 As Byte = 0
        Dim ListClick As ClickLineInfo '懸賞クリックリスト構造体
        Dim Cn As SQLiteConnection  'データベース操作変数（応募済み情報一覧に登録する）
        Dim ReadCnt As Integer   'クリック行
        Dim FirstURL As String
        Dim MaxHours As Integer = 0
        ' Declared with upper bound 100, so it has 101 slots, indices 0 to 100, all filled before
        ' the loop.
        Dim ClickLine(100) As ClickLineInfo
        Dim i As Integer
        Dim itmp As Integer
        Dim FromPage As Integer
        Dim toPage As Integer = 0
        Dim WB As System.Windows.Forms.WebBrowser
        ' Run start time; the hour limit from LimitHour is measured from this moment, not from the
        ' first application.
        Dim Nowstart As Date = Date.Now
        Dim diff As TimeSpan
        Dim NowDate As Date
        ' The attempt limit; with the counters below it feeds the summary and the notice mail.
        Dim CntTry As Integer = 0
        Dim CntSuccess As Integer = 0
        Dim CntDuplicate As Integer = 0
        Dim CntUnmatch As Integer = 0
        Dim CntError As Integer = 0
        Dim CntFailure As Integer = 0
        Dim CntPage As Integer = 1
        Dim FailureMsg As String = ""
        Dim MailContents As String = ""
        Dim ResultMail As String = ""     'ぐるぐる君の実行結果
        Dim goAnyway As Boolean = True

        ' Created before the confirmation but opened only after every check has passed and the
        ' controls are locked.
        Cn = New SQLiteConnection()

        ' On Cancel nothing is locked or started, and the Finally block below never runs.
        If MsgBox("自動巡回応募を始めます。よろしいですか？", MsgBoxStyle.OkCancel, "ぐるぐる君") = MsgBoxResult.Ok Then

            Try
                Logger(" ------------------------ guruguru Ver1.2 Start ----------------------------")

                ' ItemChk returns an empty string when the inputs pass. Clearing goAnyway
                ' suppresses the result summary in Finally, while the Exit Sub still unlocks the
                ' controls.
                FailureMsg = ItemChk() 'この関数が非常に長いので注意すること
                If FailureMsg <> "" Then
                    MsgBox(FailureMsg, MsgBoxStyle.OkOnly, "ぐるぐる君")
                    Logger(FailureMsg)
                    goAnyway = False
                    Exit Sub
                End If

                NowDate = GetCurrentTimeByNTP() 'NTPサーバーから現在時刻を取得

                ' Compares the local clock with NTP time, e.g. local 10:00 and NTP 11:30 give 1
                ' hour or more, so the run stops and Start is disabled.
                If Math.Abs(DateDiff(DateInterval.Hour, DateTime.Now, NowDate)) >= 1 Then
                    goAnyway = False  '確認作業でスタートボタンを押せないようにする
                    StartBtn.Enabled = False  'ここからぐるぐるを起動させないようにする
                    ' ItemChkException is only logged by its Catch below, so this path shows no
                    ' message box of its own.
                    Throw New ItemChkException("パソコンの時刻設定が必要です。")
                End If

                'インターネットエクスプローラーのバージョンをチェック
                If IEVersion.FillColor = Color.Black Then
                    Throw New ItemChkException("ブラウザの種類が違います")
                End If

                ' ネットワークインターネット接続チェック
                If NetEnv.FillColor = Color.Black Then
                    Throw New ItemChkException("インターネットに接続できません")
                End If

                ' ネットワーク管理者権限チェック
                If AdminEnv.FillColor = Color.Black Then
                    Throw New ItemChkException("権限がありません")
                End If

                WebBrowser.Text = "トップページ取得 " + IdInfo2.Text
                ' Logs the key only as asterisks of the same length, e.g. a 16-character key
                ' becomes 16 asterisks.
                Logger("Start ActiveKey:" + StrDup(Len(ActivateKey.Text), "*"c))
                Try
                    Call ReadKey(True)
                Catch ex As Exception
                    goAnyway = False  '確認作業でスタートボタンを押せないようにする
                    Throw New Exception(ex.Message)
                End Try

                ' An empty option count is treated as one allowed copy.
                If AccountVol.Text = "" Then

                    AccountVol.Text = "1"

                End If

                '分身数チェック
                If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > Integer.Parse(AccountVol.Text) Then
                    Throw New ItemChkException("お申し込みの分身オプション数を超えています。")
                End If


                ' Takes the first 10 characters, the date part of the "yyyy/MM/dd HH:mm:ss"
                ' service term text.
                ValidFrom.Text = Microsoft.VisualBasic.Left(ServiceTermFrom.Text, 10)
                ValidTo.Text = Microsoft.VisualBasic.Left(ServiceTermTo.Text, 10)

                '有効期限チェック

                If NowDate > DateTime.ParseExact(ServiceTermTo.Text, "yyyy/MM/dd HH:mm:ss", Nothing) Then
                    goAnyway = False
                    Logger(" 有効期限:NG 有効期限:" + ServiceTermTo.Text)
                    MsgBox("期限がきれています。更新手続きをしてください", MsgBoxStyle.OkOnly, "ぐるぐる君")
                    StartBtn.Enabled = False
                    Exit Sub
                End If

                '利用しているパソコンをチェック
                If MacAdr.Text <> GetMacAdr() Then
                    goAnyway = False  '確認作業でスタートボタンを押せないようにする
                    FailureMsg = "ご登録頂いたパソコンからご利用ください"
                    MsgBox(FailureMsg, MsgBoxStyle.OkOnly, "ぐるぐる君")
                    Logger(FailureMsg)
                    Exit Sub
                End If
                '処理対象懸賞ページチェック

                If StartPage.Text = "" And Kensu.Text = "" And LimitHour.Text = "" Then
                    Logger("開始ページを指定してください")
                    MsgBox("開始ページを指定してください", MsgBoxStyle.OkOnly, "ぐるぐる君")
                    goAnyway = False
                    Exit Sub
                End If

                'ボタンなどの操作不能にする
                LockControl()
                Cn.ConnectionString = SetConnectionString()
                Cn.Open()

                ' Empty fields fall back to defaults: page 1, last page 999, 999 attempts and 1000
                ' hours. Text is converted implicitly, so non-numeric input throws into the
                ' generic Catch.
                If StartPage.Text = "" Then

                    FromPage = 1
                Else
                    FromPage = StartPage.Text

                End If

                If PageEnd.Text = "" Then

                    toPage = 999
                Else
                    toPage = PageEnd.Text

                End If

                If Kensu.Text = "" Then

                    CntTry = 999
                Else
                    CntTry = Kensu.Text

                End If

                If LimitHour.Text = "" Then

                    MaxHours = 1000
                Else
                    MaxHours = LimitHour.Text

                End If


                'ストップボタン押下
                StopFlag = 0
                StopBtn.Visible = True
                ActivateKey.ReadOnly = True

                If TrialCheck(NowDate, True) = False Then  '体験期間切れのチェック
                    Exit Sub
                End If

                'クリック行情報インスタンス生成
                ListClick = New ClickLineInfo()

                'クリックリスト初期化
                For itmp = 0 To 100
                    ClickLine(itmp) = New ClickLineInfo()
                Next

                WebBrowser.Show()
                WB = WebBrowser.WebBrowser1

                'TimeOutチェック用のタイマースタート
                Timer2.Enabled = True
                Timer2.Interval = 1000
                Timer2.Start()

                'ログアウト
                FirstURL = "http://travel.rakuten.co.jp/index.html"   ' Form1(ユーザーフォーム)の開始ページURLを設定

                WB.Navigate(FirstURL)                        ' BrowserControl1を使用して指定ＵＲＬへジャンプ
                ' Fixed waits are used instead of load events, so slow pages may still be loading
                ' when the next step runs.
                Call WasteTime(5)              '　指定した秒数だけ待ちます
                Call LogOut(WB)
                'カテゴリ選択とキーワード入力
                FirstURL = "http://prize.travel.rakuten.co.jp/"   ' Form1(ユーーザーフォーム)の開始ページURLを設定
                WB.Navigate(FirstURL)                        ' BrowserControl1を使用して指定ＵＲＬへジャンプ
                Call WasteTime(5)              '　指定した秒数だけ待ちます

                ' A False result only clears FailureMsg; the run carries on with whatever page the
                ' browser shows.
                If PickCategory(WB) = False Then       '条件抽出画面にてカテゴリ選択とキーワード入力
                    FailureMsg = ""
                End If
                ' FirstURL is refreshed after each step so that it always holds the latest list
                ' URL the loop returns to.
                FirstURL = WB.Url.ToString()

                'フィルター処理
                Debug.Print("fist url = " & WB.Url.ToString)

                If DoFilter(WB) = False Then    '選択されたカテゴリに応じたフィルタ処理の実行
                    FailureMsg = ""
                End If

                FirstURL = WB.Url.ToString()
                '入力された条件に該当懸賞が見つからない場合の確認
                If ErrPageChk("指定の検索条件に該当する賞品はありませんでした", "DIV", WB) > 0 Then
                    FailureMsg = "指定の検索条件に該当する賞品はありませんでした"
                    Throw New ItemChkException(FailureMsg)
                End If

                'カテゴリ選択とキーワード入力
                WebBrowser.Text = "指定条件抽出中… " + IdInfo2.Text
                '並び順選択
                If ComboNarabi.Text = "新着順" Then
                    '一度締切り順にして、また。新着順に選びなおす
                    RvTmp = 0
                    ' The newest order is reached by first choosing the nearest-deadline order and
                    ' then choosing newest again. A code of 1 means a time-out and aborts the run.
                    RvTmp = GetTargetPage(FirstURL, WB, "締切りが近い順", 0)
                    If RvTmp = 1 Then
                        FailureMsg = "新着順　が選べません1 タイムアウト"
                        Throw New ApplicationException(FailureMsg)
                    End If

                    RvTmp = 0
                    FirstURL = WB.Url.ToString()
                    RvTmp = GetTargetPage(FirstURL, WB, "新着順", 0)
                    If RvTmp = 1 Then
                        FailureMsg = "新着順　が選べません2 タイムアウト"
                        Throw New ApplicationException(FailureMsg)
                    End If
                Else
                    RvTmp = 0
                    RvTmp = GetTargetPage(FirstURL, WB, ComboNarabi.Text, 0)
                    If RvTmp = 1 Then
                        FailureMsg = "該当ページが出ません タイムアウト"
                        Throw New ApplicationException(FailureMsg)
                    End If

                End If

                FirstURL = WB.Url.ToString()

                '指定ページへ移動
                If FromPage > 1 Then
                    WebBrowser.Text = "指定ページへジャンプ… " + IdInfo2.Text
                    ' Clicks the next-30 link FromPage-1 times, e.g. StartPage 3 gives two clicks
                    ' and lands on the page starting at item 61. A code of 2 means there is no
                    ' further page, so skipping stops early.
                    For i = 1 To FromPage - 1

                        RvTmp = 0
                        RvTmp = GetTargetPage(FirstURL, WB, "次の30件", 0)
                        If RvTmp = 2 Then
                            Exit For
                        ElseIf RvTmp = 1 Then
                            FailureMsg = "該当ページが出ません タイムアウト"
                            Throw New ApplicationException(FailureMsg)
                        End If
                    Next
                End If
                ' From here on FirstURL is the start list page that every application returns to.
                FirstURL = WB.Url.ToString()
                Logger("ループ開始 " + WB.Url.ToString())


                ' Each pass makes at most one application attempt, so CntTry caps attempts, not
                ' successes.
                For i = 1 To CntTry                                                  ' ぐるぐる巡回のFor文の始まり
                    WebBrowser.Text = i & "件目応募中… " + IdInfo2.Text
                    Logger("------ " & i & "周目開始------")
                    diff = Date.Now - Nowstart

                    ' Stops when elapsed hours reach the limit, e.g. LimitHour 2 and 2 h 10 min
                    ' elapsed gives 2.17 ≥ 2.
                    If diff.TotalHours >= MaxHours Then              '時間before
                        Exit For
                    End If

                    If StopFlag <> 0 Then
                        FailureMsg = "終了しました"
                        Exit For
                    End If
                    Try
                        ' A fixed built-in cut-off, checked against the NTP time, ends the run,
                        ' disables Start and suppresses the summary.
                        If NowDate > DateTime.ParseExact("2012/04/15 23:59:59", "yyyy/MM/dd HH:mm:ss", Nothing) Then
                            goAnyway = False
                            Logger(" 有効期限:NG 有効期限:" + ServiceTermTo.Text)
                            MsgBox("ぐるぐる君のバージョン有効期限がきれています。", MsgBoxStyle.OkOnly, "ぐるぐる君")
                            StartBtn.Enabled = False
                            Exit Sub
                        End If

                        NowDate = GetCurrentTimeByNTP() 'NTPサーバーから現在時刻を取得

                        If Math.Abs(DateDiff(DateInterval.Hour, DateTime.Now, NowDate)) >= 1 Then
                            Logger("パソコンの時刻設定が変更されています。")
                            ' This is thrown inside the inner Try, so the inner Catch only counts
                            ' it as a failure and the loop goes on.
                            Throw New ItemChkException("パソコンの時刻設定が変更されています。")
                        End If

                        ' When Trial reads "0" the service term is rechecked and expiry ends the
                        ' loop with a message in the summary; otherwise TrialCheck runs with the
                        ' local time.
                        If Trial.Text = "0" Then
                            If NowDate > DateTime.ParseExact(ServiceTermTo.Text, "yyyy/MM/dd HH:mm:ss", Nothing) Then
                                FailureMsg = "巡回中に有効期限切れとなりました"
                                Exit For
                            End If
                        Else
                            If TrialCheck(DateTime.Now, False) = False Then  '体験期間切れのチェック

                                Exit Sub
                            End If
                        End If

                        '懸賞一覧画面に移動と該当確認
                        RvTmp = ListPage(ListClick, WB, ClickLine, ReadCnt, FirstURL, CntPage, toPage)   '選択されたカテゴリーを表示した一覧画面に移行。選択されたキーワードで検索を実行し、一覧に表示されるカテゴリリストの中から説明文、カテゴリーを取得。全てのキーワードに一致するカテゴリーが取得できた場合は、クリックリスト構造体に設定し、一覧ページでのクリック行を設定。
                        Logger("ListPageDone rvtmp = " & RvTmp)
                        ' ListPage codes: 1 is a time-out, 2 is the last page, and 4 earns exactly
                        ' one retry, whose own 4 falls through to applying.
                        If RvTmp = 1 Then
                            FailureMsg = "一覧ページ内タイムアウト1"
                            Exit For
                        ElseIf RvTmp = 2 Then
                            FailureMsg = "最終ページ到達"
                            Exit For
                        ElseIf RvTmp = 4 Then

                            RvTmp = ListPage(ListClick, WB, ClickLine, ReadCnt, FirstURL, CntPage, toPage)   '選択されたカテゴリーを表示した一覧画面に移行。選択されたキーワードで検索を実行し、一覧に表示されるカテゴリリストの中から説明文、カテゴリーを取得。全てのキーワードに一致するカテゴリーが取得できた場合は、クリックリスト構造体に設定し、一覧ページでのクリック行を設定。
                            If RvTmp = 1 Then
                                FailureMsg = "一覧ページ内タイムアウト2"
                                Exit For
                            ElseIf RvTmp = 2 Then
                                FailureMsg = "最終ページ到達"
                                Exit For
                            End If
                        End If
                        RvTmp = 0
                        Logger("ApplyPageBefore")
                        '応募一覧ページでのクリック（一覧ページに戻ってからクリックリスト構造体の行クリック）クリックリスト構造体はApplyPage1の引数
                        '応募済み一覧取得（SQLite登録前にDBオープン）
                        RvTmp = ApplyPage1(ListClick, WB, Cn, False)    '選択された懸賞をクリックし、応募ページまで移動する。
                        Logger("ApplyPageBefore")
                        ' ApplyPage1 codes 1 and 2 skip applying and return to the list. Only 2 is
                        ' counted, in both the duplicate and total counters, and the pass then
                        ' skips the total increment at the end.
                        If RvTmp = 2 Or RvTmp = 1 Then
                            '応募済みだったときの処理
                            If RvTmp = 2 Then
                                Logger("応募済")
                                CntUnmatch = CntUnmatch + 1
                                CntError = CntError + 1
                            End If

                            RvTmp = 0
                            '懸賞一覧画面への戻り
                            RvTmp = GetPageByURL(FirstURL, WB)
                            Call WasteTime(3)
                            If RvTmp = 1 Then
                                FailureMsg = "巡回先頭ページに戻れません"
                                Throw New ApplicationException(FailureMsg)
                            End If
                            Continue For
                        ElseIf RvTmp = 0 Then
                            '応募可のカテゴリなどの場合
                            Logger("これから応募します SetDataFormBefore")
                            'IDとPW入力
                            RvTmp = 0
                            ' A result of 0 means the login form was filled; anything else throws,
                            ' and the inner Catch records that as a failure.
                            RvTmp = SetDataToFormTravel(WB, IdInfo2.Text, PwInfo.Text)
                            ' ************************************************
                            If RvTmp = 0 Then  ' フォーム表示OKなら次へ
                                ' 応募内容確認と確認（前半）

                                ' *****************（応募者要件確認＆応募者自身について確認＆キャンセル可否チェック）*****************
                                'ミニWebボタンクリック不要機能　:追加日2012/1/1
                                RvTmp = ApplyPage2(ListClick, WB)  ' ************* 最初の番号を押して懸賞一つを開く関数
                                Logger("ApplyPage2 Done RvTmp = " & RvTmp)
                                ' ApplyPage2 code 0 is the only one recorded in SQLite and counted
                                ' as a success; code 1 just returns to the list.
                                If RvTmp = 0 Or RvTmp = 1 Then
                                    If RvTmp = 0 Then
                                        RegistDB(ListClick, Cn)  'SQLite登録作業（パラメーター実行部分）
                                        ' *****************************************************************
                                        Logger("DbRegist " & RvTmp)
                                        CntSuccess = CntSuccess + 1
                                    End If

                                    '懸賞一覧画面への戻り
                                    RvTmp2 = 0
                                    RvTmp2 = GetPageByURL(FirstURL, WB)
                                    Call WasteTime(3)
                                    If RvTmp2 = 1 Then
                                        FailureMsg = "巡回先頭ページに戻れません"
                                        Throw New ApplicationException(FailureMsg)
                                    End If

                                ElseIf RvTmp = 2 Then
                                    CntDuplicate = CntDuplicate + 1
                                    Logger("過去応募済")
                                    '懸賞一覧画面への戻り
                                    RvTmp2 = 0
                                    RvTmp2 = GetPageByURL(FirstURL, WB)
                                    Call WasteTime(3)
                                    If RvTmp2 = 1 Then
                                        FailureMsg = "巡回先頭ページに戻れません"
                                        Throw New ApplicationException(FailureMsg)
                                    End If


                                ElseIf RvTmp = 3 Then
                                    FailureMsg = "ID, パスワードに誤りあり"
                                    Exit For
                                End If
                            Else
                                FailureMsg = "Id,Pwページでエラー"
                                Throw New ApplicationException(FailureMsg)
                            End If

                        End If

                        ' Every pass that reaches here counts toward the total reported as 合計,
                        ' including passes whose result matched no branch.
                        CntError = CntError + 1

                    Catch ex As Exception
                        CntFailure = CntFailure + 1
                        If ex.Message = "懸賞応募画面が閉じられました" Or InStr(ex.Message, "タイムアウト") > 0 Or ex.Message = FailureMsg Then
                            ' Rethrown as a plain Exception, so the generic Catch shows it while
                            ' goAnyway stays True and the summary is still produced.
                            Throw New Exception(ex.Message)
                        End If
                    End Try

                Next                                                                ' ぐるぐる巡回のFor文の終わり

                StopOn.Text = ""
                StopBtn.Visible = False
                CloseFlg.Text = "1"
                WebBrowser.Close()


            Catch ex As ItemChkException
                Logger(ex.Message)
                goAnyway = False
                Exit Sub
            Catch ex As ApplicationException
                Logger(ex.Message)
                FailureMsg = ex.Message
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ぐるぐる君")
            Catch ex As Exception
                Logger(ex.Message)
                FailureMsg = ex.Message
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ぐるぐる君")
            Finally
                ' Runs on every exit from the Try: it stops the timer, closes the browser, decides
                ' on the summary and unlocks the controls.
                Timer2.Enabled = False
                StopOn.Visible = False
                Cn.Close()
                CloseFlg.Text = "1"
                WebBrowser.Close()
                ' A search that matched nothing counts as a normal finish, so it still gets a
                ' summary.
                If InStr(1, FailureMsg, "指定の検索条件に該当する賞品はありませんでした", CompareMethod.Binary) > 0 Then
                    goAnyway = True
                End If
                Working.Visible = False
                If goAnyway = True Then
                    Logger(FailureMsg, CntError, CntSuccess, CntFailure, CntDuplicate, CntUnmatch)
                    ' For example, FailureMsg "最終ページ到達" with total 5 and 3 successes gives the
                    ' line "… 合計:5 成功:3 …" after the e-mail address.
                    MailContents = (FailureMsg + vbCrLf + "  メールアドレス: " + IdInfo2.Text & "  合計:" & CntError & " 成功:" & CntSuccess & " 失敗:" & CntFailure & " 既に応募済:" & CntDuplicate & " 重複:" & CntUnmatch)

                    ' Mail is sent only when the option is checked and SMTP, To and From are all
                    ' filled. ResultMail stays empty otherwise and prefixes the result box.
                    If SendMail.Checked = True And SMTP.Text <> "" And TosenMailTo.Text <> "" And TosenMailFrom.Text <> "" Then  '通知オプション
                        ResultMail = (SendTosenNoticeMail(IdInfo2.Text, TosenMailFrom.Text, TosenMailTo.Text, TosenMailPw.Text, Port.Text, "ぐるぐる懸賞巡回終了通知", SMTP.Text, "ぐるぐる懸賞が終了しました" + vbCrLf + MailContents))
                    End If

                    MsgBox((ResultMail & " " + MailContents + vbCrLf + vbCrLf + "詳細はぐるぐる管理君で御確認下さい"), MsgBoxStyle.OkOnly, "ぐるぐる君 巡回結果結果")

                End If


                ' Runs on every path inside the Try, including the early Exit Sub checks that come
                ' before LockControl.
                UnLockControl()

            End Try

        End If

    End Sub
#End Region

End Class
