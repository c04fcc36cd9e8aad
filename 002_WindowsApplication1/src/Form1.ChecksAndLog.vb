Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns an empty string when every setting is filled in; otherwise it returns one error
    ''' message. The checks overwrite Msg in order, so only the last failing check is reported. For
    ''' example, an empty prefecture and no ticked area together give the area message.
    ''' </summary>
    Private Function ItemChk()
        Dim Msg As String = ""

        If Combo_Pref.Text = "" Then
            Msg = "お住まいの県を選択してください"

        End If

        If Initial.Text = "" Then
            Msg = "イニシャルを入力してください"

        End If

        If IdInfo2.Text = "" Then
            Msg = "楽天IDを入力してください"

        End If

        If PwInfo.Text = "" Then
            Msg = "楽天パスワードを入力してください"

        End If

        ' The mail settings are required only when SendMail is ticked, and then all five must be
        ' non-empty.
        If SendMail.Checked = True And (TosenMailTo.Text = "" Or TosenMailFrom.Text = "" Or SMTP.Text = "" Or Port.Text = "" Or TosenMailPw.Text = "") Then
            Msg = "メール送信元、送信先、PW、SMTP、ポートNOの設定をお願いいたします"
        End If

        ' At least one of the seventeen area or category boxes must be ticked.
        If Cb_HOKKAIDO.Checked = False And Cb_TOHOKU.Checked = False And Cb_KITAKANTO.Checked = False And Cb_METROPOLITANAREA.Checked = False And Cb_KOSHINETSU.Checked = False And _
            Cb_HOKURIKU.Checked = False And Cb_TOKAI.Checked = False And Cb_KINKI.Checked = False And Cb_CHUGOKU.Checked = False And Cb_SHIKOKU.Checked = False And _
            Cb_KYUSHU.Checked = False And Cb_OKINAWA.Checked = False And Cb_KAIGAI.Checked = False And Cb_PREMIUM.Checked = False And _
            Cb_ONSEN.Checked = False And Cb_PET.Checked = False And Cb_ON.Checked = False Then
            Msg = "エリアを指定してください"
        End If

        Return Msg
    End Function

    ''' <summary>
    ''' Sends the run-finished notice over SMTP and returns a status message for the caller to show
    ''' or log, never throwing. Success or failure is reported only through the returned text.
    ''' </summary>
    Private Function SendTosenNoticeMail(ByVal RakutenID As String, ByVal TosenSender As String, ByVal TosenRecipientMail As String, ByVal TosenPw As String, ByVal Port As String, ByVal TosenSubject As String, ByVal TosenSMTP As String, ByVal TosenMailBody As String)
        Dim Return_Msg As String = ""
        Dim smtpClient As New System.Net.Mail.SmtpClient

        Try
            smtpClient.Host = TosenSMTP
            ' Port arrives as a string and is converted implicitly to an integer, so a non-numeric
            ' value fails here and lands in the Catch.
            smtpClient.Port = Port
            ' The sender address is also the SMTP user name.
            smtpClient.Credentials = New System.Net.NetworkCredential(TosenSender, TosenMailPw.Text)

            smtpClient.EnableSsl = True
            ' SmtpClient.Timeout is in milliseconds, so this allows 100 seconds.
            smtpClient.Timeout = 100000

            smtpClient.Send(TosenSender, TosenRecipientMail, TosenSubject, TosenMailBody)

            Return_Msg = "巡回終了メールを送信しました "

        Catch ex As Exception
            Return_Msg = "巡回終了メールを送信できませんでした "
            ' The exception text goes only to debug output; the caller sees just the generic
            ' failure message.
            Debug.Print(ex.Message)
        Finally
            ' Assigning the function name in Finally makes the status string the return value on
            ' both paths.
            SendTosenNoticeMail = Return_Msg
        End Try
    End Function


    ''' <summary>
    ''' Appends a run summary to the log file named in LogDir: an optional message, one line of
    ''' counts, then a Close marker. Each line ends in vbCrLf plus WriteLine's own newline, so
    ''' entries are separated by blank lines.
    ''' </summary>
    Private Sub Logger(ByVal StrMsg As String, ByVal Ct_Total As String, ByVal Ct_Success As String, ByVal Ct_Fail As String, ByVal Ct_IsDoneApply As String, ByVal Ct_Chofuku As String)

        ' Shift_JIS is used so the Japanese text stays readable in the log. Both Logger overloads
        ' must use the same encoding because they append to the same file.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim writer As New System.IO.StreamWriter(LogDir.Text, True, enc)

        If StrMsg <> "" Then
            writer.WriteLine([DateTime].Now & " " & StrMsg & vbCrLf)
        End If

        writer.WriteLine("応募件数：" & Ct_Total & "件 成功件数：" & Ct_Success & "件 失敗件数：" & Ct_Fail & "件 既に応募済：" & _
        Ct_IsDoneApply & " 件 重複のため応募回避：" & Ct_Chofuku & "件" & vbCrLf)

        writer.Write([DateTime].Now & " ------------------------  Close  ----------------------------" & vbCrLf)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Writes a single timestamped line in append mode. It opens and closes the file on every call,
    ''' so nothing stays locked between calls.
    ''' </summary>
    Private Sub Logger(ByVal StrMsg As String)

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim writer As New System.IO.StreamWriter(LogDir.Text, True, enc)
        writer.WriteLine([DateTime].Now & " " & StrMsg)
        writer.Close()
    End Sub


    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ChkLogInOkMain(Lbl_LoginChk1, IdInfo2.Text, PwInfo.Text)
    End Sub

    ''' <summary>
    ''' Returns 1 when any element with the given tag has ErrMsg in its text, otherwise 0. The page
    ''' is accessed late-bound, so objIE only needs a Document with GetElementsByTagName.
    ''' </summary>
    Private Function ErrPageChk(ByVal ErrMsg As String, ByVal TargetTag As String, ByRef objIE As Object)

        Dim Chk As Byte = 0
        For Each Element In objIE.Document.GetElementsByTagName(TargetTag)

            If InStr(Element.outerText, ErrMsg) > 0 Then
                Chk = 1
                Exit For
            End If
        Next

        Return Chk

    End Function

    ''' <summary>
    ''' Same scan as ErrPageChk, fixed to DIV elements and the wrong-ID-or-password text; 1 means
    ''' that text was found.
    ''' </summary>
    Private Function IdChk(ByRef objIE As Object)

        Dim Chk As Byte = 0
        For Each Element In objIE.Document.GetElementsByTagName("DIV")

            If InStr(Element.outerText, "ユーザID・パスワードに誤りがあるか、登録されていません。") > 0 Then
                Chk = 1
                Exit For
            End If
        Next

        Return Chk

    End Function

    ''' <summary>
    ''' Opens the browser form, logs out of any existing session from the top page, and then loads
    ''' the login page. It submits the ID and password and writes OK or NG into the given label.
    ''' </summary>
    Private Sub ChkLogInOkMain(ByVal OkNg As Label, ByVal Id As String, ByVal Pw As String)
        Dim CurrentUrl As String = ""
        Dim PageReady As Boolean = False
        Dim Msg As String = ""
        Dim WebBrowser1 As System.Windows.Forms.WebBrowser

        Try

            WebBrowser.Show()
            WebBrowser1 = WebBrowser.WebBrowser1
            WebBrowser.Text = "楽天ID確認中... " & IdInfo2.Text

            CurrentUrl = "http://travel.rakuten.co.jp/index.html"
            WebBrowser1.Navigate(CurrentUrl)
            ' The fixed waits give the page time to load before LogOut and the next navigation act
            ' on it.
            WasteTime(5)
            LogOut(WebBrowser1)
            CurrentUrl = "https://aps1.travel.rakuten.co.jp/portal/my/personalize.login"
            WebBrowser1.Navigate(CurrentUrl)

            WasteTime(5)
            ' A True result is treated as the login page being ready. Any other result skips the
            ' login and only logs a timeout.
            PageReady = WaitLoop(WebBrowser1, WAIT_TIME)

            If PageReady = True Then

                WasteTime(2)
                ' A login page whose next-step link never came (1) is no login either.
                If SetDataToFormTravel(WebBrowser1, Id, Pw) = 0 And ChkLogInOk(WebBrowser1) Then
                    OkNg.Text = "OK"
                    OkNg.ForeColor = Color.Black
                    Msg = "ログインできるIDです " & IdInfo2.Text
                Else
                    OkNg.Text = "NG"
                    OkNg.ForeColor = Color.Red
                    Msg = "ログインできないIDです " & IdInfo2.Text
                End If

                ' CloseFlg is set to 1 before WebBrowser.Close() runs, so the flag already holds
                ' that value while the form closes.
                CloseFlg.Text = "1"
                WebBrowser.Close()
                MsgBox(Msg, MsgBoxStyle.OkOnly, "ぐるぐる君")
            Else
                Logger("通信テスト時にタイムアウトエラー " & IdInfo2.Text)
            End If

        Catch ex As Exception
            ' Every failure, including the timeout log write, is rethrown as a generic
            ' ApplicationException, and the original message is not carried over.
            Throw New ApplicationException("エラー")

        End Try

    End Sub

    ''' <summary>
    ''' Returns True unless a P element contains the login-failure text. A page without that text
    ''' counts as a successful login.
    ''' </summary>
    Private Function ChkLogInOk(ByRef objIE As Object)

        Dim Chk As Boolean = True
        For Each Element In objIE.Document.GetElementsByTagName("P")

            If InStr(Element.OuterText, "ユーザID、パスワードの入力に誤りがあるか登録されていません。") > 0 Then
                Chk = False
                Exit For
            End If
        Next

        Return Chk

    End Function


    Private Sub StopBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The message tells the user that the entry in progress finishes before the run stops.
        StopFlag = 1
        StopOn.Visible = True
        StopOn.Text = "現在処理中の応募が終わったら終了します"
        StopOn.ForeColor = Color.Red
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Bt_Login_TestAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The login test runs only while the ID box is enabled.
        If IdInfo2.Enabled = True Then
            ChkLogInOkMain(Lbl_LoginChk1, IdInfo2.Text, PwInfo.Text)
        End If
    End Sub

    Private Sub LogDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The WScript.Network COM object supplies the Windows user name used to build the dialog's
        ' starting folder.
        Dim WshNetwork = CreateObject("WScript.Network")
        Dim dlg As New SaveFileDialog()

        Try

            dlg.FileName = "Junkai.log"
            dlg.InitialDirectory = "C:\Documents and Settings\" & WshNetwork.UserName
            dlg.Filter = "logファイル(*.log)|*.log"
            dlg.FilterIndex = 1
            dlg.Title = "保存先のファイルを選択してください"
            dlg.RestoreDirectory = True
            dlg.OverwritePrompt = True
            dlg.CheckPathExists = True

            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                System.Console.WriteLine(dlg.FileName)
                ' LogDir is unlocked only long enough for the chosen path to be written, so the
                ' user can set the log path only through this dialog.
                LogDir.ReadOnly = False
                LogDir.Text = dlg.FileName
                LogDir.ReadOnly = True

            End If

        Catch
            MsgBox("エラー", MsgBoxStyle.OkOnly, "ぐるぐる君")
        End Try

    End Sub

    ''' <summary>
    ''' Opens a support-mail draft in the default MAPI client, with the current log file attached.
    ''' </summary>
    Private Sub UseQuiry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseQuiry.Click
        Try

            Dim msession As MSMAPI.MAPISession = New MSMAPI.MAPISession
            ' DownLoadMail is False so signing on doesn't fetch new mail.
            msession.DownLoadMail = False
            msession.SignOn()

            Dim mMessage As MSMAPI.MAPIMessages
            Try
                mMessage = New MSMAPI.MAPIMessages
                With mMessage
                    .SessionID = msession.SessionID
                    .Compose()
                    ' A recipient type of 1 is the MAPI primary (To) recipient.
                    .RecipType = 1
                    .RecipAddress = "info@support-desk.example"
                    .MsgSubject = "問合せ　ぐるぐる君について"
                    .MsgNoteText = "こちらに質問内容をご記入ください"
                    .AttachmentPathName = LogDir.Text
                    ' Send(True) shows the compose window, so the user can write and send the
                    ' message themselves.
                    .Send(True)
                End With
                mMessage = Nothing
                msession.SignOff()
            Catch ex As Exception
                msession.SignOff()
                MsgBox("エラー", MsgBoxStyle.OkOnly, "ぐるぐる君")
            End Try

        Catch er As Exception
            MsgBox("エラー", MsgBoxStyle.OkOnly, "ぐるぐる君")
        End Try

    End Sub

    ''' <summary>
    ''' Waits for a page transition: 3 seconds, then up to the WaitLoop limit, then 3 more seconds.
    ''' It returns an empty string on success and throws when WaitLoop reports False.
    ''' </summary>
    Private Function SeniWait(ByRef objIE As Object)
        Dim WaitMsg As String = ""

        WasteTime(3)
        If WaitLoop(objIE, WAIT_TIME) = False Then
            '待ち時間終了
            WaitMsg = "楽天トラベルトップ画面が出ません"
            Throw New ApplicationException(WaitMsg)
        End If
        WasteTime(3)

        Return WaitMsg
    End Function

    ''' <summary>
    ''' Decrypts the licence key entered in ActivateKey and fills the service fields from fixed
    ''' character positions in the decrypted text. An empty key leaves those fields as they are.
    ''' </summary>
    Private Sub ReadKey(ByVal KeyChkOn As Boolean)

        Dim DayCnt As Integer
        Dim KeySeed As Date = Date.Parse("2011/11/01")
        Dim RegistDate As Date
        Dim KeyStatus As String = ""

        Dim DecryptKey As String = ""


        Debug.Print(AccountVol.Location.X)
        Debug.Print(AccountVol.Location.Y)

        If ActivateKey.Text <> "" Then
            DecryptKey = DecryptString(ActivateKey.Text, "ENCRYPTION_KEY_PLACEHOLDER")
            If DecryptKey <> "" Then
                ' The first five characters are a day offset from KeySeed; for example, "00030"
                ' gives a start date 30 days after KeySeed.
                DayCnt = CType(Microsoft.VisualBasic.Left(DecryptKey, 5), Integer)
                RegistDate = KeySeed.AddDays(DayCnt)
                ServiceTermFrom.Text = KeySeed.AddDays(DayCnt).ToString("yyyy/MM/dd HH:mm:ss")

                '使用期間取得
                DayCnt = CType(Mid(DecryptKey, 6, 2), Integer)

                ' Characters 6–7 give the length and character 8 gives the unit. For example,
                ' "12M" ends 12 months after the start date and "30D" ends 30 days after it. The
                ' end time is always 23:59:59.
                If Mid(DecryptKey, 8, 1) = "D" Then
                    ServiceTermTo.Text = RegistDate.AddDays(DayCnt).ToString("yyyy/MM/dd 23:59:59")
                ElseIf Mid(DecryptKey, 8, 1) = "M" Then
                    ServiceTermTo.Text = RegistDate.AddMonths(DayCnt).ToString("yyyy/MM/dd 23:59:59")
                End If

                '機能
                KeyStatus = Convert.ToString(Int32.Parse(CType("&h" & Mid(DecryptKey, 9, 2), Long)), 2)
                ' Characters 9–10 are hex flags, padded to 8 binary digits. For example, "90"
                ' becomes 144, which becomes "10010000". The first digit is 1 (Ichiba), the fourth
                ' is 1 (On) and the fifth is 0 (Off).
                KeyStatus = Microsoft.VisualBasic.Right("00000000" + KeyStatus, 8)

                If Mid(KeyStatus, 1, 1) = "0" Then
                    ServiceKind.Text = "Hiroba"
                ElseIf Mid(KeyStatus, 1, 1) = "1" Then
                    ServiceKind.Text = "Ichiba"
                End If

                '巡回報告
                If Mid(KeyStatus, 4, 1) = "0" Then
                    ServiceTosenChk.Text = "Off"
                ElseIf Mid(KeyStatus, 4, 1) = "1" Then
                    ServiceTosenChk.Text = "On"
                End If
                '確認問合せ
                If Mid(KeyStatus, 5, 1) = "0" Then
                    ServicePQAnswer.Text = "Off"
                ElseIf Mid(KeyStatus, 5, 1) = "1" Then
                    ServicePQAnswer.Text = "On"
                End If

                If Mid(KeyStatus, 6, 1) = "0" Then
                    ServiceImageRead.Text = "Off"
                ElseIf Mid(KeyStatus, 6, 1) = "1" Then
                    ServiceImageRead.Text = "On"
                End If

                '使用アカウント数
                AccountVol.Text = CType("&h" & Mid(DecryptKey, 11, 1), Long)

                '試用
                Trial.Text = Mid(DecryptKey, 19, 1)
                'MACアドレス
                MacAdr.Text = Mid(DecryptKey, 20, 12)

            Else
                ' An empty decryption result is rejected with an ItemChkException.
                Throw New ItemChkException("ぐるぐるパスワードの値が不正です")
            End If
        End If

        ' Without a key, the account count defaults to 1.
        If AccountVol.Text = "" Then
            AccountVol.Text = "1"
        End If

    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

    End Sub

    ''' <summary>
    ''' Writes a new encrypted RUN value for the entered key. YukoMuko "1" activates and "0"
    ''' deactivates. Returns 1 only after a successful activation, and puts a status text in Msg.
    ''' </summary>
    Private Function RegistKey_Local(ByRef Connection As Object, ByVal YukoMuko As Object, ByRef Msg As Object)
        Dim Command As SQLite.SQLiteCommand
        Dim Sql As String = ""
        Dim RegKey As String = ""

        Dim Chk As Byte = 0
        Dim KeyFlg As String = ""

        '禁則として指定したコードを作成する
        Randomize()
        ' Int(Rnd()*1000) is 0–999. Padding with "000" and keeping the last five characters gives,
        ' for example, "0007" or "00999". The status digit is appended last, and Key_Chk_On_Start
        ' later reads that final character back.
        KeyFlg = CType(Microsoft.VisualBasic.Right("000" & CStr(Int(Rnd() * 1000)), 5) & YukoMuko, String)

        RegKey = EncryptString(KeyFlg, "ENCRYPTION_KEY_PLACEHOLDER")
        If ActivateKey.Text <> "" Then
            '初期登録
            Command = Connection.CreateCommand

            ' Matching either the entered key or the fixed initial KEY value lets the same UPDATE
            ' handle both a first registration and a row that already holds this key.
            Sql = "UPDATE RUN_TBL " & _
                  "SET RUN = ?, KEY = ? " & _
                  "WHERE KEY = ? " & _
                  " OR KEY = ? "

            Command.CommandText = Sql

            ' Both branches bind the same four parameters in placeholder order: new RUN, new KEY,
            ' the key to match, and the initial value. Only the message and the return code
            ' differ.
            If YukoMuko = "1" Then
                SetDataForInsert(RegKey, Command)
                SetDataForInsert(ActivateKey.Text, Command)
                SetDataForInsert(ActivateKey.Text, Command)
                SetDataForInsert("ty3aEda11c", Command)

                Msg = "キー登録成功"

                Command.ExecuteNonQuery()
                Chk = 1
            ElseIf YukoMuko = "0" Then
                SetDataForInsert(RegKey, Command)
                SetDataForInsert(ActivateKey.Text, Command)
                SetDataForInsert(ActivateKey.Text, Command)
                SetDataForInsert("ty3aEda11c", Command)

                Msg = "キー解除成功"
                Command.ExecuteNonQuery()
                Chk = 0
            End If

        Else
            Msg = "キーが入力されていません"
        End If

        Return Chk
    End Function

    ''' <summary>
    ''' Checks at start-up whether the entered key is registered and active. It returns 1 (no key
    ''' registered yet), 2 (active), 4 (deactivated), 5 (different key stored) or 11 (the table
    ''' doesn't hold exactly one row), and 0 when no key is entered.
    ''' </summary>
    Private Function Key_Chk_On_Start(ByRef Connection As SQLite.SQLiteConnection, ByRef Msg As String)
        Dim Cn As Integer = 0
        Dim KeyRegTbl As String = ""
        Dim Command As SQLite.SQLiteCommand
        Dim reader As SQLite.SQLiteDataReader
        Dim KeyChk As String = ""
        Dim Chk As Byte = 0

        Msg = ""
        If ActivateKey.Text <> "" Then
            Command = Connection.CreateCommand
            Command.CommandText = "SELECT COUNT(ID) FROM RUN_TBL "

            ' COUNT returns a single row, so KeyChk ends up as the row count as text.
            reader = Command.ExecuteReader
            Cn = 0
            While reader.Read
                Cn += 1
                KeyChk = reader(0).ToString
            End While

            '登録あり->キーの内容をみて使用可能かチェック
            If KeyChk = "1" Then
                Command = Connection.CreateCommand

                Command.CommandText = "SELECT RUN, KEY FROM RUN_TBL "

                SetDataForInsert(ActivateKey.Text, Command)
                reader = Command.ExecuteReader

                Cn = 0
                While reader.Read
                    Cn += 1
                    KeyChk = reader(0).ToString
                    KeyRegTbl = reader(1).ToString
                End While
                ' The decrypted RUN value ends in the status digit written by RegistKey_Local.
                KeyChk = DecryptString(KeyChk, "ENCRYPTION_KEY_PLACEHOLDER")

                If Cn = 1 Then
                    If KeyRegTbl = "ty3aEda11c" Then
                        Chk = 1
                        Msg = "キーの登録をお願いします"
                    ElseIf KeyRegTbl = ActivateKey.Text Then
                        '有効判定
                        If Len(KeyChk) > 1 And Microsoft.VisualBasic.Right(KeyChk, 1) = "0" Then
                            Chk = 4
                            Msg = "キーの登録をお願いします"
                        ElseIf Len(KeyChk) > 1 And Microsoft.VisualBasic.Right(KeyChk, 1) = "1" Then
                            Chk = 2
                        End If
                    ElseIf KeyRegTbl <> ActivateKey.Text Then
                        Chk = 5
                        Msg = "登録キーが間違っています"
                    End If
                End If
            Else
                Chk = 11
            End If

        Else
            Msg = "キーが入力されていません"
        End If

        Return Chk
    End Function

    ''' <summary>
    ''' Runs the same status check as Key_Chk_On_Start with the same return codes, using messages
    ''' meant for deactivation.
    ''' </summary>
    Private Function DeActivateKey_Local(ByRef Connection As SQLite.SQLiteConnection, ByRef Msg As String)
        Dim Cn As Integer = 0
        Dim KeyRegTbl As String = ""
        Dim Command As SQLite.SQLiteCommand
        Dim reader As SQLite.SQLiteDataReader
        Dim KeyChk As String = ""
        Dim Chk As Byte = 0

        Msg = ""
        If ActivateKey.Text <> "" Then
            Command = Connection.CreateCommand
            Command.CommandText = "SELECT COUNT(ID) FROM RUN_TBL "

            reader = Command.ExecuteReader
            Cn = 0
            While reader.Read
                Cn += 1
                KeyChk = reader(0).ToString
            End While

            '登録あり->キーの内容をみて使用可能かチェック
            If KeyChk = "1" Then
                Command = Connection.CreateCommand

                ' The query filters on the entered key, so a key that doesn't match the stored row
                ' returns no row, and Chk stays 0.
                Command.CommandText = "SELECT RUN, KEY FROM RUN_TBL WHERE KEY = ? "

                SetDataForInsert(ActivateKey.Text, Command)
                reader = Command.ExecuteReader

                Cn = 0
                While reader.Read
                    Cn += 1
                    KeyChk = reader(0).ToString
                    KeyRegTbl = reader(1).ToString
                End While
                KeyChk = DecryptString(KeyChk, "ENCRYPTION_KEY_PLACEHOLDER")

                If Cn = 1 Then
                    If KeyRegTbl = "ty3aEda11c" Then
                        Chk = 1
                        Msg = "有効化されていません"
                    ElseIf KeyRegTbl = ActivateKey.Text Then
                        '有効判定
                        If Microsoft.VisualBasic.Right(KeyChk, 1) = "0" Then
                            Chk = 4
                            Msg = "有効化されていません"
                        ElseIf Microsoft.VisualBasic.Right(KeyChk, 1) = "1" Then
                            Chk = 2
                        End If
                    ElseIf KeyRegTbl <> ActivateKey.Text Then
                        Chk = 5
                        Msg = "登録キーが間違っています"
                    End If
                End If
            Else
                Chk = 11
            End If
        Else
            Msg = "キーが入力されていません"
        End If

        Return Chk
    End Function

End Class
