Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Pumps Windows messages every 10 ms so the form stays responsive while it waits. Returns True
    ''' if PageLoadState reaches 888 within WaitTime seconds and False on timeout; objIE is not
    ''' read.
    ''' </summary>
    Private Function WaitLoop(ByRef objIE As Object, WaitTime As Single)

        Dim StartT As Date = Date.Now()

        Dim RetC As Boolean = True

        While Not PageLoadState = 888

            Application.DoEvents()
            System.Threading.Thread.Sleep(10)

            If (Date.Now() - StartT).TotalSeconds > WaitTime Then
                RetC = False
                Exit While
            End If
        End While

        ' Runs after both success and timeout: it logs the elapsed seconds, pauses one more
        ' second, then clears PageLoadState so the next call waits again.
        Logger("遷移完了 所要時間:" & (Date.Now() - StartT).TotalSeconds)
        System.Threading.Thread.Sleep(1000)
        PageLoadState = 0

        Return RetC
    End Function

    ''' <summary>
    ''' Parameters are positional, so the order of calls must match the order of the ? placeholders
    ''' in the command text.
    ''' </summary>
    Private Sub SetDataForInsert(ByVal DataToSet As String, ByRef Command As SQLiteCommand)

        Dim sqlite_param As SQLiteParameter = Command.CreateParameter()
        sqlite_param.Value = DataToSet
        Command.Parameters.Add(sqlite_param)

    End Sub

    ''' <summary>
    ''' Inserts one application row. Mail address, prefecture and applicant name come from form
    ''' controls; the campaign fields come from ClickLineInfo1; the apply date is the current time.
    ''' </summary>
    Private Sub RegistDB(ByRef ClickLineInfo1, ByRef Connection)

        Dim sqlite_command As SQLiteCommand
        sqlite_command = Connection.CreateCommand()
        sqlite_command.CommandText = "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, KEN,  APPLYER_NAME, AREA, SHOP, SHOP_URL, SHOHIN_CD, HOTEL_CD, " & _
        " PRESENT_NAME, DATE_START, DATE_END, DATE_APPLY, ML_STATUS) " & _
        " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"


        SetDataForInsert(IdInfo2.Text, sqlite_command)
        SetDataForInsert(Combo_Pref.Text, sqlite_command)
        SetDataForInsert(Initial.Text, sqlite_command)
        SetDataForInsert(ClickLineInfo1.Area, sqlite_command)
        SetDataForInsert(ClickLineInfo1.ShopName, sqlite_command)
        SetDataForInsert(ClickLineInfo1.ShopURL, sqlite_command)
        SetDataForInsert(ClickLineInfo1.ShohinCode, sqlite_command)
        SetDataForInsert(ClickLineInfo1.HotelCode, sqlite_command)
        SetDataForInsert(ClickLineInfo1.PresentName, sqlite_command)
        ' Dates are stored as yyyy-MM-dd HH:mm:ss text, the same format ChkDB compares against. So
        ' 2020/3/1 9:00 becomes 2020-03-01 09:00:00 in both places, and a later check finds this
        ' row.
        SetDataForInsert(CDate(ClickLineInfo1.KaishiTime).ToString("yyyy-MM-dd HH:mm:ss"), sqlite_command)
        SetDataForInsert(CDate(ClickLineInfo1.Shuryotime).ToString("yyyy-MM-dd HH:mm:ss"), sqlite_command)
        SetDataForInsert(Date.Now().ToString("yyyy-MM-dd HH:mm:ss"), sqlite_command)

        ' ML_STATUS is stored as the text ON or OFF, taken from the checkbox.
        If Check_ML1.Checked Then
            SetDataForInsert("ON", sqlite_command)
        ElseIf Not Check_ML1.Checked Then
            SetDataForInsert("OFF", sqlite_command)
        End If

        sqlite_command.ExecuteNonQuery


    End Sub

    ''' <summary>
    ''' Returns 1 if a row already exists for this mail address and campaign (area, hotel, product
    ''' code, present name, start and end date), otherwise 0. Shop, prefecture and applicant name
    ''' are not part of the match.
    ''' </summary>
    Private Function ChkDB(ByRef ClickLineInfo1, ByRef Connection)
        ''IDINFO2,COMBOPREF,IDINFO1
        ''AREA,HOTEL_CD,SHOHIN_CD,PRESENT_NAME,DATE_START,DATE_END
        Dim sqlite_command As SQLiteCommand
        sqlite_command = Connection.CreateCommand()

        Dim RowCount As Integer = 0
        Dim sqlite_datareader As SQLiteDataReader
        Dim rc As Byte = 0

        sqlite_command.CommandText = "SELECT ID FROM APPLY_DATA2 "
        sqlite_command.CommandText &= " WHERE MAIL_ADDRESS = ? AND AREA = ? AND HOTEL_CD = ? AND SHOHIN_CD = ? AND PRESENT_NAME = ? AND DATE_START = ? AND DATE_END = ? "

        SetDataForInsert(IdInfo2.Text, sqlite_command)
        SetDataForInsert(ClickLineInfo1.Area, sqlite_command)
        SetDataForInsert(ClickLineInfo1.HotelCode, sqlite_command)
        SetDataForInsert(ClickLineInfo1.ShohinCode, sqlite_command)
        SetDataForInsert(ClickLineInfo1.PresentName, sqlite_command)
        SetDataForInsert(CDate(ClickLineInfo1.KaishiTime).ToString("yyyy-MM-dd HH:mm:ss"), sqlite_command)
        SetDataForInsert(CDate(ClickLineInfo1.ShuryoTime).ToString("yyyy-MM-dd HH:mm:ss"), sqlite_command)

        sqlite_datareader = sqlite_command.ExecuteReader

        ' Counts every matching row; any count above zero marks the campaign as already applied
        ' for.
        While sqlite_datareader.Read

            RowCount += 1

        End While
        sqlite_datareader.Close()
        sqlite_command.Dispose()

        If RowCount > 0 Then
            rc = 1
        End If

        Return rc
    End Function

    ''' <summary>
    ''' Returns the text between the first FromKeyWord found at or after SearchStartPos and the next
    ''' ToKeyWord. keypos1 receives the 1-based start of that text and keypos2 the position of
    ''' ToKeyWord. Example: TgtStr "a&lt;b&gt;c&lt;/b&gt;", From "&lt;b&gt;", To "&lt;/b&gt;", start
    ''' 1 gives keypos1 5, keypos2 6 and result "c".
    ''' </summary>
    Private Function MidByKeyWord(ByVal TgtStr As String, ByVal FromKeyWord As String, ByVal ToKeyWord As String, ByVal SearchStartPos As Integer, ByRef keypos1 As Integer, ByRef keypos2 As Integer)

        Dim Keypos As Integer = InStr(SearchStartPos, TgtStr, FromKeyWord)

        Keypos += Len(FromKeyWord)

        keypos2 = InStr(Keypos, TgtStr, ToKeyWord)

        keypos1 = Keypos

        Return Mid(TgtStr, Keypos, KeyPos2 - Keypos)

    End Function

    ''' <summary>
    ''' Returns 1 if AryFactor occurs among the first ArySize elements, else 0; it checks every
    ''' element without stopping early.
    ''' </summary>
    Private Function IsInArray(ByRef Ary() As Integer, ByVal AryFactor As Integer, ByVal ArySize As Integer)

        Dim rc As Integer = 0

        For ii = 0 To ArySize - 1
            If AryFactor = Ary(ii) Then rc = 1
        Next

        Return rc

    End Function

    ''' <summary>
    ''' Compares each done entry's unescaped PresentName with MojiBakeFix(LeftSp(PgInfo, name, 0)).
    ''' Returns 999 when nothing matched; otherwise it returns rc, the index where the scan stopped.
    ''' </summary>
    Private Function IsInDoneList(ByVal PgInfo As String, ByRef DoneList() As ClickLineInfo)

        Dim MatchFound As Integer = 0
        Dim StrTemp As String
        Dim idx As Integer
        Dim rc As Integer = -1

        ' The scan stops at the first entry with an empty PresentName, or after index 100.
        ' Example: names "A", "B", "" with a match on "A" leave rc at 0, 1, 2, so the function
        ' returns 2.
        For idx = 0 To 100

            ' Turns backslash-escaped single and double quotes back into plain quotes so the name
            ' can be compared with page text.
            StrTemp = Replace(Replace(DoneList(idx).PresentName, "\'", "'"), "\""", """")
            If MojiBakeFix(LeftSp(PgInfo, StrTemp, 0)) = StrTemp And StrTemp <> "" Then MatchFound = 1

            rc += 1

            If DoneList(idx).PresentName = "" Then Exit For

        Next
        If MatchFound = 1 Then

            Return rc

        Else

            Return 999
        End If
    End Function

    ''' <summary>
    ''' Encodes the text as UTF-8 (code page 65001), replaces each occurrence of one fixed
    ''' three-byte sequence with another, and decodes the result. Input of length zero returns "".
    ''' </summary>
    Private Function MojiBakeFix(ByVal MojiBake As String) As String

        Dim bytes As Byte()
        Dim MFixed As String = ""
        Dim ii As Integer

        If Len(MojiBake) >= 1 Then

            bytes = System.Text.Encoding.GetEncoding(65001).GetBytes(MojiBake)

            ' The upper bound keeps ii + 2 inside the array; the last index checked is
            ' bytes.Length - 3.
            For ii = 0 To bytes.Length - 3

                If bytes(ii) = &HE3 And bytes(ii + 1) = &H80 And bytes(ii + 2) = &H9C Then
                    bytes(ii) = &HEF
                    bytes(ii + 1) = &HBD
                    bytes(ii + 2) = &H9E
                End If
            Next

            MFixed = System.Text.Encoding.UTF8.GetString(bytes)

            Return MFixed

        Else

            Return ""
        End If

    End Function

    Private Sub MojiBakeChk(ByVal MojiBake As String)

    End Sub

    ''' <summary>
    ''' Waits ttw seconds while pumping messages every 10 ms, so UI and browser events keep running.
    ''' Fractional seconds work because AddSeconds takes a Double.
    ''' </summary>
    Private Sub WasteTime(ByVal ttw As Double)

        Dim StartTime As New Date

        StartTime = Date.Now

        Do While StartTime.AddSeconds(ttw) > Date.Now
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    Private Sub Button1_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Button1.ControlAdded

    End Sub

    ''' <summary>
    ''' Returns False if TgtStr contains any listed punctuation character or is longer than Length
    ''' characters; otherwise returns True.
    ''' </summary>
    Private Function IsValid(ByVal TgtStr As String, ByVal Length As Integer)

        Dim rc As Boolean = True
        ' Unassigned slots such as index 22 stay Nothing, which VB treats as equal to "", so the
        ' loop's <> "" test skips them.
        Dim NGchr(50) As String

        NGchr(0) = "!"
        NGchr(1) = """"
        NGchr(2) = "#"
        NGchr(3) = "$"
        NGchr(4) = "%"
        NGchr(5) = "&"
        NGchr(6) = "'"
        NGchr(7) = "("
        NGchr(8) = ")"
        NGchr(9) = "-"
        NGchr(10) = "^"
        NGchr(11) = "~"
        NGchr(12) = "\"
        NGchr(13) = "|"
        NGchr(14) = "`"
        NGchr(15) = "{"
        NGchr(16) = "}"
        NGchr(17) = "["
        NGchr(18) = "]"
        NGchr(19) = ":"
        NGchr(20) = ";"
        NGchr(21) = ":"
        NGchr(23) = "?"
        NGchr(24) = "/"
        NGchr(25) = ">"
        NGchr(26) = "<"
        NGchr(27) = ","



        For ii = 0 To 27
            If NGchr(ii) <> "" AndAlso InStr(TgtStr, NGchr(ii)) > 0 Then rc = False
        Next

        If Len(TgtStr) > Length Then rc = False

        Return rc

    End Function

    ''' <summary>
    ''' Builds the SQLite connection string for exa1.db in the folder of the running assembly;
    ''' New=False expects the file to exist already. Any failure is rethrown as ItemChkException.
    ''' </summary>
    Private Function SetConnectionString()
        Dim dbpath As String = ""

        Try
            dbpath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Logger("DB接続パス " & dbpath)
            Return "Version=3;Data Source=" & dbpath & "\exa1.db;New=False;Compress=True;" & "password=DB_PASSWORD_PLACEHOLDER"
        Catch
            Throw New ItemChkException("DB接続文字列取得エラー")
        End Try

    End Function

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub


    ''' <summary>
    ''' Finds the first DIV whose markup, from its third character, starts with &lt;DIV
    ''' class=message, and clicks the first link inside it whose text begins with ログアウト. Only after
    ''' a click does it wait for the page. Always returns 1.
    ''' </summary>
    Private Function LogOut(ByRef ObjIE)

        'LogOut
        Dim DivObj As Object
        Dim DivObj2 As Object
        Dim LogoutClicked As Byte = 0

        For Each DivObj In ObjIE.Document.GetElementsByTagName("DIV")
            If Mid(Trim(DivObj.outerhtml), 3, Len("<DIV class=message")) = "<DIV class=message" Then
                For Each DivObj2 In DivObj.GetElementsByTagName("A")
                    If Strings.Left(DivObj2.OuterText, 5) = "ログアウト" Then
                        LogoutClicked = 1
                        DivObj2.InvokeMember("click")
                        Exit For
                    End If
                Next
                If LogoutClicked = 1 Then Exit For
            End If
        Next

        If LogoutClicked = 1 Then

            WasteTime(1)

            ' A timeout here is ignored; the final three-second pause still runs.
            If WaitLoop(ObjIE, WAIT_TIME) = False Then
            End If

            WasteTime(3)

        Else
        End If

        Return 1

    End Function

    ''' <summary>
    ''' Navigates to strURL and waits until the list page looks fully rendered. Returns 1 on timeout
    ''' and 0 once the page is ready, since ProbChk starts at 0.
    ''' </summary>
    Private Function GetPageByURL(ByRef strURL, ByRef objIE)

        Dim objCells As Object
        Dim Retc As Integer
        Dim PicCount As Byte = 0
        Dim ProbChk As Byte
        Dim ExecFlag As Byte = 0
        Dim NaviStart As Date = Date.Now
        Dim TildePos As Integer = 0
        Dim RangeFrom As Integer = 0
        Dim KenPos As Integer = 0
        Dim RangeTo As Integer = 0

        objIE.Navigate(strURL)
        WasteTime(5)

        Logger("GetPageByURL完了")

        While True

            WaitLoop(objIE, WAIT_TIME)
            WasteTime(3)

            ' An error page stops the run with an exception instead of a return code.
            If ErrPageChk("エラーが発生しました。", "P", objIE) > 0 Then Throw New ApplicationException("一覧画面へ戻る　エラー発生")


            'ページ送りの一覧件数
            For Each objCells In objIE.Document.GetElementsByTagName("span")
                ' Reads the shown range from text like "1～20件表示". The number before ～ becomes
                ' RangeFrom and the number between ～ and 件表示 becomes RangeTo, so Retc = 20 - 1 + 1 =
                ' 20 expected entries.
                If Mid(Trim(objCells.outerhtml), 1, Len("<span class=blackspan")) = "<SPAN class=blackspan" Then
                    TildePos = InStr(1, objCells.outertext, "～")
                    KenPos = InStr(1, objCells.outertext, "件表示")
                    If TildePos > 0 And KenPos > 0 Then
                        RangeFrom = Int32.Parse(Strings.Left(objCells.outertext, TildePos - 1))
                        RangeTo = Int32.Parse(Mid(objCells.outertext, TildePos + 1, KenPos - TildePos - 1))
                    End If
                    Exit For
                End If
            Next

            PicCount = 0

            Retc = RangeTo - RangeFrom + 1

            'LeftPicの数
            For Each objCells In objIE.document.GetElementsByTagName("IMG")
                ' Counts images with class leftPic. The page counts as loaded only when this count
                ' equals Retc.
                If StrConv(LeftSp(Trim(objCells.outerhtml), "<IMG class=leftPic", 0), vbUpperCase) = "<IMG CLASS=LEFTPIC" Then
                    PicCount += 1
                End If
            Next

            If PicCount = Retc Then
                ExecFlag = 1
            End If

            Logger("応募するボタンがみつかったか" & ExecFlag)

            ' Page not ready yet, so it waits again. A WaitLoop timeout here ends the loop with
            ' ProbChk 1.
            If ExecFlag = 0 Then


                Logger("GetTargetPageByURL遷移空振り　二度目待ち")
                WasteTime(5)
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    Logger("GetTargetPageByURL遷移空振り　タイムアウト1")
                    ProbChk = 1
                    Exit While
                End If

                WasteTime(2)

            Else
                Exit While
            End If


            ' Overall limit: once more than 60 seconds have passed since NaviStart (set before
            ' navigating), it gives up with ProbChk 1.
            If (Date.Now - NaviStart).TotalSeconds > 60 Then
                Logger("GetTargetPageByURL遷移空振り　タイムアウト2")
                ProbChk = 1
                Exit While
            End If
        End While

        Return ProbChk

    End Function

End Class
