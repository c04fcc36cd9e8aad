Imports System
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.Runtime
Imports System.Net
Imports System.Net.Sockets


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True when the trial is off (Trial.Text "0") or still running, and False when its
    ''' window has passed. The trial length in Trial.Text is read as hours, and the start time is
    ''' kept encrypted in My.Settings.Pi.
    ''' </summary>
    Private Function TrialCheck(ByVal CurrentDateTime As DateTime, ByVal MsgOn As Boolean)
        Dim NtpOk As Boolean = True
        Dim EncStart, StartDateTime, EndDateTime As String
        StartDateTime = ""
        EndDateTime = ""
        EncStart = ""
        If Not Trial.Text = "0" Then
            Dim DateTimeChar = CurrentDateTime.ToString()

            'エンクリは出来ないので、文字列の最後に指定フレーズを加工して保存
            '開始時間を取得していない場合は、開始時間記録

            StartDateTime = DecryptString(My.Settings.Pi.ToString, "TRIAL_KEY_PLACEHOLDER")

            ' The last three characters of the decrypted setting tell the two states apart: the
            ' marker ty3 means no start time has been stored yet, and anything else is taken as a
            ' stored start time.
            EncStart = Strings.Right(StartDateTime, 3)

            'ストリング比較で
            If EncStart = "ty3" Then
                '　押下時間を暗号化して保存
                If MsgBox(Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " 今から試用版を開始します。よろしいですか？", MsgBoxStyle.YesNo, "試用版開始") = MsgBoxResult.No Then
                    NtpOk = False
                End If

                Logger(" 試用版開始")

                ' Storing the encrypted current time replaces the marker, so every later call
                ' takes the Else branch and measures from this moment.
                My.Settings.Pi = EncryptString(DateTimeChar.ToString, "TRIAL_KEY_PLACEHOLDER")
                My.Settings.Save()
            Else

                'ストリング比較で、開始時刻以降、引数秒過ぎてた場合はリターン。
                '過ぎていなければ、終了時刻を開始時刻に定数Trial.textを足したものと設定し

                'もどす。
                EndDateTime = StartDateTime

                'NTPではなく、PCの現在時刻と比較するように変更。
                If Math.Abs(DateDiff(DateInterval.Minute, CDate(EndDateTime), CurrentDateTime)) >= Integer.Parse(Trial.Text) * 60 Then
                    ' Reached when the stored start and CurrentDateTime are Trial hours or more
                    ' apart in either direction. With Trial "24" that is 1440 minutes, so setting
                    ' the clock back a day also ends the trial. CDate parses the stored text under
                    ' the culture that ToString used to write it.
                    NtpOk = False
                    MsgBox(" 試用版の期限が切れました", MsgBoxStyle.OkOnly, "ぐるぐる君")
                    Logger(" 試用版時間制限オーバー")
                    '期限切れは開始ボタン無効
                    StartBtn.Enabled = False
                Else
                    ''試用版セットアップ時は、画面上に開始と終了時刻を表示
                    If MsgOn = True Then
                        Dim OnedayAfter As Date
                        OnedayAfter = CDate(EndDateTime)
                        ' The end time shown is the start plus Trial hours, the same span that the
                        ' minute comparison above uses (hours × 60).
                        OnedayAfter = OnedayAfter.AddHours(CDbl(Trial.Text))
                        MsgBox(" 試用版 開始時刻:" & EndDateTime & " 終了時刻:" & OnedayAfter.ToString("yyyy-MM-dd HH:mm:ss"), MsgBoxStyle.OkOnly, "ぐるぐる君")
                    End If
                End If
            End If
        End If

        Return NtpOk

    End Function

    ''NTP時刻取得
    Private Function GetCurrentTimeByNTP() As DateTime
        ' A 48-byte NTP request; the reply goes into a 51-byte buffer, and only bytes 40 to 43 of
        ' it are read.
        Dim NtpData(47) As Byte
        Dim RecvData(50) As Byte
        Dim ServerAddress As IPAddress
        Dim IPEndPointNtp As IPEndPoint
        Dim SocketNtp As Socket
        Dim NtpTime As Decimal
        Dim intDays As Decimal
        Dim intHours, intMinutes, intSeconds As Decimal
        Dim my_datetime As DateTime = Nothing
        Dim result As String = Nothing
        Try
            Dim ntp As String = My.Settings.NtpServer

            ' Only the first address that DNS returns is tried. The socket is IPv4, so a host
            ' whose first address is IPv6 ends in the catch below.
            ServerAddress = Dns.GetHostEntry(ntp).AddressList(0)
            IPEndPointNtp = New IPEndPoint(ServerAddress, 123)
            SocketNtp = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            SocketNtp.Connect(IPEndPointNtp)

            If SocketNtp.Connected = False Then
                MessageBox.Show("接続できません。")
                Exit Try
            End If

            ' The first header byte carries the NTP leap, version and mode fields; the other 47
            ' bytes stay zero.
            NtpData(0) = 11

            SocketNtp.Send(NtpData)
            ' The timeout is set before Receive, so a server that does not answer makes Receive
            ' throw after 5 seconds and control goes to the catch.
            SocketNtp.ReceiveTimeout = 5000
            Dim decr As Integer = SocketNtp.Receive(RecvData)

            SocketNtp.Close()

            ' Bytes 40 to 43 are the big-endian whole seconds of the server's transmit timestamp,
            ' counted from 1900. Subtracting 2208988800, the number of seconds from 1900 to 1970,
            ' turns them into seconds since 1970.
            NtpTime = Convert.ToDouble(RecvData(40)) * 2 ^ 24 + Convert.ToDouble(RecvData(41)) * 2 ^ 16 + Convert.ToDouble(RecvData(42)) * 2 ^ 8 + Convert.ToDouble(RecvData(43))
            NtpTime = NtpTime - 2208988800

            ' Example: 90061 seconds after the subtraction gives 1 day and 3661 seconds, which
            ' splits into 1 hour, 1 minute and 1 second. The text below is then the day 1970/01/02
            ' with the time 1:1:1, before the 9-hour shift.
            intDays = NtpTime \ 86400 '１日==86400秒
            intSeconds = NtpTime Mod 86400
            intHours = intSeconds \ 3600
            intSeconds = intSeconds Mod 3600
            intMinutes = intSeconds \ 60
            intSeconds = intSeconds Mod 60

            ' Day, hours, minutes and seconds are joined into text (with a full-width space
            ' between them) and turned back into a DateTime by implicit conversion, so the result
            ' relies on the culture that parses that text.
            my_datetime = ((DateAdd("d", intDays, "1970/01/01") & "　" & intHours & ":" & intMinutes) & ":" & intSeconds)

            ' A fixed 9 hours is added, whatever time zone the PC uses; Form1_Load compares the
            ' result with the local Date.Now.
            my_datetime = DateAdd("h", 9, my_datetime)

            Return my_datetime

        Catch e As System.Exception
            ' On any failure the network lamp turns black and an ItemChkException is thrown;
            ' Form1_Load's catch shows its message and disables StartBtn.
            If SocketNtp IsNot Nothing Then SocketNtp.Close()
            NetEnv.FillColor = Color.Black
            NetEnv.FillGradientColor = Color.Black
            Throw New ItemChkException("NTP時刻取得エラー")
        End Try

    End Function

    Private Sub Form1_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '終了時に各項目を保存
        SetItem(IdInfo2.Text, My.Settings.UserID)
        SetItem(PwInfo.Text, My.Settings.UserPW)
        SetItem(ActivateKey.Text, My.Settings.Guru2Pw)
        SetItem(Initial.Text, My.Settings.Initial)
        SetItem(Combo_Pref.Text, My.Settings.Ken)

        SetItem(TosenMailTo.Text, My.Settings.MailFrom)
        SetItem(TosenMailFrom.Text, My.Settings.MailDest)
        SetItem(SMTP.Text, My.Settings.SMTP)
        SetItem(TosenMailPw.Text, My.Settings.MailPw)
        SetItem(Port.Text, My.Settings.MailPort)

        ' Stored as Y or N, the only two values that Form1_Load maps back onto the check box.
        If SendMail.Checked = True Then
            My.Settings.MailNotify = "Y"
        ElseIf SendMail.Checked = False Then
            My.Settings.MailNotify = "N"
        End If

        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Registered in Form1_Load for unhandled UI-thread exceptions. The message is shown, and the
    ''' Finally ends the application even if showing it fails.
    ''' </summary>
    Public Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        Try
            MessageBox.Show(e.Exception.Message, "エラー")
        Finally
            Application.Exit()
        End Try
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'スレッド実行のとき、別スレッドで起動したら捕まえたい
        AddHandler Application.ThreadException, New Threading.ThreadExceptionEventHandler(AddressOf Application_ThreadException)
        ' The checks below run in order inside this Try. An ItemChkException or any other
        ' exception stops the rest of the setup, shows its message and disables StartBtn.
        Try
        Timer1.Enabled = True
        Timer1.Interval = 1000
        Timer1.Start()

        Dim connection As New SQLiteConnection()

        Dim OsVer As String = ""
        Dim winID As Security.Principal.WindowsIdentity = Security.Principal.WindowsIdentity.GetCurrent()
        Dim winPrincipal As New Security.Principal.WindowsPrincipal(winID)
        Dim iVol As Integer = 0
        Dim dirLogBase As String = ""

        Cursor.Current = Cursors.WaitCursor

        Me.Text = "ぐるぐる"

        StopOn.Visible = False
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        '最大化を無効にする
        Me.MaximizeBox = Not Me.MaximizeBox

        'ユーザ名取得用
        Dim network As Object = CreateObject("WScript.Network")

        'システム設定
        Hide_Shibori.Visible = True

        ' Fills the boxes from the saved settings; FormClosed writes the same pairs back in the
        ' other direction.
        SetItem(My.Settings.UserID.ToString, IdInfo2.Text)
        SetItem(My.Settings.UserPW.ToString, PwInfo.Text)
        SetItem(My.Settings.Guru2Pw.ToString, ActivateKey.Text)
        SetItem(My.Settings.Initial.ToString, Initial.Text)
        SetItem(My.Settings.Ken.ToString, Combo_Pref.Text)

        SetItem(My.Settings.MailFrom.ToString, TosenMailTo.Text)
        SetItem(My.Settings.MailDest.ToString, TosenMailFrom.Text)
        SetItem(My.Settings.SMTP.ToString, SMTP.Text)
        SetItem(My.Settings.MailPw.ToString, TosenMailPw.Text)
        SetItem(My.Settings.MailPort.ToString, Port.Text)

        '起動時に一度行ごとの選択を行う
        ReadKey(False)

        ' An empty AccountVol counts as one allowed copy. A value that is not a number makes
        ' Integer.Parse below throw into the general catch.
        If AccountVol.Text = "" Then
            AccountVol.Text = "1"
        End If

        ' Counts the running processes that have this program's name, this one included. Example:
        ' with AccountVol 2, starting a third copy gives 3 > 2, so the ItemChkException ends
        ' setup. Every copy after the first also gets DelCache disabled.
        iVol = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length

        'ユーザ設定のプロセス数より多ければ、中止
        If iVol > Integer.Parse(AccountVol.Text) Then
            Throw New ItemChkException("お申し込みの分身オプション数を超えています。")
        End If
        If iVol > 1 Then
            DelCache.Enabled = False
        End If

        ' A value other than Y or N leaves the check box as the designer set it.
        If My.Settings.MailNotify.ToString = "Y" Then
            SendMail.Checked = True
        ElseIf My.Settings.MailNotify.ToString = "N" Then
            SendMail.Checked = False
        End If

        ' The copy number and the day are part of the log name, so each running copy writes its
        ' own log file each day.
        LogDir.Text = "C:\Documents and Settings\" & network.UserName & "\" & "log\" & "Junkai_Hiroba.log" & "_" & iVol & "_" & DateTime.Now.ToString("yyyyMMdd")
        LogDir.ReadOnly = True

        dirLogBase = "C:\Documents and Settings\" & network.UserName & "\" & "log\"
        If My.Computer.FileSystem.DirectoryExists(dirLogBase) = False Then
            My.Computer.FileSystem.CreateDirectory(dirLogBase)
        End If


        'ファイルが開かれていないか、チェック
        If CheckFileUsing(LogDir.Text) Then
            ' When CheckFileUsing reports the log as in use, setup stops here, before the logging,
            ' the later checks and the list filling.
            MessageBox.Show("記録用ファイルが開かれています。閉じて下さい。")
            Exit Sub
        End If

        Logger(" ------------------------ Load Start ----------------------------")
        Logger("logdir=" & LogDir.Text)
        Logger("accvol=" & AccountVol.Text)

        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = True Then
            Logger(" ネット環境:OK")
            NetEnv.FillColor = Color.Lime
            NetEnv.FillGradientColor = Color.Yellow
        Else
            Logger(" ネット環境:NG")

            NetEnv.FillColor = Color.Black
            NetEnv.FillGradientColor = Color.Black
        End If


        ' Fetching the NTP time throws ItemChkException on any failure, which ends setup here.
        ' After that, the PC clock must be within an hour of the NTP time, or StartBtn stays
        ' disabled.
        Dim CurrentTime As DateTime = GetCurrentTimeByNTP()

        Logger("1 NTP time=" & CurrentTime)
        'ＮＴＰ時刻とパソコン時刻が１時間以上ずれていたら、パソコン時刻を設定してもらう
        If Math.Abs(DateDiff(DateInterval.Hour, Date.Now, CurrentTime)) >= 1 Then
            StartBtn.Enabled = False
            Logger("パソコンの時刻設定を行ってから再度ぐるぐる君を起動してください")
            Throw New ItemChkException("パソコンの時刻設定を行ってから再度ぐるぐる君を起動してください")
        End If

        Logger("before ServiceChk")

        If ActivateKey.Text <> "" Then

            ' Only the first 10 characters of each service term are shown.
            ValidFrom.Text = Strings.Left(ServiceTermFrom.Text, 10)
            ValidTo.Text = Strings.Left(ServiceTermTo.Text, 10)

            If ServiceKind.Text <> "Hiroba" Then
                Logger(" 申込サービス種類:NG")
                StartBtn.Enabled = False
                MsgBox("申込サービス種類が違います", MsgBoxStyle.OkOnly, "ぐるぐる君")
            End If
            Logger(" 申込サービス種類:懸賞広場")
        End If

        'ユーザ権限チェック
        If GetMacAdr() <> "" Then
            ' A non-empty result from GetMacAdr turns the user-rights lamp green; an empty one
            ' turns it black.
            AdminEnv.FillColor = Color.Lime
            AdminEnv.FillGradientColor = Color.Yellow

            Logger(" ユーザ権限:OK")
        Else
            AdminEnv.FillColor = Color.Black
            AdminEnv.FillGradientColor = Color.Black

        End If

        'OS判定
        OsVer = OsChk()
        Logger(" OS:" & OsVer)

        'IE判定
        'version
        Dim ie, file As Object
        Dim strVer, MajorVer As String
        Dim result As String = ""

        ' Internet Explorer is started through COM only to read FullName, the path of its program
        ' file, and is then quit. FileSystemObject gives that file's version as text.
        ie = CreateObject("InternetExplorer.Application")
        result = ie.FullName
        ie.Quit()

        file = CreateObject("Scripting.FileSystemObject")
        '文字列が返る
        strVer = file.GetFileVersion(result)
        ' The major version is the text before the first dot, and the appended dot keeps InStr
        ' from returning 0. Example: 8.0.6001 gives position 2, so Left keeps 8; an empty version
        ' gives position 1 and an empty MajorVer, which counts as NG.
        MajorVer = Strings.Left(strVer, InStr(strVer & ".", ".") - 1)

        ' Only major versions 7 and 8 turn the IE lamp green.
        If MajorVer.Equals("7") Or MajorVer.Equals("8") Then
            Logger(" IEバージョン:OK 使用バージョン:" & MajorVer)
            IEVersion.FillColor = Color.Lime
            IEVersion.FillGradientColor = Color.Yellow
        Else
            Logger(" IEバージョン:NG 使用バージョン:" & MajorVer)
            IEVersion.FillColor = Color.Black
            IEVersion.FillGradientColor = Color.Black
        End If


        Logger("Load ActivateKey:" & ActivateKey.Text)
        'ドロップダウン固定
        ComboNarabi.DropDownStyle = ComboBoxStyle.DropDownList

        ComboNarabi.Items.Add("新着順")
        ComboNarabi.Items.Add("締切りが近い順")
        ComboNarabi.Items.Add("当選者が多い順")
        ComboNarabi.Items.Add("施設の評価が高い順")


        ' Index 0 is the first sort order added above. Cb_Ichiran must already hold at least two
        ' items from the designer, or setting index 1 throws.
        ComboNarabi.SelectedIndex = 0
        Cb_Ichiran.SelectedIndex = 1

        ' The mail fields and Button5 follow the SendMail state that was restored from MailNotify
        ' above.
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

        SetTestOkLbl()

        ' The saved prefecture is passed by value before SetPref turns the box into a list, and is
        ' then reselected from that list. SetPref and SetCategory add their items on every call,
        ' so running them again would list each item twice.
        SetPref(Combo_Pref.Text)
        SetCategory()
        ' SetIdInfo opens and closes the connection itself; an error there goes to the general
        ' catch below.
        SetIdInfo(connection)


        Debug.Print(Combo_Pref.Text)

        Catch ex As ItemChkException
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ぐるぐる君")
            StartBtn.Enabled = False

        Catch ex As System.Exception
            StartBtn.Enabled = False
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "ぐるぐる君")
        End Try

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills the IdInfo2 drop-down with each distinct MAIL_ADDRESS in APPLY_DATA2. The parameter is
    ''' untyped, so the calls made on it are late-bound.
    ''' </summary>
    Private Sub SetIdInfo(ByRef Connection)
        Connection.ConnectionString = SetConnectionString()
        Connection.Open()
        Dim sqlite_command As SQLiteCommand
        sqlite_command = Connection.CreateCommand()

        sqlite_command.CommandText = "SELECT distinct MAIL_ADDRESS FROM APPLY_DATA2 "

        Dim reader2 As SQLiteDataReader = sqlite_command.ExecuteReader()

        While reader2.Read()
            Dim id As [String] = reader2(0).ToString()
            IdInfo2.Items.Add(id)
        End While
        reader2.Close()
        Connection.close()

    End Sub

    ''' <summary>
    ''' Adds 47 prefecture names and selects GivenPref when one is given. As a drop-down list, the
    ''' box can only show a value that is in this list.
    ''' </summary>
    Private Sub SetPref(ByVal GivenPref As String)
        Combo_Pref.DropDownStyle = ComboBoxStyle.DropDownList
        Combo_Pref.Items.Add("北海道")
        Combo_Pref.Items.Add("青森")
        Combo_Pref.Items.Add("岩手")
        Combo_Pref.Items.Add("宮城")
        Combo_Pref.Items.Add("秋田")
        Combo_Pref.Items.Add("山形")
        Combo_Pref.Items.Add("福島")
        Combo_Pref.Items.Add("茨城")
        Combo_Pref.Items.Add("栃木")
        Combo_Pref.Items.Add("群馬")
        Combo_Pref.Items.Add("埼玉")
        Combo_Pref.Items.Add("千葉")
        Combo_Pref.Items.Add("東京都")
        Combo_Pref.Items.Add("神奈川")
        Combo_Pref.Items.Add("新潟")
        Combo_Pref.Items.Add("富山")
        Combo_Pref.Items.Add("石川")
        Combo_Pref.Items.Add("福井")
        Combo_Pref.Items.Add("山梨")
        Combo_Pref.Items.Add("長野")
        Combo_Pref.Items.Add("岐阜")
        Combo_Pref.Items.Add("静岡")
        Combo_Pref.Items.Add("愛知")
        Combo_Pref.Items.Add("三重")
        Combo_Pref.Items.Add("滋賀")
        Combo_Pref.Items.Add("京都府")
        Combo_Pref.Items.Add("大阪府")
        Combo_Pref.Items.Add("兵庫")
        Combo_Pref.Items.Add("奈良")
        Combo_Pref.Items.Add("和歌山")
        Combo_Pref.Items.Add("鳥取")
        Combo_Pref.Items.Add("島根")
        Combo_Pref.Items.Add("岡山")
        Combo_Pref.Items.Add("広島")
        Combo_Pref.Items.Add("山口")
        Combo_Pref.Items.Add("徳島")
        Combo_Pref.Items.Add("香川")
        Combo_Pref.Items.Add("愛媛")
        Combo_Pref.Items.Add("高知")
        Combo_Pref.Items.Add("福岡")
        Combo_Pref.Items.Add("佐賀")
        Combo_Pref.Items.Add("長崎")
        Combo_Pref.Items.Add("熊本")
        Combo_Pref.Items.Add("大分")
        Combo_Pref.Items.Add("宮崎")
        Combo_Pref.Items.Add("鹿児島")
        Combo_Pref.Items.Add("沖縄")

        If GivenPref <> "" Then
            Combo_Pref.SelectedItem = GivenPref
        End If
    End Sub

    ''' <summary>
    ''' Tells whether the file is held open by renaming it to name.BK and back. A missing file gives
    ''' False, and a move that throws gives True. strFileName is kept before the first move because
    ''' MoveTo changes objFile.Name to the .BK name.
    ''' </summary>
    Private Function CheckFileUsing(ByVal vstrFilePath As String) As Boolean
        Dim objFile As New FileInfo(vstrFilePath)
        Dim strFileName As String = objFile.Name

        If objFile.Exists = False Then
            Return False
        End If

        Try
            objFile.MoveTo(My.Computer.FileSystem.CombinePath(objFile.DirectoryName, objFile.Name & ".BK"))
            objFile.MoveTo(My.Computer.FileSystem.CombinePath(objFile.DirectoryName, strFileName))
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Adds the six prize categories; like SetPref, it adds them again on every call.
    ''' </summary>
    Private Sub SetCategory()
        Combo_Category.DropDownStyle = ComboBoxStyle.DropDownList
        Combo_Category.Items.Add("無料宿泊券")
        Combo_Category.Items.Add("宿泊優待券")
        Combo_Category.Items.Add("割引券、チケット")
        Combo_Category.Items.Add("アメニティ・グッズ")
        Combo_Category.Items.Add("名産品・酒・食事券")
        Combo_Category.Items.Add("お楽しみプレゼント")

    End Sub

    Private Sub SetTestOkLbl()

    End Sub

    Private Sub IdInfo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PwInfo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboNarabi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboChumoku_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
