Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '戻り値
    '0：成功
    '2：遷移済
    '1：エラー
    Private Function GetTargetPage(ByVal strURL As String, ByRef objIE As Object, ByVal KeyString As String, ByVal SkipNumber As Integer)
        ' LinkClicked becomes 1 only when a link whose text equals KeyString has been clicked, and
        ' after the loop it selects the wait for the next page instead of the "already moved"
        ' result.
        Dim LinkClicked As Byte = 0
        Dim NaviChk As Byte = 0

        'ここから追加　－　2k6.7.16　－
        Dim processTime As Date
        ' KaradoriCount is the value returned: it is reset to 0 on a click, set to 1 when either
        ' wait runs out, and replaced by 2 after the loop when nothing was clicked and the last
        ' page was already showing.
        Dim KaradoriCount As Byte = 0
        'ここまで追加　－　2k6.7.16　－

        processTime = Date.Now

        '２００件確認 2k6.2.02
        Dim ZenkenStr As Integer = 0
        ' ZenkenStr and ZenkenKenHyouji hold the first and last row numbers shown, and ZenkenKWari
        ' holds the total row count; they are declared outside the loop, so a pass that finds no
        ' matching span keeps the previous pass's numbers.
        Dim ZenkenKenHyouji As Integer
        Dim ZenkenKWari As Integer
        Dim ziTotal As Integer = 0
        ' KFinish is never reset, so once any pass sees the last page it stays True for the result
        ' check after the loop.
        Dim KFinish As Boolean = False


        ' Each pass re-reads the page and clicks the link only when the count of row images equals
        ' the row range shown. The loop ends on a click, on a WaitLoop failure, or once 60 seconds
        ' have passed since the function started.
        Do While True
            ' The error-page check runs first on every pass and throws, so callers must catch
            ' ApplicationException as well as read the return code.
            If ErrPageChk("エラーが発生しました。", "P", objIE) > 0 Then
                Throw New ApplicationException("一覧画面へ戻る　エラー発生")
            End If

            '２００件ローディングしたか　－2k6.2.02 add-
            For Each SpanElem In objIE.Document.GetElementsByTagName("span")
                ' Only the first span with this class prefix is examined; Exit For leaves the loop
                ' whether or not its text held a range.
                If Mid(Trim(SpanElem.outerhtml), 1, Len("<span class=blackspan")) = "<SPAN class=blackspan" Then
                    Dim TildePos As Integer = InStr(1, SpanElem.outertext, "～", vbBinaryCompare)
                    Dim KenPos As Integer = InStr(1, SpanElem.outertext, "件表示", vbBinaryCompare)

                    ' Example: the text "21～40件表示" gives TildePos 3 and KenPos 6, so Left(text, 2)
                    ' parses to 21 and Mid(text, 4, 2) parses to 40. Integer.Parse throws if
                    ' either piece is not a number.
                    If TildePos > 0 And KenPos > 0 Then
                        ZenkenStr = Integer.Parse(Strings.Left(SpanElem.outertext, TildePos - 1))
                        ZenkenKenHyouji = Integer.Parse(Mid(SpanElem.outertext, TildePos + 1, KenPos - TildePos - 1))
                    End If

                    Exit For
                End If
            Next

            ' For the range 21 to 40 this gives 20 rows. Before any range has been read, both
            ' values are 0, so the expected count is 1.
            ziTotal = ZenkenKenHyouji - ZenkenStr + 1

            ' Exit For sits outside the If, so only the first span in the document is tested for
            ' the "件中" suffix. A text such as "200件中" sets ZenkenKWari to 200.
            For Each SpanElem2 In objIE.Document.GetElementsByTagName("span")
                If Strings.Right(SpanElem2.outertext, 2) = "件中" Then ZenkenKWari = Integer.Parse(Strings.Left(SpanElem2.outertext, Len(SpanElem2.outertext) - 2))
                Exit For
            Next

            ' The total equals the last shown row number only on the final page of results.
            If ZenkenKWari = ZenkenKenHyouji Then
                KFinish = True
            End If

            '画像の数がおそらく今表示されている全件数のはず　2k6.7.16
            Dim ImageNumber As Byte = 0
            ' LeftSp cuts each image's markup to the length of the literal, and both sides are
            ' compared in upper case, so the letter case of the markup does not matter.
            For Each ImgElem In objIE.Document.GetElementsByTagName("IMG")
                If StrConv(LeftSp(Trim(ImgElem.outerhtml), "<IMG class=leftPic", 0), VbStrConv.Uppercase) = "<IMG CLASS=LEFTPIC" Then
                    ImageNumber += 1
                End If
            Next

            '　－2k6.2.02 add-　ここまで

            If ImageNumber = ziTotal Then NaviChk = 2

            '戻るリンクをクリック    2k6.1.17
            If NaviChk = 2 Then
                ' The match is an exact comparison of the whole link text with KeyString, and only
                ' the first matching link is clicked.
                For Each LinkElem As HtmlElement In objIE.Document.GetElementsByTagName("A")
                    If LinkElem.OuterText = KeyString Then
                        KaradoriCount = 0
                        LinkClicked = 1
                        LinkElem.InvokeMember("click")
                        Exit For
                    End If
                Next

                ' No matching link was found, so the code pauses, waits for the page load, and
                ' then scans again on the next pass.
                If LinkClicked = 0 Then
                    Call Logger("GetTargetPage遷移空振り　二度目待ち")
                    Call WasteTime(5)

                    If WaitLoop(objIE, WAIT_TIME) = False Then
                        Call Logger("GetTargetPage遷移空振り　タイムアウト1")
                        KaradoriCount = 1
                        Exit Do
                    Else
                        Call WasteTime(2)
                    End If
                Else
                    Exit Do
                End If
            Else

            End If

            ' The time budget is checked only at the end of a pass, so a pass that includes the
            ' waits above can run well past 60 seconds.
            If (Date.Now - processTime).TotalSeconds > 60 Then
                Call Logger("GetTargetPage遷移空振り　タイムアウト2")
                KaradoriCount = 1
                Exit Do
            End If
        Loop


        ' After a click the code waits for the next page, and a failed wait turns the result into
        ' 1. When no click happened on the last page, the result becomes 2 even if a timeout had
        ' set 1.
        If LinkClicked = 1 Then
            Call WasteTime(1)
            If WaitLoop(objIE, WAIT_TIME) = False Then KaradoriCount = 1
            Call WasteTime(3)
        ElseIf KFinish Then
            KaradoriCount = 2        '遷移済み
        End If

        ' The function has no As clause, so the Byte comes back boxed as Object.
        Return KaradoriCount
    End Function

    '---------------------------------------------------
    '   Id, Pw 入力後ボタンクリック
    '
    '   戻り値
    '    0：成功
    '    1：エラー（タイムアウト）
    '---------------------------------------------------
    Private Function SetDataToFormTravel(ByRef objIE As Object, ByVal UserName As String, ByVal PassWord As String)
        ' naviclicked is set to 1 once the next-step link has been clicked; it ends the second
        ' loop and is written to the log.
        Dim naviclicked As Byte
        Dim InputNaviId As Boolean = False
        ' SetResult is 0 on success and 1 on a timeout; a timeout in the first stage throws
        ' instead of returning 1.
        Dim SetResult As Byte
        Dim processTime As Date
        Dim ErrString As String = ""

        SetResult = 0 '成功
        naviclicked = 0
        processTime = Date.Now

        Call Logger("Id, Pw Senni Coming= " & objIE.url.absoluteuri)

        ' First stage: fill the ID field (text input named U) and the password field (password
        ' input named P), retrying until the password field exists. Exit For at the password field
        ' means inputs after it are not visited.
        Do While True
            For Each Wbt As Object In objIE.Document.GetElementsByTagName("INPUT")
                With Wbt
                    If StrConv(Wbt.GetAttribute("Type"), VbStrConv.Uppercase) = "TEXT" Then
                        If StrConv(Wbt.Name, VbStrConv.Uppercase) = "U" Then
                            ' Setting the value attribute writes straight into the field shown on
                            ' the page; no key events are raised.
                            Wbt.SetAttribute("value", UserName)
'「値」に名字を入れるの処理	'２・クラス名が「blackbl」の<INPUT　タグ：Text　名前:"U"にカーソルを合わせ　ＩＤを入力
                            Call WasteTime(2)
                        End If
                    ElseIf StrConv(Wbt.GetAttribute("Type"), VbStrConv.Uppercase) = "PASSWORD" Then
                        If StrConv(Wbt.Name, VbStrConv.Uppercase) = "P" Then
					        Wbt.SetAttribute("value", PassWord)
'「値」に名前を入れるの処理	'３・クラス名が「blackbl」の<INPUT　タグ：Password　名前:"P"にカーソルを合わせ　Ｐｗを入力
                            Call WasteTime(2)
                            ' Only finding the password field ends this stage, so an ID field is
                            ' not required.
                            InputNaviId = True
                            Exit For
                        End If
                    End If
                End With
            Next

            Call Logger("Id, Pwを入力する項目が得られたか" & InputNaviId)

            ' The fields are not on the page yet, so the code waits for the load to finish and
            ' tries again.
            If InputNaviId = False Then
                Call WasteTime(2)
                Call Logger("Id,Pwセット画面 遷移完了不完全なのでまた待つ")

                If WaitLoop(objIE, WAIT_TIME) = False Then
                    Call Logger("Id,Pwセット画面　タイムアウト")
                    SetResult = 1
                    Exit Do
                Else
                    Call WasteTime(2)
                End If
            Else
                Exit Do
            End If

            ' There is a 60-second budget from entry, checked after every unsuccessful pass.
            If (Date.Now - processTime).TotalSeconds > 60 Then
                Call Logger("Id,Pwセット画面　タイムアウト2")
                SetResult = 1
                Exit Do
            End If
        Loop

        Call Logger("SetId, Pw After:" & (Date.Now - processTime).TotalMinutes)

        If SetResult = 1 Then
            ErrString = "タイムアウト ID,PW入力画面"
            Call Logger(ErrString)

            ' The exception carries the same message that was logged.
            Throw New ApplicationException(ErrString)

        End If


        ' Second stage: find the anchor whose inner markup starts with the next-step image tag and
        ' click it. If no such link appears within the 60-second budget, 1 is returned.
        Do While True

            For Each LinkElem In objIE.Document.GetElementsByTagName("A")
                If LeftSp(Trim(LinkElem.innerhtml), "<IMG alt=次の手順にすすむ src=", 0) = "<IMG alt=次の手順にすすむ src=" Then
                    Call Logger("Id, Pw Click")

                    For Each InputElem In objIE.Document.GetElementsByTagName("INPUT")
                        With InputElem
                            If StrConv(InputElem.GetAttribute("Type"), VbStrConv.Uppercase) = "TEXT" Then
                                If StrConv(InputElem.Name, VbStrConv.Uppercase) = "U" Then
                                End If
                            ElseIf StrConv(InputElem.GetAttribute("Type"), VbStrConv.Uppercase) = "PASSWORD" Then
                                If StrConv(InputElem.Name, VbStrConv.Uppercase) = "P" Then
                                    Exit For
                                End If
                            End If
                        End With
                    Next

                    ' The click is made on the anchor, not on the image inside it.
                    LinkElem.InvokeMember("click")
                    naviclicked = 1
                    Exit For
                End If
            Next

            ' A failed wait after the click sets 1 but still leaves the loop and returns normally
            ' instead of throwing.
            If naviclicked = 1 Then
                Call Logger("Id, Pw遷移空振り　二度目待ち")
                Call WasteTime(2)

                If WaitLoop(objIE, WAIT_TIME) = False Then
                    Call Logger("Id, Pw遷移空振り　タイムアウト1")
                    SetResult = 1
                End If

                Call WasteTime(2)
                Exit Do
            Else
                ' The link was not found; the log line is written and the page is scanned again
                ' after a pause, within the same 60-second budget.
                Call Logger("Id, Pw遷移空振り　タイムアウト2")
                Call WasteTime(2)
                If (Date.Now - processTime).TotalSeconds > 60 Then
                    SetResult = 1
                    Exit Do
                End If
            End If
        Loop

        Call Logger("Id, Pw Senni After= " & SetResult & "  ExitFlg=" & naviclicked)
        Call Logger("Id, Pw Senni After= " & objIE.url.absoluteuri)

        Return SetResult
    End Function

    ''' <summary>
    ''' Returns the last Len(Str2)+AdjustValue characters of Str1. For example, RightSp("page.html",
    ''' ".html", 0) gives ".html". An empty Str1 gives "", and an empty Str2 gives a length of 0 and
    ''' so "".
    ''' </summary>
    Private Function RightSp(ByVal Str1 As String, ByVal Str2 As String, ByVal AdjustValue As Integer)
        Dim ReturnVal As Integer


        If Len(Str1) <= 0 Or Len(Str2) <= 0 Then
            If Len(Str2) <= 0 Then
                ReturnVal = 0
            End If
        Else
            ReturnVal = Len(Str2) + AdjustValue
        End If

        If Len(Str1) > 0 Then
            Return Strings.Right(Str1, ReturnVal)
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Returns the first Len(Str2)+AdjustValue characters of Str1, so callers test for a prefix by
    ''' comparing the result with Str2. If Str1 is shorter than that length, Strings.Left returns
    ''' all of Str1.
    ''' </summary>
    Private Function LeftSp(ByVal Str1 As String, ByVal Str2 As String, ByVal AdjustValue As Integer)
        Dim ReturnVal As Integer


        ' A negative length is logged and replaced by 0, so the result is "" instead of an
        ' exception from Strings.Left.
        If Len(Str1) <= 0 Or Len(Str2) + AdjustValue < 0 Then
            Logger("----- Left処理 -----  Str1 = " & Str1 & " Str2 = " & Str2 & " AdjustValue=" & AdjustValue)
            If Len(Str2) + AdjustValue <= 0 Then
                ReturnVal = 0
            End If
        Else
            ReturnVal = Len(Str2) + AdjustValue
        End If

        If Len(Str1) > 0 Then
            Return Strings.Left(Str1, ReturnVal)
        Else
            Return ""
        End If


    End Function

    Private Function MidSp(ByVal Str1 As String, ByVal Str2 As String)
        Dim r2 As Integer


        If Len(Str1) <= 0 Or Len(Str2) <= 0 Then
            If Len(Str2) <= 0 Then
                r2 = 0
            End If
        End If

        If Len(Str1) > 0 Then
            Return Strings.Left(Str1, r2)
        Else
            Return ""
        End If


    End Function

    Private Sub StartPage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs): End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub

    ''' <summary>
    ''' Because DestStr is ByRef, the caller's own variable receives TgtStr.
    ''' </summary>
    Private Sub SetItem(ByVal TgtStr, ByRef DestStr)
        DestStr = TgtStr
    End Sub
    Private Sub CheckItem(ByVal TgtStr, ByVal Length)
        If IsValid(TgtStr, Length) Then

        Else

        End If
    End Sub

    'パスワードを鍵に変換するメソッド
    'keySizeは生成するキーの長さをビット単位で指定する
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, _
                                               ByVal keySize As Integer, _
                                               ByRef key As Byte(), _
                                               ByVal blockSize As Integer, _
                                               ByRef iv As Byte())
        'パスワードから共有キーと初期化ベクタを作成する
        'saltを決める
        'ここではデータとして、UTF-8で1文字が1バイトの
        '半角英数字のみの文字列が入るとする
        'データにあわせて、salt作成アルゴリズムを変える必要がある
        'saltは必ず8バイト以上を指定する
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("saltは必ず8バイト以上")

        'Rfc2898DeriveBytesオブジェクトの作成
        Dim deriveBytes As New System.Security.Cryptography.Rfc2898DeriveBytes(password, salt)

        'IterationCountプロパティにデフォルト値の1000より小さい値を
        '設定すると、処理速度は上がるが、総当り攻撃を受ける可能性が
        '高まる
        deriveBytes.IterationCount = 1000

        'CryptoAPI(RijndaelManaged)用の、共有キーを作成
        'BlockSizeは、初期化ベクタの長さを求めるために使用する
        key = deriveBytes.GetBytes(keySize \ 8)
        '初期化ベクタの作成
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of sourceString and returns Base64 text. The key and IV come only
    ''' from the password, so the same password always rebuilds them, which DecryptString relies on.
    ''' </summary>
    Public Shared Function EncryptString(ByVal sourceString As String, _
                       ByVal password As String) As String

        '鍵を作成する
        Dim key As Byte() = {}
        Dim iv As Byte() = {}
        Dim cryptdat As System.Security.Cryptography.RijndaelManaged
        cryptdat = New System.Security.Cryptography.RijndaelManaged()
        ' With the RijndaelManaged defaults of a 256-bit key and a 128-bit block, this requests 32
        ' key bytes and then 16 IV bytes from the same derived stream.
        GenerateKeyFromPassword(password, cryptdat.KeySize, key, cryptdat.BlockSize, iv)

        '共有キーと初期化ベクタを設定
        cryptdat.Key = key
        cryptdat.IV = iv

        '文字列をバイト型配列に変換する
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sourceString)

        '文字列を暗号化する
        Dim encBytes As Byte()
        Dim encryptor As System.Security.Cryptography.ICryptoTransform
        encryptor = cryptdat.CreateEncryptor()
        ' TransformFinalBlock adds padding up to a 16-byte multiple. For example, 5 bytes of input
        ' become 16 bytes, which is 24 Base64 characters.
        encBytes = encryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        encryptor.Dispose()

        'Base64で文字列に変更し、結果を返す
        Return System.Convert.ToBase64String(encBytes)
    End Function

    '復号化する関数
    Public Shared Function DecryptString(ByVal sourceString As String, _
    ByVal password As String) As String

        Dim key As Byte() = {}
        Dim iv As Byte() = {}
        ' The default key and block sizes must match EncryptString for the same key and IV to be
        ' derived.
        Dim cryptdat = New System.Security.Cryptography.RijndaelManaged()

        ' Any failure returns "", so an empty result cannot be told apart from an encrypted empty
        ' string.
        Try
            '上の暗号化で使った鍵を求める
            GenerateKeyFromPassword(password, cryptdat.KeySize, key, cryptdat.BlockSize, iv)

            '共有キーと初期化ベクタを設定
            cryptdat.Key = key
            cryptdat.IV = iv

            '文字列をバイト型配列に戻す
            'Base64で文字列をバイト型配列に変換する
            Dim decBytes As Byte()
            Dim decryptor As System.Security.Cryptography.ICryptoTransform
            ' Text that is not valid Base64 makes FromBase64String throw, and the Catch below
            ' turns that into "".
            Dim strBytes As Byte() = System.Convert.FromBase64String(sourceString)

            '文字列を復号化する
            decryptor = cryptdat.CreateDecryptor()
            ' A padding error caused by a wrong password is caught the same way and yields "".
            decBytes = decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
            decryptor.Dispose()

            'バイト型配列を文字列に変換して返す
            Return System.Text.Encoding.UTF8.GetString(decBytes)
        Catch ex As Exception
            Return ""
        End Try
    End Function


    '---------------------------------------------------
    '   OSチェック2K6.3.3
    '---------------------------------------------------
    Private Function OsChk()
        ' Platforms and version numbers with no matching case leave this as "", and "" is what the
        ' function returns for them.
        Dim Windows As String = ""

        Dim OS As OperatingSystem = Environment.OSVersion

        ' The name is chosen from the platform and then from the major and minor version; for
        ' example, Win32NT with version 5.1 gives "WindowsXP".
        Select Case OS.Platform
            Case PlatformID.Win32Windows '9x系の可能性
                If OS.Version.Major >= 4 Then
                    Select Case OS.Version.Minor
                        Case 0
                            Windows = "Windows95"
                        Case 10
                            Windows = "Windows98"
                        Case 90
                            Windows = "WindowsMe"
                    End Select
                End If

            Case PlatformID.Win32NT 'NT系
                Select Case OS.Version.Major
                    Case 3 'NT 3
                        Select Case OS.Version.Minor
                            Case 0 'NT 3.0
                                Windows = "WindowsNT3"
                            Case 1 'NT 3.1
                                Windows = "WindowsNT3.1"
                            Case 5 'NT 3.5
                                Windows = "WindowsNT3.5"
                            Case 51 'NT 3.51
                                Windows = "WindowsNT3.51"
                        End Select
                    Case 4 'NT 4
                        If OS.Version.Minor = 0 Then Windows = "WindowsNT4"
                    Case 5 'NT 5
                        Select Case OS.Version.Minor
                            Case 0
                                Windows = "Windows2000"
                            Case 1
                                Windows = "WindowsXP"
                            Case 2
                                Windows = "WindowsServer2003"
                        End Select
                    Case 6 'NT 6
                        Select Case OS.Version.Minor
                            Case 0
                                Windows = "WindowsServerVista or Windows Server 2008" '仮
                            Case 1
                                Windows = "WindowsServer7 or Windows Server 2008 R2" '仮
                        End Select
                End Select

            ' These platform cases assign nothing, so the result for them stays "".
            Case PlatformID.Unix 'Unix系

            Case PlatformID.WinCE 'WindowsCE系

            Case PlatformID.Win32S '旧Windows系

            Case PlatformID.Xbox 'Xbox

            Case PlatformID.MacOSX 'MacOSX系

        End Select

        Return Windows

    End Function

End Class
