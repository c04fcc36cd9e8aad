' Scans a copied .dbx mail-folder file byte by byte to find each message, filters the messages,
' and sets up the search form's combo boxes and SQLite connection. StartMailMsgAccess opens the
' copy as a random-access file with one-byte records and finds the first message block.
' GetSentoOfMsg is then called again and again with the previous block address plus 12 to find the
' next one, returning 0 or an address past FileSize - 256 when the scan is over. ShowMailTosen and
' ShowMailOubo drive that loop, pull fields out of each message with helper functions, and check
' TosenMailChk.Text for "1" as a cancel flag between messages. Form1_Load must run
' InitializeOptions before it adds mail addresses, so each address combo keeps its fixed first
' entry.
Imports System.Text
Imports System.IO
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens FilePath &amp; MailFolder &amp; ".dbx" under FileNum, stores its length in FileSize
    ''' and returns the address of the first message block, leaving the file open for the caller to
    ''' read and close. A block is accepted when GetVal, given an address, returns that same address
    ''' and the twelve bytes 16 past it equal the fixed marker. If the scan reaches the last 256
    ''' bytes, IsDataEmpty is set True.
    ''' </summary>
    Private Function StartMailMsgAccess(ByRef FileNum As Integer, ByRef FileSize As Long, _
                                           ByVal MailFolder As String, ByVal FilePath As String, _
                                            ByRef IsDataEmpty As Boolean)
        Dim CurrentAdr As Integer
        Dim MarkerState As Integer
        Dim Fi As System.IO.FileInfo
        Dim AdrNext As Integer = 4
        Dim ii As Integer
        Dim tmpByte(20) As Byte

        Fi = New System.IO.FileInfo(FilePath & MailFolder & ".dbx")
        FileSize = Fi.Length
        ' Record length 1 makes every record a single byte, so record number N is byte offset N -
        ' 1; the FileGet calls below add 1 for that reason.
        FileOpen(FileNum, FilePath & MailFolder & ".dbx", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 1)
        CurrentAdr = &HEAD0
        MarkerState = 0
        ' The scan starts at &HEAD0 + 4 and moves in 4-byte steps, so only addresses that are
        ' multiples of 4 are tested.
        CurrentAdr = CurrentAdr + AdrNext

        'RETURNパスフォーマット　本文等
        Do Until MarkerState = 2 Or CurrentAdr > FileSize - 256
            ' Advances until GetVal returns the address it was given, or until fewer than 256
            ' bytes remain.
            Do Until CurrentAdr = GetVal(True, FileNum, CurrentAdr, tmpByte, 4, FileSize) Or CurrentAdr > FileSize - 256
                CurrentAdr = CurrentAdr + AdrNext
            Loop

            ii = 0
            Do Until ii > 11
                ' Reads the bytes at offsets CurrentAdr + 16 through CurrentAdr + 27; for example,
                ' CurrentAdr = &HEAD4 reads &HEAE4 to &HEAEF.
                FileGet(FileNum, tmpByte(ii), CurrentAdr + ii + 16 + 1)
                ii = ii + 1
            Loop

            MarkerState = 1
            If MarkerState = 1 Then
                ' On a match, MarkerState = 2 ends the outer loop. Otherwise the search moves 4
                ' bytes on and resumes.
                If tmpByte(0) = 82 And tmpByte(1) = 101 And tmpByte(2) = 116 And tmpByte(3) = 117 And tmpByte(4) = 114 And tmpByte(5) = 110 And tmpByte(6) = 45 And tmpByte(7) = 80 And tmpByte(8) = 97 And tmpByte(9) = 116 And tmpByte(10) = 104 And tmpByte(11) = 58 Then
                    MarkerState = 2
                Else
                    CurrentAdr = CurrentAdr + AdrNext
                    MarkerState = 0
                End If
            Else
                CurrentAdr = CurrentAdr + AdrNext
                MarkerState = 0
            End If
            Debug.Print("adr_1024=" & CurrentAdr)
        Loop

        ' IsDataEmpty is only ever set here and never reset to False, so callers pass it in as
        ' False.
        If CurrentAdr > FileSize - 256 Then IsDataEmpty = True
        Return CurrentAdr
    End Function

    ''' <summary>
    ''' Finds the next message block after CurrentAdr with the same self-address and marker tests as
    ''' StartMailMsgAccess, but also requires GetVal at CurrentAdr + 4 to return 512. Returns the
    ''' block address, 0 when the file is too short past a candidate, or an address past FileSize -
    ''' 256 when the scan runs off the end; both callers stop in either case.
    ''' </summary>
    Private Function GetSentoOfMsg(ByRef FileNum As Integer, ByVal CurrentAdr As Integer, ByRef FileSize As Long)
        Dim SearchComplete As Byte
        Dim BlockSizeIs512 As Byte
        Dim MarkerFound As Byte
        Dim ii As Integer
        Dim tmpByte(20) As Byte    '文字列格納バッファ
        SearchComplete = 0
        BlockSizeIs512 = 0
        MarkerFound = 0
        ' Callers pass the previous block address plus 12, so the first address tested is 16 past
        ' the previous block.
        CurrentAdr = CurrentAdr + 4

        'RETURNパスフォーマット　本文等
        Do Until SearchComplete = 1 And (MarkerFound = 1 And BlockSizeIs512 = 1) Or CurrentAdr > FileSize - 256
            Do Until CurrentAdr = GetVal(True, FileNum, CurrentAdr, tmpByte, 4, FileSize) Or CurrentAdr > FileSize - 256
                CurrentAdr = CurrentAdr + 4
            Loop

            ' Once set to 1, SearchComplete stays 1 for the rest of the call.
            If CurrentAdr <= FileSize - 256 Then SearchComplete = 1
            ' The marker read below needs bytes up to CurrentAdr + 27, so 0 is returned when the
            ' file ends before them.
            If FileSize < CurrentAdr + 11 + 16 + 1 Then
                CurrentAdr = 0
                GoTo FileClose1
            End If

            If SearchComplete = 1 Then
                If GetVal(True, FileNum, CurrentAdr + 4, tmpByte, 4, FileSize) = 512 Then BlockSizeIs512 = 1 Else BlockSizeIs512 = 0
            End If

            ii = 0
            Do Until ii > 11
                FileGet(FileNum, tmpByte(ii), CurrentAdr + ii + 16 + 1)
                ii = ii + 1
            Loop

            If SearchComplete = 1 Then
                If tmpByte(0) = 82 And tmpByte(1) = 101 And tmpByte(2) = 116 And tmpByte(3) = 117 And tmpByte(4) = 114 And tmpByte(5) = 110 And tmpByte(6) = 45 And tmpByte(7) = 80 And tmpByte(8) = 97 And tmpByte(9) = 116 And tmpByte(10) = 104 And tmpByte(11) = 58 Then
                    MarkerFound = 1
                    ' A marker with 512 leaves CurrentAdr on the block, so the loop exits and
                    ' returns it; a marker without 512 moves on by 4 and keeps searching.
                    If BlockSizeIs512 = 0 Then CurrentAdr = CurrentAdr + 4
                Else
                    MarkerFound = 0
                    CurrentAdr = CurrentAdr + 4
                End If
            Else
                CurrentAdr = CurrentAdr + 4
            End If

        Loop

FileClose1:
        ' A marker match without the 512 value is passed over; only the last one is logged here.
        If SearchComplete = 1 And MarkerFound = 1 And Not BlockSizeIs512 = 1 Then Debug.Print("bad")

        Return CurrentAdr
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Sets each filter combo back to index 0, the "指定なし" entry that InitializeOptions adds first;
    ''' it must run after InitializeOptions, because setting SelectedIndex = 0 on an empty list
    ''' throws.
    ''' </summary>
    Private Sub SetNoChoice()
        Tousen.SelectedIndex = 0
        MLStatus.SelectedIndex = 0
        SearchColumn.SelectedIndex = 0
        Combo_MLorKekka.SelectedIndex = 0
        Combo_Kikan.SelectedIndex = 0

    End Sub

    Private Sub InitializeOptions2()

    End Sub


    ''' <summary>
    ''' Fills the fixed choices of each combo and makes them DropDownList, so only listed values can
    ''' be chosen. Cb_MA_ToSearch gets the single entry "全メールアドレス", which ShowMailTosen treats as
    ''' matching any address. Items are added rather than replaced, so a second call would duplicate
    ''' them.
    ''' </summary>
    Private Sub InitializeOptions()

        Tousen.DropDownStyle = ComboBoxStyle.DropDownList
        Tousen.Items.Add("指定なし")
        Tousen.Items.Add("未確認")
        Tousen.Items.Add("当選!!")
        Tousen.Items.Add("非当選")
        Tousen.Items.Add("確認不可")
        Tousen.SelectedIndex = 0


        MLStatus.DropDownStyle = ComboBoxStyle.DropDownList
        MLStatus.Items.Add("指定なし")
        MLStatus.Items.Add("ON")
        MLStatus.Items.Add("OFF")
        MLStatus.Items.Add("失敗")
        MLStatus.SelectedIndex = 0


        SearchColumn.DropDownStyle = ComboBoxStyle.DropDownList
        SearchColumn.Items.Add("指定なし")
        SearchColumn.Items.Add("ホテル名")
        SearchColumn.Items.Add("懸賞内容")
        SearchColumn.Items.Add("コメント")
        SearchColumn.SelectedIndex = 0

        Combo_MLorKekka.DropDownStyle = ComboBoxStyle.DropDownList
        Combo_MLorKekka.Items.Add("指定なし")
        Combo_MLorKekka.Items.Add("応募期間終了日より")
        Combo_MLorKekka.SelectedIndex = 0

        Combo_Kikan.DropDownStyle = ComboBoxStyle.DropDownList
        Combo_Kikan.Items.Add("指定なし")
        Combo_Kikan.Items.Add("受付開始～終了")
        Combo_Kikan.Items.Add("応募日")
        Combo_Kikan.SelectedIndex = 0


        Cb_MailAddress.DropDownStyle = ComboBoxStyle.DropDownList
        Cb_MailAddress.Items.Add("指定なし")
        ' Form1_Load appends the distinct addresses from the database after this entry.
        Cb_MailAddress.SelectedIndex = 0


        Cb_MA_ToSearch.DropDownStyle = ComboBoxStyle.DropDownList
        Cb_MA_ToSearch.Items.Add("全メールアドレス")
        Cb_MA_ToSearch.SelectedIndex = 0

        Cb_ML_SizeTo.DropDownStyle = ComboBoxStyle.DropDownList
        Cb_ML_SizeTo.Items.Add("300")
        Cb_ML_SizeTo.Items.Add("400")
        Cb_ML_SizeTo.Items.Add("500")
        Cb_ML_SizeTo.Items.Add("700")
        Cb_ML_SizeTo.Items.Add("1000")
        Cb_ML_SizeTo.SelectedIndex = 0
    End Sub
    Private Sub Form1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
    End Sub
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ' My.Settings.Save writes the user-scoped settings when the form is disposed.
        My.Settings.Save()
    End Sub
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Hiding the tray icon on close keeps it from staying in the notification area after exit.
        NotifyIcon1.Visible = False
        Debug.Print("end!!!")
    End Sub
    Private Sub Form1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
    End Sub

    Private Sub Form1_Load_1(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the System.Data.SQLite connection string for exa1.db in the application base
    ''' directory, which ends with a path separator, so the file name is appended directly.
    ''' New=False opens an existing database instead of creating one.
    ''' </summary>
    Private Function SetConnectionString()
        Dim dataSource As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim ConnectionString As String = "Version=3;" & _
            "Data Source=" & dataSource & "exa1.db;" & _
            "New=False;" & _
            "Compress=True;" & _
            "password=YOUR_DB_PASSWORD"
        Return ConnectionString
    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dr As SQLiteDataReader
        Dim ML_Mailaddress As String = ""

        ' Flips the maximize button from its designer value.
        Me.MaximizeBox = Not Me.MaximizeBox

        ' Late-bound COM object whose UserName builds the log path shown in LogDir.
        Dim wsn = CreateObject("WScript.Network")
        LogDir.Text = "C:\Documents and Settings\" & wsn.UserName & "\" & "Junkai.log"


        ' Options must be filled before the address query below appends to Cb_MailAddress and
        ' Cb_MA_ToSearch, so their fixed entries stay at index 0.
        InitializeOptions()
        InitializeOptions2()

        Connection.ConnectionString = SetConnectionString()
        Connection.Open()

        Command = Connection.CreateCommand
        Command.CommandText = "SELECT ID, SHOP, PRESENT_NAME, PQ_CONTENT, " _
            & "ANSWER, SHOP_URL,MAIL_ADDRESS, DATE_APPLY,  DATE_START, " _
            & "DATE_END,TOSEN_NO, ML_STATUS FROM APPLY_DATA2"


        CreateMailFolderList(Combo_ML_Folder3)
        ' The folder list of the application answer (Button6); without a mail folder the message
        ' above is not shown twice.
        If Button4.Enabled Then CreateMailFolderList(Combo_ML_Folder2)
        DataGridView1.Columns.Add(column)
        DataGridView1.Visible = False
        OvalShape1.Visible = False

        Timer2.Enabled = False

        ' Command is replaced here; this query fills both address combos with each distinct
        ' MAIL_ADDRESS.
        Command = Connection.CreateCommand
        Command.CommandText = "SELECT distinct MAIL_ADDRESS FROM APPLY_DATA2 "

        dr = Command.ExecuteReader()

        Do While (dr.Read())
            ML_Mailaddress = dr(0).ToString()
            Cb_MailAddress.Items.Add(ML_Mailaddress)
            Cb_MA_ToSearch.Items.Add(ML_Mailaddress)
        Loop

        ' Closing the reader frees the connection for later commands on it.
        dr.Close()

        Rect_Combo_After_Oubo.Visible = True
        Rect_Combo_After_Oubo.Left = 481
        Rect_Combo_After_Oubo.Top = 79
        Rect_Combo_After_Oubo.Width = 135
        Rect_Combo_After_Oubo.Height = 21
        t2.BackColor = Color.White

        ' The two criteria in this text are the Len(MailBody) <= DataSize and GetSMTPServer tests
        ' in ShowMailTosen.
        TextBox1.Text = "２つのポイントをチェックして当選通知メールの可能性があるものをサーチします。" & vbCrLf & _
       "1. 本文内容が非常にシンプルなもの（文字数が少ないもの）" & vbCrLf & _
       "2. 送信元（送信メールサーバ）が楽天であるもの"

    End Sub


    ''' <summary>
    ''' Collects every match of six digits, a hyphen (ASCII or full-width), eight digits, another
    ''' hyphen and one letter, such as 123456-12345678-A, and joins them with ", ". The incoming mc
    ''' is replaced by the new match set, and "" is returned when nothing matches.
    ''' </summary>
    Private Function GetUketsukeNo(ByVal TargetText As String, ByVal mc As MatchCollection)
        Dim Output As String = ""
        Dim m As Match
        mc = Regex.Matches(TargetText, "\d\d\d\d\d\d[-－]\d\d\d\d\d\d\d\d[-－][a-zA-Z]")

        If mc.Count > 0 Then
            For Each m In mc
                If Not Output = "" Then
                    Output = Output & ", " & m.Value
                Else
                    Output = m.Value
                End If

                ' Each match is 17 characters and each later one adds 19 with its separator, so
                ' after the 14th match the text is 264 characters, becomes 267 with "...", and any
                ' further matches are dropped.
                If Len(Output) >= 250 Then
                    Output = Output & "..."
                    GoTo BreakHere
                End If
                Debug.Print(m.Value)
            Next
        End If
BreakHere:
        Return Output
    End Function


    ''' <summary>
    ''' Takes the path segment right after the first listed prefix that URLStr starts with, up to
    ''' the next "/", and turns it into a present-page URL. For example, a URL made of the first
    ''' prefix followed by "shopx/item1/" yields "shopx", returned as the present-page base followed
    ''' by "shopx/p/".
    ''' </summary>
    Private Function GetShopName(ByRef URLStr)
        Dim lngResult As Integer
        Dim strResult As String
        Dim strSeekWords(10) As String
        strResult = ""
        strSeekWords(0) = "http://item.rakuten.co.jp/"
        strSeekWords(1) = "http://present.item.rakuten.co.jp/"
        strSeekWords(2) = "http://www.rakuten.ne.jp/gold/"
        strSeekWords(3) = "http://www.rakuten.co.jp/"

        ' The unset array entries are Nothing, which VB treats as equal to "", so the test skips
        ' them.
        For Each strSeekWord As String In strSeekWords
            If Not strSeekWord = "" And Microsoft.VisualBasic.Left(URLStr, Len(strSeekWord)) = strSeekWord Then
                lngResult = InStr(Len(strSeekWord) + 1, URLStr, "/")
                If lngResult > 0 Then
                    strResult = Mid(URLStr, Len(strSeekWord) + 1, lngResult - Len(strSeekWord) - 1)
                    Exit For
                End If
            End If
        Next

        ' A segment holding "/", ",", "'" or "%" is returned bare; any other segment, including
        ' the empty one left when no prefix matched, is wrapped in the present-page URL.
        If Not InStr(1, strResult, "/") = 0 Or Not InStr(1, strResult, ",") = 0 Or _
            Not InStr(1, strResult, "'") = 0 Or Not InStr(1, strResult, "%") = 0 Then
            'DO NOTHING

        Else
            strResult = "http://present.item.rakuten.co.jp/" & strResult & "/p/"
        End If

        Return strResult

    End Function


    ''' <summary>
    ''' Searches a temporary copy of the selected mail folder and adds each qualifying message to
    ''' MailData as {title, arrival date, body, address}, counting them in NumOfRecord. A message
    ''' qualifies when it passes the SMTP server suffix test, its body is no longer than DataSize,
    ''' its address is the chosen one or the all-addresses entry, and its arrival is no earlier than
    ''' DateTimePicker3.
    ''' </summary>
    Private Sub ShowMailTosen(ByRef MailData As String()(), ByRef DataSize As Integer, ByRef NumOfRecord As Integer, _
                              ByVal MailAddressToSearch As String, ByVal DateFrom As String)
        Dim CurrentAdr As Integer
        Dim MsgStartAdr As Integer
        Dim FileNum As Integer = FreeFile()

        Dim FileSize As Long
        Dim QuitExcecute As Boolean
        Dim ExistMember As Boolean = False
        Dim MailTitle As String
        Dim MailBody As String
        Dim MailAddress As String = ""
        Dim SMTPServerMatched As Boolean = False
        Dim FilePathTemp As String = ""
        Dim MailArrivalDate As String = ""
        Dim DateFromStr1 As DateTime
        Dim strDateFromSeek As String = ""
        Dim MsgOutput As String = ""

        ' TosenMailChk.Text works as a cancel flag: it is cleared here and checked for "1" at the
        ' start of every message.
        TosenMailChk.Text = "0"
        Timer1.Interval = 1000
        Timer1.Enabled = True
        Dim MsgRead As Byte = 0
        Try
            FilePathTemp = System.AppDomain.CurrentDomain.BaseDirectory

            QuitExcecute = False
            FileSize = 0

            t2.Text = "検索準備中です…"
            ' The scan works on a copy in the application directory, which overwrites any earlier
            ' copy and is deleted in Finally.
            File.Copy(LabelForInfo1.Text & Combo_ML_Folder3.Text & ".dbx", _
                      FilePathTemp & Combo_ML_Folder3.Text & ".dbx", True)
            t2.Text = "検索中です…"
            CurrentAdr = StartMailMsgAccess(FileNum, FileSize, Combo_ML_Folder3.Text, FilePathTemp, ExistMember)
            MsgStartAdr = CurrentAdr

            Do Until QuitExcecute
                Try
                    ' DoEvents lets UI events, including whatever sets the cancel flag, run
                    ' between messages.
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)

                    If TosenMailChk.Text = "1" Then
                        QuitExcecute = True
                        MsgOutput = "中止します"
                        GoTo TheLast
                    End If

                    MailBody = GetOneMsg(CurrentAdr, FileNum, 30, FileSize)
                    MailTitle = GetTitle(MailBody)
                    MailAddress = GetMailAddress(MailBody)
                    SMTPServerMatched = GetSMTPServer(MailBody, ".travel.rakuten.co.jp")
                    MailArrivalDate = GetMailArrivalDate(MailBody)
                    MailBody = GetBody(MailBody)
                    ' Only bodies that contain both the encoded start and end markers go through
                    ' PrintQuotable, which keeps just the text between them.
                    If InStr(1, MailBody, "=1B$B") > 0 And InStr(1, MailBody, "=1B(B") > 0 Then
                        MailBody = PrintQuotable(MailBody)
                    End If

                    ' The appended "…" counts toward the DataSize test below, so a body of exactly
                    ' DataSize characters fails it.
                    MailBody = MailBody & "…"
                    MsgRead = 1
                    ' The next search starts from the current block address, not from the end of
                    ' the message GetOneMsg read.
                    CurrentAdr = GetSentoOfMsg(FileNum, MsgStartAdr + 12, FileSize)
                    MsgStartAdr = CurrentAdr
                    If CurrentAdr = 0 Or CurrentAdr > FileSize - 256 Then QuitExcecute = True

                    If Not MailArrivalDate = "" Then
                        ' The picker text is parsed, reformatted and converted again with CDate,
                        ' so the comparison is by date and time rather than by string.
                        DateFromStr1 = DateTime.Parse(Me.DateTimePicker3.Text)
                        strDateFromSeek = DateFromStr1.ToString("yyyy-MM-dd HH:mm:ss")

                        If SMTPServerMatched And Len(MailBody) <= DataSize And (MailAddressToSearch = "全メールアドレス" _
                           Or MailAddressToSearch = MailAddress) _
                           And CDate(strDateFromSeek) <= CDate(MailArrivalDate) Then
                            NumOfRecord = NumOfRecord + 1
                            ' ReDim Preserve keeps earlier rows. This code never fills index 0, so
                            ' with NumOfRecord starting at 0 the first match goes into
                            ' MailData(1).
                            ReDim Preserve MailData(NumOfRecord)
                            MailData(NumOfRecord) = {MailTitle, MailArrivalDate, MailBody, MailAddress}
                        End If
                    End If
                Catch ex As Exception
                    ' A failure on one message is printed and the loop goes on.
                    Debug.Print(ex.Message)
                End Try
            Loop

TheLast:
            Dim handle1() As Integer = {2}
            FileClose(handle1)
            Dim handle() As Integer = {FileNum}
            FileClose(handle)
            ' MsgRead becomes 1 once any message has been read, not when one matches. This box
            ' only appears if the loop ended before the first message was read.
            If MsgRead = 0 Then
                If MsgOutput = "" Then MsgOutput = "該当メールはありませんでした"
                MsgBox(MsgOutput)
            End If

        Catch ex As Exception
            MsgBox("エラーが発生しました")

        Finally

            Try
                ' This cleanup runs after errors and after a cancel too, and any failure in it is
                ' ignored.
                If File.Exists(FilePathTemp & Combo_ML_Folder3.Text & ".dbx") = True Then
                    File.Delete(FilePathTemp & Combo_ML_Folder3.Text & ".dbx")
                End If
            Catch ex As Exception
            End Try
        End Try

        Timer1.Enabled = False
    End Sub


    ''' <summary>
    ''' Rebuilds Japanese text that appears in the body as segments framed by "=1B$B" and "=1B(B".
    ''' Each segment's characters are turned into ASCII bytes, framed with the byte values noted
    ''' beside each line, and decoded with code page 50220 (ISO-2022-JP). Only the decoded segments
    ''' are returned, and an exception ends the loop and returns what was decoded so far.
    ''' </summary>
    Private Function PrintQuotable(ByRef OriginalData As String)
        Dim AddNextLine As Boolean
        Dim JisText As String = ""
        Dim MsgSpaceEnd As Integer
        Dim JisBytes() As Byte
        Dim DecodedText As String = ""
        Dim CharSpaceStart As Integer = 1
        Dim MsgSpaceStart As Integer = 1
        Dim NextLineConnect As Boolean = False
        Dim result2() As Byte

        AddNextLine = False
        Try
            Do
                MsgSpaceStart = InStr(CharSpaceStart, OriginalData, "=1B$B")
                If MsgSpaceStart = 0 Then Exit Do
                ' The next search resumes from this end marker, so segments are taken in order and
                ' each end marker pairs with the nearest start marker before it.
                CharSpaceStart = InStr(MsgSpaceStart, OriginalData, "=1B(B")
                If CharSpaceStart = 0 Then Exit Do
                MsgSpaceEnd = InStr(CharSpaceStart, OriginalData, vbCrLf)
                ' "=1B(B" is 5 characters long, so an end marker at 100 with a CRLF at 105 means
                ' the segment ended a line, and the next segment goes on a new line.
                If CharSpaceStart + 5 = MsgSpaceEnd Then
                    AddNextLine = True
                End If


                If MsgSpaceStart > 0 And CharSpaceStart > 0 Then
                    ' Skips the 5-character start marker: with the start marker at 10 and the end
                    ' marker at 30, the text taken is positions 15 through 29.
                    JisText = Mid(OriginalData, MsgSpaceStart + 5, CharSpaceStart - (MsgSpaceStart + 5))
                    JisBytes = System.Text.Encoding.ASCII.GetBytes(JisText)
                    ' An upper bound of Length + 5 leaves room for three bytes before the text and
                    ' three after it.
                    ReDim result2(JisBytes.Length + 5)
                    result2(0) = 27 '&H1B
                    result2(1) = 36 '&H24
                    result2(2) = 66 '&H42
                    System.Array.Copy(JisBytes, 0, result2, 3, JisBytes.Length)
                    result2(JisBytes.Length + 3) = 27 '&H1B
                    result2(JisBytes.Length + 4) = 40 '&H28
                    result2(JisBytes.Length + 5) = 66 '&H42

                    If NextLineConnect Then
                        DecodedText = DecodedText & vbCrLf & System.Text.Encoding.GetEncoding(50220).GetString(result2)
                    Else
                        DecodedText = DecodedText & System.Text.Encoding.GetEncoding(50220).GetString(result2)
                    End If

                    ' The line-break flag applies to the following segment, not to this one.
                    NextLineConnect = AddNextLine
                    AddNextLine = False

                End If
            Loop
        Catch ex As Exception
        End Try
        Return DecodedText
    End Function

    ''' <summary>
    ''' Looks through a copy of the folder chosen in Combo_ML_Folder2 for application-confirmation
    ''' mails whose "[商品名]" value, read with GetPointData, matches one of the given names. For each
    ''' match it shows the notice part of the mail in MailContent1.
    ''' </summary>
    Private Sub ShowMailOubo(ByVal Pn1 As String, ByVal Pn2 As String, ByVal PnAppg As String, ByVal PnConf As String)
        Dim CurrentAdr As Integer
        Dim MsgStartAdr As Integer
        Dim FileNum As Integer = FreeFile()
        Dim FileSize As Long
        Dim ExitLoop As Boolean
        Dim MailTitle As String
        Dim MailBody As String
        Dim ExistMember As Boolean = False
        Dim ProductNameCnf As String
        Dim NoticeText As String = ""
        Dim ProductMatched As Byte = 0
        Dim i As Integer

        TosenMailChk.Text = "0"

        Try
            Dim FilePathTemp As String = ""
            FilePathTemp = System.AppDomain.CurrentDomain.BaseDirectory
            ExitLoop = False

            FileSize = 0
            ' The copy is saved under the Combo_ML_Folder3 name, which StartMailMsgAccess then
            ' opens.
            File.Copy(LabelForInfo1.Text & Combo_ML_Folder2.Text & ".dbx", FilePathTemp & Combo_ML_Folder3.Text & ".dbx", True)
            CurrentAdr = StartMailMsgAccess(FileNum, FileSize, Combo_ML_Folder3.Text, FilePathTemp, ExistMember)
            MsgStartAdr = CurrentAdr

            i = 1
            Do Until ExitLoop
                Application.DoEvents()
                ' After a cancel, the current message is still read, and the loop ends after this
                ' iteration.
                If TosenMailChk.Text = "1" Then
                    ExitLoop = True
                End If
                MailBody = GetOneMsg(CurrentAdr, FileNum, 16, FileSize)

                MailTitle = GetTitle(MailBody)
                Debug.Print(i & " mail title=" & MailTitle)
                MailBody = GetBody(MailBody)
                If MailTitle = "【楽天市場】プレゼント応募ご確認" Then
                    Debug.Print(MailBody)
                    ProductNameCnf = GetPointData("[商品名]", MailBody)
                    ' Matches Pn1, Pn2 or PnAppg exactly, or as many leading characters of PnConf
                    ' as the extracted name has, or the extracted name's first Len(Pn2) characters
                    ' after StrConv Wide has turned narrow characters into wide ones, so "ABC" and
                    ' "ＡＢＣ" compare equal.
                    If ProductNameCnf = Pn1 Or ProductNameCnf = Pn2 Or ProductNameCnf = PnAppg Or _
                        ProductNameCnf = Microsoft.VisualBasic.Left(PnConf, Len(ProductNameCnf)) Or _
                        StrConv(Microsoft.VisualBasic.Left(ProductNameCnf, Len(Pn2)), VbStrConv.Wide, 0) = StrConv(Pn2, VbStrConv.Wide, 0) Then
                        Debug.Print("aa")
                        ProductMatched = 1

                        If InStr(MailBody, "本メールはお客様からお送りいただいた情報が、楽天市場のサーバに到達した") > 0 Then
                            ' Keeps the body from the first character of the fixed sentence to the
                            ' end: with a 500-character body and the sentence at 301, Right takes
                            ' 200 characters. Each later matching mail overwrites the text box.
                            NoticeText = Microsoft.VisualBasic.Right(MailBody, Len(MailBody) - InStr(MailBody, "本メールはお客様からお送りいただいた情報が、楽天市場のサーバに到達した") + 1)
                            Debug.Print(NoticeText)
                            MailContent1.Show()
                            MailContent1.TextBox1.Text = NoticeText
                        End If
                    End If
                End If

                CurrentAdr = GetSentoOfMsg(FileNum, MsgStartAdr + 12, FileSize)
                MsgStartAdr = CurrentAdr

                If CurrentAdr = 0 Or CurrentAdr > FileSize - 256 Then ExitLoop = True
                i = i + 1
            Loop

            Dim handle1() As Integer = {2}
            FileClose(handle1)
            Dim handle() As Integer = {FileNum}
            FileClose(handle)
            Debug.Print("done")
            ' Here ProductMatched is set only on a product match.
            If ProductMatched = 0 Then MsgBox("該当メールはありませんでした")
        Catch ex As Exception
            ' The error path closes the file and deletes the copy before reporting the error.
            FileClose(FileNum)
            File.Delete(System.AppDomain.CurrentDomain.BaseDirectory & Combo_ML_Folder3.Text & ".dbx")
            MsgBox("エラーが発生しました")
        End Try

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


End Class
