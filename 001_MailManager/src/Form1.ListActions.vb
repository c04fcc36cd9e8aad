' Runs the bulk actions of the list grid, whose rows are bound through BindingSource1 and saved to
' SQLite by an adapter built on the shared Command. Column 0 is the tick box, column 6 the shop
' URL, column 7 the login ID (mail address) and column 12 the newsletter status. The two
' newsletter buttons disable the other buttons, call ML_OnOff, and re-enable them in Finally.
' ML_OnOff drives the WebBrowser2 control inside the WebBrowser1 window through each ticked row's
' shop page: log out, open the newsletter link, log in, then subscribe or unsubscribe. Other
' handlers delete ticked rows, export ticked rows to a Shift_JIS CSV file, and tick or untick
' every row.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OnOrOff is "Start" to subscribe; any other value gets the stop wording, but column 12 is
    ''' written only for exactly "Start" or "Stop". For each ticked row the steps are: home page,
    ''' LogOut, shop page, click the newsletter link, SetDataToFormTravel with the ID and password,
    ''' check the page for the login error, GetMLPage2, then save the row.
    ''' </summary>
    Private Sub ML_OnOff(ByVal OnOrOff As String)
        Dim Url1 As String
        Dim LoginId As String
        Dim ErrMessage As String = ""
        Dim Adapter As New SQLiteDataAdapter(Command)
        ' Adapter.Update below needs Builder to exist, because the builder supplies the insert,
        ' update and delete commands.
        Dim Builder As New SQLiteCommandBuilder(Adapter)

        'SQLiteのコマンドビルダ（主にSqlDataAdapterクラスのUpdate()メソッドで使用することになるコマンドが構築される）
        Dim SingleId As Boolean = True
        Dim Url As String
        Dim i As Integer
        Dim Point1 As String = ""
        Dim Point2 As String = ""
        Dim strMode As String = ""
        Dim ProgressTitle As String = ""

        If OnOrOff = "Start" Then
            strMode = " メールマガジン購読を開始します"
            ProgressTitle = "メルマガ購読申込中…"
        Else
            strMode = " メールマガジン購読を停止します"
            ProgressTitle = "メルマガ購読停止中…"
        End If

        If MsgBoxResult.Yes = MsgBox(strMode, MsgBoxStyle.YesNo, "メルマガ申込/解除") Then
            HideTab2()
            Try
                Dim rec As String = ""
                ' Each row's column 7 is compared with the previous row's, over all rows and not
                ' only the ticked ones. With IDs a, a, b the check fails at i = 2, because one
                ' password is used for the whole run.
                For i = 0 To DataGridView1.RowCount - 1
                    If i > 0 And rec <> DataGridView1.Item(7, i).Value Then
                        SingleId = False
                        MsgBox("一覧内に２つ以上の楽天ID(メールアドレス)がある場合は登録/解除できません")

                        Exit For
                    End If
                    rec = DataGridView1.Item(7, i).Value
                Next
                If SingleId = True Then

                    ' The default answer is "*". A cancelled box returns an empty string, so
                    ' nothing runs and no result message is shown.
                    Dim Pass As String = InputBox("選択した楽天IDのパスワードを入力して下さい", "パスワード入力", "*", 200, 100)
                    If Pass.Length > 15 Then
                        MsgBox("楽天パスワードは15文字以内でお願いします")
                    ElseIf Pass <> "" Then

                        Dim ReturnData As String = ""

                        ' Opt counts the rows that reach the browser steps, starting at 1, and
                        ' feeds the "N件目" progress title.
                        Dim Opt As Integer = 1
                        Dim WebBrowser2 As WebBrowser
                        Dim KensakuResult As Byte
                        Dim MlForm As Byte


                        ' WebBrowser1 is the progress window whose Text shows the count. Its
                        ' WebBrowser2 control does all the navigation, and the Finally block hides
                        ' the window again.
                        WebBrowser2 = WebBrowser1.WebBrowser2
                        WebBrowser1.Show()

                        For i = 0 To DataGridView1.RowCount - 1
                            Try

                                Debug.Print(CStr(i) + ":" & DataGridView1.Item(0, i).Value)

                                'checkの入っている物のみ処理

                                If DataGridView1.Item(0, i).Value = True Then

                                    Url1 = DataGridView1.Item(6, i).Value
                                    LoginId = DataGridView1.Item(7, i).Value
                                    ' One row with no URL or ID stops the whole run through the
                                    ' GoTo, so later ticked rows are not processed.
                                    If LoginId = "" Or Url1 = "" Then
                                        MsgBox("ショップURLかメールアドレスが登録されていません")
                                        ErrMessage = "fail"
                                        GoTo ML_OnOff_Exit
                                    End If
                                    'フォームのテキストを更新
                                    WebBrowser1.Text = ProgressTitle + CStr(Opt) + "件目"
                                    Debug.Print("URL=" & DataGridView1.Item(6, i).Value)

                                    ' Point1 and Point2 keep the LastIndexOf results as strings,
                                    ' and CDbl turns them back into numbers. ".../shop/123.html"
                                    ' passes. A URL with no ".html" gives -1, so the row is
                                    ' skipped silently: no status change and Opt is not advanced.
                                    Point1 = Url1.LastIndexOf("/")
                                    Point2 = Url1.LastIndexOf(".html")
                                    If CDbl(Point1) > 0 And CDbl(Point2) > 0 And CDbl(Point2) > CDbl(Point1) Then
                                        ' The home page is opened first so LogOut can find its
                                        ' link there. That ends any earlier session before this
                                        ' row's ID logs in.
                                        Url = "http://travel.rakuten.co.jp/index.html"

                                        WebBrowser2.Navigate(Url)
                                        ReturnData = SeniWait(WebBrowser2)

                                        LogOut(WebBrowser2)
                                        WebBrowser2.Navigate(Url1)

                                        ReturnData = SeniWait(WebBrowser2)

                                        'ページ内の「メルマガ」ボタンのリンクをたどる
                                        For Each objTag As Object In WebBrowser2.Document.GetElementsByTagName("A")
                                            ' Every anchor whose text is exactly "メルマガ" is
                                            ' clicked. If none exists, the current page stays and
                                            ' the login step runs on it.
                                            If Len(objTag.outertext) > 0 Then
                                                If objTag.outertext = "メルマガ" Then
                                                    objTag.InvokeMember("click")
                                                End If
                                            End If
                                        Next

                                        ReturnData = SeniWait(WebBrowser2)


                                        KensakuResult = 0
                                        KensakuResult = SetDataToFormTravel(WebBrowser2, LoginId, Pass)


                                        ' One or more matches of the error text counts as a failed
                                        ' login. The thrown message matches the filter in the
                                        ' Catch below, so it ends the whole run.
                                        If GetTRInfo2(WebBrowser2, "ユーザID・パスワードに誤りがあるか、登録されていません。") >= 1 Then
                                            Debug.Print("err")
                                            Throw New System.Exception("ユーザID・パスワードに誤りがあるか、登録されていません。")
                                        End If


                                        ' A non-zero result prints "fail", marks the run failed and
                                        ' moves on to the next row. Opt is still advanced.
                                        If KensakuResult = 0 Then

                                            'メルマガ申し込み/解除処理

                                            MlForm = GetMLPage2(LoginId, WebBrowser2, OnOrOff)

                                            ' MlForm is a Byte, so these two branches cover every
                                            ' result. Zero records ON or OFF. Any other value
                                            ' records 失敗 and jumps to the exit, so no later rows
                                            ' are tried.
                                            If MlForm = 0 Then
                                                If OnOrOff = "Stop" Then
                                                    DataGridView1.Item(12, i).Value = "OFF"
                                                ElseIf OnOrOff = "Start" Then
                                                    DataGridView1.Item(12, i).Value = "ON"
                                                End If
                                            ElseIf MlForm >= 1 Then
                                                DataGridView1.Item(12, i).Value = "失敗"
                                                ErrMessage = "fail"
                                                GoTo ML_OnOff_Exit
                                            End If


                                            'dataGridView1の内容を保存
                                            BindingSource1.EndEdit()
                                            'bindingsourceの内容をデータセットに反映
                                            Adapter.Update(BindingSource1.DataSource)

                                            ' The count label is refreshed after every saved row.
                                            Kensu.Text = "対象件数：" + CStr(DataGridView1.RowCount) + " 件"
                                        Else
                                            Debug.Print("fail")
                                            ErrMessage = "fail"
                                        End If


                                        ' Opt is advanced only for rows with a valid .html URL, so
                                        ' the progress title counts those rows and not ticked rows
                                        ' in general.
                                        Opt = Opt + 1
                                    End If
                                End If
                            Catch ex As System.Exception
                                ' Only a closed newsletter window, a timeout or a login error ends
                                ' the run. Any other error on one row marks the run failed and the
                                ' loop goes on with the next row.
                                If ex.Message = "メルマガ画面が閉じられました" Or _
                                InStr(ex.Message, "タイムアウト") > 0 Or _
                                ex.Message = "ユーザID・パスワードに誤りがあるか、登録されていません。" _
                                Then
                                    ' The rethrow goes to the outer Catch, which shows the
                                    ' message. The success or failure summary after ML_OnOff_Exit
                                    ' is then skipped.
                                    Throw New System.Exception(ex.Message)
                                End If
                                ErrMessage = "fail"
                            End Try
                        Next
' Reached after the last row, or by GoTo when a row has no URL or ID or a subscription fails. A
' failed row sets ErrMessage, and then the failure message is shown.
ML_OnOff_Exit:
                        ' ErrMessage becomes "fail" once and is never reset, so a single failed
                        ' row gives the failure message for the whole run.
                        If ErrMessage = "fail" Then
                            MsgBox("メルマガ登録/解除に失敗しました")
                        Else
                            If OnOrOff = "Start" Then
                                MsgBox("メルマガ登録が完了しました")
                            Else
                                MsgBox("メルマガ解除が完了致しました")
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Exception
                ' ShowTab2 runs only on this error path. The tab hidden at the start is not
                ' restored here on a normal finish.
                ShowTab2()
                MsgBox(ex.Message)
            Finally
                ' The progress window is hidden whether the run succeeded, failed or threw.
                WebBrowser1.Hide()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then locks every list button while ML_OnOff("Stop") runs, so no
    ''' second action can start. Finally unlocks them even if the call throws. The empty Catch
    ''' discards anything ML_OnOff does not handle itself.
    ''' </summary>
    Private Sub Button_ML_Cancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles Button_ML_Cancel.Click

        ' The warning is about the ID's postal code and address: without them, automatic
        ' unsubscribe may not work.
        If MsgBoxResult.Yes = MsgBox("楽天ID作成時、郵便番号や住所等を入力していないとメルマガ自動解除が正しくできません。続けますか？", MsgBoxStyle.YesNo, "メルマガ申込/解除") Then
            Try
                Btn_Search.Enabled = False
                Button_Delete.Enabled = False
                Button_CSV.Enabled = False
                Button2.Enabled = False
                Button4.Enabled = False
                Button5.Enabled = False
                Button_ML_Cancel.Enabled = False
                Button_ML_Active.Enabled = False

                ML_OnOff("Stop")
            Catch ex As Exception
            Finally
                Btn_Search.Enabled = True
                Button_Delete.Enabled = True
                Button_CSV.Enabled = True
                Button2.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                Button_ML_Cancel.Enabled = True
                Button_ML_Active.Enabled = True
            End Try
        Else
        End If
    End Sub

    ''' <summary>
    ''' Looks for the first DIV whose trimmed outer HTML, from its third character on, starts with
    ''' "&lt;DIV class=message". In that DIV it clicks the first anchor whose text begins with
    ''' ログアウト, then stops searching.
    ''' </summary>
    Private Function LogOut(ByRef ObjIE)
        Dim Clicked As Byte
        Dim DivTag
        Dim objTag

        Clicked = 0
        For Each DivTag In ObjIE.Document.GetElementsByTagName("DIV")
            ' Mid starts at character 3, so the first two characters of the trimmed HTML are not
            ' part of the match.
            If Mid(Trim(DivTag.outerhtml), 3, Len("<DIV class=message")) = "<DIV class=message" Then
                ' ログアウトをクリック
                For Each objTag In DivTag.GetElementsByTagName("A")
                    If Strings.Left(objTag.OuterText, 5) = "ログアウト" Then
                        Clicked = 1
                        objTag.InvokeMember("click")
                        Exit For
                    End If
                Next
                If Clicked = 1 Then
                    Exit For
                End If
            End If
        Next

        ' After a click it pauses, waits up to WAIT_TIME for the page through WaitLoop (the result
        ' is ignored), and pauses again. With no logout link it returns at once.
        If Clicked = 1 Then
            WasteTime(1)
            If WaitLoop(ObjIE, WAIT_TIME) = False Then
            End If
            WasteTime(3)
        Else
        End If
        ' The result is 1 whether or not a logout happened, and ML_OnOff does not read it.
        LogOut = 1

    End Function

    ''' <summary>
    ''' Same confirmation, locking and unlocking as the cancel button, but it calls
    ''' ML_OnOff("Start") to subscribe.
    ''' </summary>
    Private Sub Button_ML_Active_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles Button_ML_Active.Click

        If MsgBoxResult.Yes = MsgBox("楽天ID作成時、郵便番号や住所等を入力していないとメルマガ自動解除が正しくできません。続けますか？", MsgBoxStyle.YesNo, "メルマガ申込/解除") Then
            Try
                Btn_Search.Enabled = False
                Button_Delete.Enabled = False
                Button_CSV.Enabled = False
                Button2.Enabled = False
                Button4.Enabled = False
                Button5.Enabled = False
                Button_ML_Cancel.Enabled = False
                Button_ML_Active.Enabled = False

                ML_OnOff("Start")
            Catch ex As Exception
            Finally
                Btn_Search.Enabled = True
                Button_Delete.Enabled = True
                Button_CSV.Enabled = True
                Button2.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                Button_ML_Cancel.Enabled = True
                Button_ML_Active.Enabled = True
            End Try
        Else
        End If
    End Sub

    ''' <summary>
    ''' Deletes every ticked row and saves each removal to the database at once through
    ''' Adapter.Update.
    ''' </summary>
    Private Sub Button_Delete_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles Button_Delete.Click
        Dim Adapter As New SQLiteDataAdapter(Command)
        Dim Builder As New SQLiteCommandBuilder(Adapter)
        Dim i As Integer

        Try
            i = 0
            ' After RemoveAt the next row moves into index i, so i grows only past unticked rows.
            ' If rows 0 and 1 are ticked, row 0 is removed and the old row 1 is checked again at
            ' index 0.
            Do While i <= DataGridView1.RowCount - 1

                If DataGridView1.Item(0, i).Value = True Then
                    BindingSource1.RemoveAt(i)
                    ' DoEvents and the short sleep let the grid redraw and refresh RowCount after
                    ' each removal, before the loop condition is checked again.
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)

                    'dataGridView1の内容を保存
                    BindingSource1.EndEdit()
                    'bindingsourceの内容をデータセットに反映
                    Adapter.Update(BindingSource1.DataSource)

                    Kensu.Text = "対象件数：" + CStr(DataGridView1.RowCount) + " 件"
                Else
                    i = i + 1
                End If
            Loop
            MsgBox("完了しました")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' The mailto URI opens the default mail client with a preset body and no recipient.
            ' Any failure shows a generic error.
            Process.Start("mailto:?body=＜ぐるぐる君について＞")
        Catch
            MsgBox("エラー")

        End Try
    End Sub

    Private Sub Button_CSV_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CSV.Click
        Dim FileName = ""
        Dim ct2 As Integer = 0


        Dim sfd As New SaveFileDialog()
        Dim ColCount As Integer
        Dim encSjis As System.Text.Encoding
        Dim s As String
        Dim i As Integer
        Dim sw As StreamWriter = Nothing

        Try

            ' Only the default name and folder are suggested. Nothing is written unless the dialog
            ' returns OK.
            sfd.FileName = "KenshoList.csv"

            '初期表示するディレクトリ
            sfd.InitialDirectory = "C:\"

            '[ファイルの種類]に表示する選択肢を指定
            '指定しないとすべてのファイルが表示される
            sfd.Filter = "CSVファイル(*.csv)|*.csv"
            '[ファイルの種類]ではじめに選択されるものを指定
            sfd.FilterIndex = 1

            ''タイトルを設定する
            sfd.Title = "保存先のファイルを選択してください"

            ''ダイアログボックスを閉じる前に現在のディレクトリを復元する
            sfd.RestoreDirectory = True

            ''既に存在するファイル名を指定したとき警告する
            ''デフォルトでTrueなので指定する必要はない
            sfd.OverwritePrompt = True

            ''存在しないパスが指定されたとき警告を表示する
            ''デフォルトでTrueなので指定する必要はない
            sfd.CheckPathExists = True


            If sfd.ShowDialog() = DialogResult.OK Then
                Console.WriteLine(sfd.FileName)

                FileName = sfd.FileName

                '出力ファイルのエンコーディング
                encSjis = System.Text.Encoding.GetEncoding("Shift_JIS")

                'ファイル名を指定してStreamWriterオブジェクトを生成
                sw = New StreamWriter(FileName, False, encSjis)

                'Shift JISで書き込む。デフォルトのエンコーディングは、UTF-8

                '１行目
                ColCount = DataGridView1.ColumnCount
                ' LastCol is the index of the last column, so no comma is written after the last
                ' field.
                Dim LastCol As Integer = ColCount - 1
                ' The header names the 12 query columns. Data rows have ColumnCount - 1 fields,
                ' skipping the tick column.
                sw.Write(" ID,")
                sw.Write("ホテル名,")
                sw.Write("懸賞内容,")
                sw.Write("当選結果,")
                sw.Write("コメント,")
                sw.Write("ホテルURL,")
                sw.Write("メールアドレス,")
                sw.Write("応募日,")
                sw.Write("受付開始日,")
                sw.Write("受付終了日,")
                sw.Write("受付番号,")
                sw.Write("メルマガ")
                sw.Write(vbCrLf)

                Debug.Print("row=" + CStr(DataGridView1.Rows.Count))

                s = ""
                '２行目以降
                For Each rw As DataGridViewRow In DataGridView1.Rows
                    ' Only ticked rows are exported. Column 0 holds the tick itself and is skipped
                    ' by the inner loop starting at 1.
                    If rw.Cells(0).Value = True Then

                        For i = 1 To ColCount - 1
                            ' Database nulls are written as empty fields.
                            If TypeOf rw.Cells(i).Value Is System.DBNull Then
                                Debug.Print("aaa")
                                s = ""
                            Else
                                s = CType(rw.Cells(i).Value, String)
                            End If

                            'sに"は含まれているか調べる
                            If s.IndexOf(""""c) > -1 OrElse _
                                s.IndexOf(","c) > -1 OrElse _
                                s.IndexOf(ControlChars.Cr) > -1 OrElse _
                                s.IndexOf(ControlChars.Lf) > -1 OrElse _
                                s.StartsWith(" ") OrElse s.StartsWith(ControlChars.Tab) OrElse _
                                s.EndsWith(" ") OrElse s.EndsWith(ControlChars.Tab) Then

                                ' A field is quoted when it holds a quote, comma, CR or LF, or
                                ' starts or ends with a space or tab. Inner quotes are doubled, so
                                ' He said "hi" is written as "He said ""hi""".
                                If s.IndexOf(""""c) > -1 Then
                                    s = s.Replace("""", """""")
                                End If
                                s = """" + s + """"
                            End If
                            'CSV形式でファイルに書き込む
                            sw.Write(s)
                            ' With 13 grid columns LastCol is 12: commas follow fields 1 to 11 and
                            ' none follows field 12.
                            If LastCol > i Then
                                sw.Write(","c)
                            End If
                        Next
                        sw.Write(vbCrLf)

                        ' ct2 counts the exported rows and is only printed to the debug output.
                        ct2 = ct2 + 1
                    End If
                Next
                Debug.Print("Ct2=" + CStr(ct2))

                ' Closing the writer flushes the buffered text to the file before the done message
                ' appears.
                sw.Close()

                MsgBox("出力が終わりました")
            End If

        Catch ex As Exception
            ' On an error the writer is closed so the file handle is released. Rows written before
            ' the error stay in the file.
            If sw IsNot Nothing Then sw.Close()
            MsgBox("エラー")
        End Try

    End Sub

    ''' <summary>
    ''' Ticks column 0 in every grid row. No Adapter.Update call follows, so nothing is written to
    ''' the database here.
    ''' </summary>
    Private Sub SelectAll_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAll.Click
        Dim Adapter As New SQLiteDataAdapter(Command)
        Dim Builder As New SQLiteCommandBuilder(Adapter)
        Dim i As Integer

        Try

            For i = 0 To DataGridView1.RowCount - 1
                DataGridView1.Item(0, i).Value = True
            Next

        Catch
            MsgBox("エラー")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the tick in every row. The change stays in the grid and is not saved here.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Adapter As New SQLiteDataAdapter(Command)
        Dim Builder As New SQLiteCommandBuilder(Adapter)
        Dim i As Integer

        Try

            For i = 0 To DataGridView1.RowCount - 1
                DataGridView1.Item(0, i).Value = False
            Next

        Catch
            MsgBox("エラー")
        End Try
    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Prints the current hour modulo 4 to the debug output; at 14:00 it prints 2.
        Debug.Print(CStr(Date.Now.Hour Mod 4))
    End Sub


    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick

    End Sub
End Class
