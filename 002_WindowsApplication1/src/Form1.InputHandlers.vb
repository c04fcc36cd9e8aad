Imports System.Threading
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports System.Data.SQLite


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the SQLite database through SetConnectionString and branches on loginchk: with 1 it
    ''' deactivates the local key and, only when DeActivateKey_Local returns 2, registers "0" and
    ''' shows the message RegistKey_Local leaves in TmpStr; with 2 or 0 it only reports.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim Connection As New SQLiteConnection
        Dim i, Ans1, loginchk As Byte
        Dim TmpStr As String
        i = 0
        loginchk = 0
        Ans1 = 0

        TmpStr = ""
        Connection.ConnectionString = SetConnectionString()
        Connection.Open()
        ' loginchk was set to 0 above and is not reassigned, so control reaches the last branch
        ' and shows the "registered on another PC" message.
        If loginchk = 1 Then
            i = DeActivateKey_Local(Connection, TmpStr)
            If i = 2 Then
                Ans1 = RegistKey_Local(Connection, "0", TmpStr)
                MsgBox(TmpStr, MsgBoxStyle.OkOnly, "ぐるぐる君")
            End If
        ElseIf loginchk = 2 Then
            MsgBox("キーが登録されていません", MsgBoxStyle.OkOnly, "ぐるぐる君")
        ElseIf loginchk = 0 Then
            MsgBox("違うPCでキーが登録されています", MsgBoxStyle.OkOnly, "ぐるぐる君")
        End If


    End Sub

    ''' <summary>
    ''' Returns a Byte status in an Object: 0 for an empty key box or an unrecognised flag, 11 when
    ''' RUN_TBL does not hold exactly one row, and otherwise 1, 13, 2, 3 or 4 by the stored key and
    ''' flag. The untyped Connection makes its calls late-bound. Example: one row, stored key equals
    ''' the typed key, decrypted RUN ends in "1", so the result is 3.
    ''' </summary>
    Private Function IsKeyValid_Local(ByRef Connection) As Object
        Dim Command3 As SQLiteCommand
        Dim Count As Integer = 0
        Dim Reader As SQLiteDataReader
        Dim RunKey As String = ""
        Dim AccessKey As String = ""
        Dim Ans As Byte
        Ans = 0

        If ActivateKey.Text <> "" Then
            Command3 = Connection.CreateCommand()
            ' COUNT returns a single row, so after the loop AccessKey holds the row count as text;
            ' an empty table gives "0" and leads to 11.
            Command3.CommandText = "SELECT COUNT(ID) FROM RUN_TBL "

            Reader = Command3.ExecuteReader()

            Count = 0
            While Reader.Read()
                Count = Count + 1
                AccessKey = Reader(0).ToString()
            End While

            If AccessKey = "1" Then
                Command3 = Connection.CreateCommand()
                ' If the query ever returned several rows, the loop would keep only the last row's
                ' values.
                Command3.CommandText = "SELECT RUN, KEY FROM RUN_TBL "

                Reader = Command3.ExecuteReader()

                Count = 0
                While Reader.Read()
                    Count = Count + 1
                    AccessKey = Reader(0).ToString()
                    RunKey = Reader(1).ToString()
                End While
                ' The flag is the last character of the decrypted RUN value; "0" and "1" are the
                ' only values that set a code.
                AccessKey = DecryptString(AccessKey, "<APP_PASSWORD>")

                If Count = 1 Then
                    ' The fixed key literal is checked before the typed key, so a stored key equal
                    ' to it gives 1 or 13 whatever the box holds.
                    If RunKey = "<PRODUCT_KEY>" Then
                        If Strings.Right(AccessKey, 1) = "0" Then
                            Ans = 1
                        ElseIf Strings.Right(AccessKey, 1) = "1" Then
                            Ans = 13
                        End If

                    ElseIf RunKey = ActivateKey.Text Then
                        If Strings.Right(AccessKey, 1) = "0" Then
                            Ans = 2
                        ElseIf Strings.Right(AccessKey, 1) = "1" Then
                            Ans = 3
                        End If
                    ElseIf RunKey <> ActivateKey.Text Then
                        ' The stored key differs from the typed key, so the flag is not examined.
                        Ans = 4
                    End If
                End If
            Else
                Ans = 11
            End If

        Else
            ' The message is shown, and the function still returns 0.
            MsgBox("キーが入力されていません", MsgBoxStyle.OkOnly, "ぐるぐる君")
        End If
        Return Ans
    End Function

    ''' <summary>
    ''' Times an empty loop of 499,999,999 iterations and writes the elapsed TimeSpan to the
    ''' console.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs)
        Dim LoopStart, LoopEnd As Date
        LoopStart = Date.Now
        For i1 As Integer = 1 To 499999999

        Next

        LoopEnd = Date.Now
        Console.WriteLine(LoopEnd - LoopStart)

    End Sub

    ''' <summary>
    ''' Flips Working's visibility on each tick; at the 1000 ms interval set in Button4_Click_3, the
    ''' shape changes once per second.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        If Working.Visible = True Then
            Working.Visible = False
        ElseIf Working.Visible = False Then
            Working.Visible = True
        End If
    End Sub

    Private Sub ComboNarabi_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboNarabi.SelectedIndexChanged

    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click

    End Sub

    Private Sub LimitHour_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimitHour.TextChanged

    End Sub
    ''' <summary>
    ''' Runs on leaving the box. Non-numeric text is cleared, empty text is accepted, and numbers
    ''' outside 1 to 24 are cleared. Fractions pass because CDbl keeps them: "12.5" stays, "0.5" is
    ''' cleared. e.Cancel is never set, so focus always moves on.
    ''' </summary>
    Private Sub LimitHour_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LimitHour.Validating
        If IsNumeric(LimitHour.Text) = False And LimitHour.Text <> "" Then
            MsgBox("1～24以外の数字、文字は入力できません", MsgBoxStyle.OkOnly, "ぐるぐる君")
            LimitHour.Text = ""
            Exit Sub
        End If
        If LimitHour.Text = "" Then
            Exit Sub

        ElseIf CDbl(LimitHour.Text) > 24 Or CDbl(LimitHour.Text) < 1 Then
            MsgBox("制限時間は1～24時間以内で指定できます", MsgBoxStyle.OkOnly, "ぐるぐる君")
            LimitHour.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change, so it sees partial input: typing 2500 passes at "2", "25" and "250"
    ''' and clears the whole box at "2500". Only an upper bound of 2000 is enforced.
    ''' </summary>
    Private Sub Kensu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kensu.TextChanged
        If IsNumeric(Kensu.Text) = False And Kensu.Text <> "" Then
            MsgBox("数字以外は入力できません", MsgBoxStyle.OkOnly, "ぐるぐる君")
            Kensu.Text = ""
            Exit Sub
        End If
        If Kensu.Text = "" Then
            Exit Sub

        ElseIf CDbl(Kensu.Text) > 2000 Then
            MsgBox("2000件以内の件数ができます", MsgBoxStyle.OkOnly, "ぐるぐる君")

            Kensu.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same per-keystroke pattern with a cap of 99; each page box is checked on its own, with no
    ''' comparison to StartPage.
    ''' </summary>
    Private Sub PageEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageEnd.TextChanged
        If IsNumeric(PageEnd.Text) = False And PageEnd.Text <> "" Then
            MsgBox("数字以外は入力できません", MsgBoxStyle.OkOnly, "ぐるぐる君")
            PageEnd.Text = ""
            Exit Sub
        End If
        If PageEnd.Text = "" Then
            Exit Sub
        ElseIf CDbl(PageEnd.Text) > 99 Then
            MsgBox("99ページ以内の指定ができます", MsgBoxStyle.OkOnly, "ぐるぐる君")

            PageEnd.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same rule as PageEnd: numeric only, at most 99, and the whole text is cleared on failure.
    ''' </summary>
    Private Sub StartPage_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartPage.TextChanged
        If IsNumeric(StartPage.Text) = False And StartPage.Text <> "" Then
            MsgBox("数字以外は入力できません", MsgBoxStyle.OkOnly, "ぐるぐる君")
            StartPage.Text = ""
            Exit Sub
        End If


        If StartPage.Text = "" Then
            Exit Sub

        ElseIf CDbl(StartPage.Text) > 99 Then
            MsgBox("99ページ以内の指定ができます", MsgBoxStyle.OkOnly, "ぐるぐる君")

            StartPage.Text = ""
        End If
    End Sub

    Private Sub SearchKeyword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchKeyword.TextChanged
        ' Any one of ' ? & = % anywhere in the text clears the entire keyword, not just that
        ' character.
        If InStr(SearchKeyword.Text, "'") > 0 Or InStr(SearchKeyword.Text, "?") > 0 Or InStr(SearchKeyword.Text, "&") > 0 Or InStr(SearchKeyword.Text, "=") > 0 Or InStr(SearchKeyword.Text, "%") > 0 Then

            MsgBox("受け付ける事の出来ない記号があります(' ? & = % )", MsgBoxStyle.OkOnly, "ぐるぐる君")
            SearchKeyword.Text = ""
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns, as an Object, the address of the first interface that is Up and whose
    ''' PhysicalAddress text is exactly 12 characters. That is six bytes as hex with no separators.
    ''' Returns "" when none qualifies.
    ''' </summary>
    Private Function GetMacAdr()

        Dim Adapters As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        Dim adapter As Net.NetworkInformation.NetworkInterface
        Dim adapterProperties As Net.NetworkInformation.IPInterfaceProperties
        Dim addressInfo As Net.NetworkInformation.PhysicalAddress
        Dim MacAdr As String = ""

        For Each adapter In Adapters
            If (adapter.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up) Then
                adapterProperties = adapter.GetIPProperties()
                addressInfo = adapter.GetPhysicalAddress()

                If adapter.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                    ' Interfaces without a six-byte address give a different length and are
                    ' skipped, and the loop continues to the next adapter.
                    If Len(addressInfo.ToString()) = 12 Then
                        MacAdr = addressInfo.ToString()
                        Exit For
                    End If
                End If
            End If
        Next

        Return MacAdr
    End Function

    ''' <summary>
    ''' Builds a licence request mail and opens it with the default mail handler. The address is
    ''' read before the two Yes/No confirmations, and answering No to either sends nothing.
    ''' </summary>
    Private Sub ApplyBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyBtn.Click
        Dim TmpStr As String = ""
        TmpStr = GetMacAdr()
        Try

            If MsgBox("このメールを送信するパソコンでぐるぐる君が動作致します。継続しますか", MsgBoxStyle.YesNo, "ぐるぐる君") = MsgBoxResult.Yes Then
                If MsgBox("お申込みにあたり、お客様のPCのIDを当サイトに登録させて頂きます。よろしいですか？", MsgBoxStyle.YesNo, "ぐるぐる君") = MsgBoxResult.Yes Then

                    If TmpStr <> "" Then
                        ' The body goes into a mailto URI, so line breaks are written as the
                        ' encoded CRLF %0D%0A. The user fills the blank lines in before sending.
                        TmpStr = "ぐるぐるパスワードリクエスト%0D%0A" & "お客様のPCID=" & TmpStr & "%0D%0A"
                        TmpStr = TmpStr & "%0D%0A"
                        TmpStr = TmpStr & "返信用メールアドレス：%0D%0A"
                        TmpStr = TmpStr & "お振込日時：%0D%0A"
                        TmpStr = TmpStr & "お振込名義：%0D%0A"
                        TmpStr = TmpStr & "お振込銀行：%0D%0A"
                        TmpStr = TmpStr & "お振込金額：%0D%0A"
                        TmpStr = TmpStr & "オプション「分身君」申し込み する/しない：%0D%0A"
                        TmpStr = TmpStr & "「分身君」の数：%0D%0A"
                    End If
                    ' When no address was found, TmpStr is still "", so the mail opens with an
                    ' empty body. Any exception from starting the handler is caught below and
                    ' shown as a plain error box.
                    Process.Start("mailto:" & "info@support-desk.example" & "?cc=" & "&bcc=" & "&subject=ぐるぐるパスワード申請" & "&body=" & TmpStr)
                End If
            End If
        Catch

            MsgBox("エラー", MsgBoxStyle.OkOnly, "ぐるぐる君")

        End Try
    End Sub

    Private Sub Bt_Login_Test1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Login_Test1.Click
        ' The run, stop, test and mail buttons stay disabled while ChkLogInOkMain works, so none
        ' of them can start at the same time as the test.
        StartBtn.Enabled = False
        Bt_Login_Test1.Enabled = False
        StopBtn.Enabled = False
        Button5.Enabled = False

        Try
            ' A failure is shown; the Finally block re-enables the buttons whether or not the test
            ' succeeds, the test-mail button only while SendMail is checked.
            ChkLogInOkMain(Lbl_LoginChk1, IdInfo2.Text, PwInfo.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ぐるぐる君")
        Finally
            StartBtn.Enabled = True
            Bt_Login_Test1.Enabled = True
            StopBtn.Enabled = True
            Button5.Enabled = SendMail.Checked
        End Try

    End Sub

    Private Sub Initial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Initial.TextChanged

    End Sub

    ''' <summary>
    ''' Longer than two characters clears the box. Exactly two must both pass Char.IsLetter, which
    ''' accepts any Unicode letter, not only A to Z. One character only warns and keeps the text.
    ''' Empty text passes silently.
    ''' </summary>
    Private Sub Initial_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Initial.Validating
        If Len(Initial.Text) > 2 Then
            MsgBox("イニシャルはアルファベット２文字でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            Initial.Text = ""
            Exit Sub
        ElseIf Len(Initial.Text) = 2 Then
            If Char.IsLetter(Initial.Text, 0) = False Or Char.IsLetter(Initial.Text, 1) = False Then
                MsgBox("イニシャルがアルファベットではありません", MsgBoxStyle.OkOnly, "ぐるぐる君")
                Initial.Text = ""
                Exit Sub
            End If
        ElseIf Len(Initial.Text) = 1 Then
            MsgBox("イニシャルは２文字でお願いします。", MsgBoxStyle.OkOnly, "ぐるぐる君")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The mail fields and the test-send button are enabled or disabled together with the checkbox.
    ''' </summary>
    Private Sub SendMail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendMail.CheckedChanged
        If SendMail.Checked = False Then
            TosenMailFrom.Enabled = False
            TosenMailTo.Enabled = False
            SMTP.Enabled = False
            TosenMailPw.Enabled = False
            Port.Enabled = False
            Button5.Enabled = False
        Else
            TosenMailFrom.Enabled = True
            TosenMailTo.Enabled = True
            SMTP.Enabled = True
            TosenMailPw.Enabled = True
            Port.Enabled = True
            Button5.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' The button is disabled until the clear finishes, so a second click cannot start another
    ''' clear. WasteTime(3) runs before ManageCache.MainD.
    ''' </summary>
    Private Sub DelCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelCache.Click

        If MsgBox("一時ファイルを削除します。よろしいですか？", MsgBoxStyle.OkCancel, "ぐるぐる君") = MsgBoxResult.Ok Then

            DelCache.Enabled = False
            CacheDel.Visible = True
            WasteTime(3)
            ManageCache.MainD()
            MsgBox("キャッシュ削除完了")

            CacheDel.Visible = False
            DelCache.Enabled = True
        End If

    End Sub

    Private Sub Button4_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button4_Click_3(sender As Object, e As EventArgs)
        ' Setting Enabled already starts the timer, and Start afterwards keeps it running; ticks
        ' then drive Timer2_Tick.
        Timer2.Enabled = True
        Timer2.Interval = 1000
        Timer2.Start()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'メール送信

        If SendMail.Checked = True And SMTP.Text <> "" And _
                TosenMailTo.Text <> "" And TosenMailFrom.Text <> "" Then
            ' The site ID is passed first and is also appended to the body text.
            SendTosenNoticeMail(IdInfo2.Text, TosenMailFrom.Text, TosenMailTo.Text, TosenMailPw.Text, Port.Text, "ぐるぐる君テストメール", SMTP.Text, "ぐるぐる君テストメール メールアドレス" & IdInfo2.Text)
        End If

    End Sub

    Private Sub IdInfo_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Port_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Port.TextChanged

    End Sub
    Private Sub Port_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Port.Validating
        ' IsNumeric("") is False, so an empty port is rejected too, and the message appears each
        ' time the empty box loses focus. There is no range check on the number.
        If IsNumeric(Port.Text) = False Then
            MsgBox("ポートNOに数字以外は入力できません")
            Port.Text = ""
            Exit Sub
        End If
    End Sub

    Private Sub TosenMailPw_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TosenMailPw.TextChanged

    End Sub

    Private Sub PwInfo_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PwInfo.TextChanged

    End Sub

    Private Sub PwInfo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PwInfo.Validated
    End Sub
    Private Sub PwInfo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PwInfo.Validating
        ' More than 15 characters clears the whole password; shorter text is left as typed.
        If Len(PwInfo.Text) > 15 Then
            MsgBox("パスワードは15文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            PwInfo.Text = ""
        End If
    End Sub
    Private Sub IdInfo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' A 40-character cap on the site ID, clearing the whole text when it is exceeded.
        If Len(IdInfo2.Text) > 40 Then
            MsgBox("楽天IDは40文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            IdInfo2.Text = ""
        End If

    End Sub
    Private Sub TosenMailTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TosenMailTo.TextChanged

    End Sub
    Private Sub TosenMailTo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TosenMailTo.Validating
        If Len(TosenMailTo.Text) > 40 Then
            MsgBox("送信先メールアドレスは40文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            TosenMailTo.Text = ""

        End If
    End Sub

    Private Sub TosenMailFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TosenMailFrom.TextChanged
        ' This limit is enforced on every change rather than on leaving the box, so typing or
        ' pasting a 41st character clears the whole address at once.
        If Len(TosenMailFrom.Text) > 40 Then
            MsgBox("送信元メールアドレスは40文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            TosenMailFrom.Text = ""

        End If
    End Sub


    Private Sub SMTP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMTP.TextChanged

    End Sub
    Private Sub SMTP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SMTP.Validating
        ' The same 40-character limit as the mail boxes, applied when focus leaves.
        If Len(SMTP.Text) > 40 Then
            MsgBox("SMTPサーバ名は40文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            SMTP.Text = ""

        End If
    End Sub
    Private Sub TosenMailPw_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TosenMailPw.Validating
        If Len(TosenMailPw.Text) > 40 Then
            MsgBox("パスワードは40文字以内でお願いします", MsgBoxStyle.OkOnly, "ぐるぐる君")
            TosenMailPw.Text = ""

        End If
    End Sub

    Private Sub Working_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Working.Click

    End Sub
    Private Sub ActivateKey_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ActivateKey.TextChanged


        ' Only exactly 44 characters trigger ReadKey(False); shorter or longer text does nothing.
        ' ValidFrom and ValidTo then get the first 10 characters of the ServiceTerm labels as they
        ' stand after ReadKey.
        If Len(ActivateKey.Text) = 44 Then

            ReadKey(False)
            ValidFrom.Text = Strings.Left(ServiceTermFrom.Text, 10)
            ValidTo.Text = Strings.Left(ServiceTermTo.Text, 10)
        End If
    End Sub

    Private Sub StartBtn_Disposed(sender As Object, e As EventArgs) Handles StartBtn.Disposed

    End Sub

End Class
