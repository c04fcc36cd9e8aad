' Removes old application rows from the APPLY_DATA2 SQLite table and appends a count line to a
' Shift_JIS log file whose path sits in LogDir. When the mailing-list checkbox is set, each row's
' shop page is first passed, with the row's mail address, to GetMLPage in a hosted browser, and
' the row is deleted afterwards. CheckFileUsing must report the log as free before any deletion
' starts. Other handlers show one checked row's present names through ShowMailOubo, list found
' notification mails in DataGridView2 via ShowMailTosen, and copy control values into My.Settings.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "アクティブメール削除"
    ''' <summary>
    ''' Cond1 picks the date column and Cond2 is a day count turned into an SQLite modifier. For
    ''' example, Cond2 "30" gives "-30 DAYS", so DATETIME('NOW', '-30 DAYS') is 30 days before the
    ''' current UTC time, and rows dated on or before it are removed. If Cond1 matches neither
    ''' string, sql stays empty, the WHERE clause has no condition and the statement fails into the
    ''' outer Catch.
    ''' </summary>
    Private Sub DeleteData(ByVal Cond1 As String, ByVal Cond2 As String)
        Dim Connection As New SQLiteConnection
        Dim Command As SQLiteCommand
        Dim sql As String = ""
        Dim DR As SQLiteDataReader
        Dim id As String = ""
        Dim mailaddress As String = ""
        Dim MaildelFlag As Boolean = False
        Dim mlurl As String = ""

        '一覧削除数
        Dim delCt As Integer = 0
        'ログ出力
        Dim encoding As System.Text.Encoding
        Dim writer As System.IO.StreamWriter

        Dim MyResult As Byte


        'ファイルが開かれているならば終了
        Dim FileOpen As Boolean
        ' The log is checked before the connection opens, so this early exit has nothing to close.
        FileOpen = CheckFileUsing(LogDir.Text)
        If FileOpen Then
            MessageBox.Show("記録用ファイルが開かれています。閉じて下さい。")
            Exit Sub
        End If

        '削除条件
        If Cond1 = "当選結果発表日より" Then
            sql = " DATE_TOSEN_RESULT_MAIL_ARRIVE <=  DATETIME('NOW', @DaysOffset)"
        End If
        If Cond1 = "応募期間終了日より" Then
            sql = " DATE_END <= DATETIME('NOW', @DaysOffset)"
        End If

        Try
            'チェックボックスを記録
            MaildelFlag = Check_ML_Delete.Checked
            Connection.ConnectionString = SetConnectionString()
            Connection.Open()

            '出力の準備
            encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            ' The True argument opens the log in append mode, so each run adds one line after the
            ' earlier runs.
            writer = New System.IO.StreamWriter(Me.LogDir.Text, True, encoding)

            ' With the flag set, rows are walked one by one so each can be unsubscribed before it
            ' is deleted. Without it, a single DELETE with the same condition removes them all at
            ' once.
            If MaildelFlag = True Then

                'SELETCT
                Command = Connection.CreateCommand
                Command.CommandText = "SELECT ID, SHOP_URL, MAIL_ADDRESS FROM APPLY_DATA2 WHERE " & sql
                ' The parameter carries the whole modifier string, so Cond2 is never spliced into
                ' the SQL text itself.
                Command.Parameters.AddWithValue("@DaysOffset", "-" & Cond2 & " DAYS")
                DR = Command.ExecuteReader()
                Dim ct = 0
                Dim ct2 = 0
                ' The browser exposed by WebBrowser1 is shown for the whole walk and hidden once
                ' the reader is exhausted.
                Dim myBrowser As System.Windows.Forms.WebBrowser = WebBrowser1.WebBrowser2
                myBrowser.Show()

                ' id, mlurl and mailaddress are declared outside the loop. A NULL column therefore
                ' keeps the value read from the previous row instead of being cleared.
                Do While DR.Read()
                    ' Any exception inside one row skips the rest of that row, including its
                    ' delete and the ct increment, and the loop moves on to the next row.
                    Try
                        If DR("ID") Is DBNull.Value Then
                        Else
                            id = DR("ID")
                            Debug.Print("id=" & id)
                        End If

                        If DR("SHOP_URL") Is DBNull.Value Then
                        Else
                            ' "news.html" is appended with no separator, so SHOP_URL is expected
                            ' to end with a slash. For example, ".../shop/" becomes
                            ' ".../shop/news.html".
                            mlurl = DR("SHOP_URL") & "news.html"
                            Debug.Print(mlurl)
                        End If

                        If DR("MAIL_ADDRESS") Is DBNull.Value Then
                        Else
                            mailaddress = DR("MAIL_ADDRESS")
                            Debug.Print(mailaddress)
                        End If

                        'ML解除
                        If mailaddress <> "" And mlurl <> "" Then

                            ' Only a result of 0 counts toward ct2. Codes 1 and 2 are printed as
                            ' failures, and any other code is ignored.
                            MyResult = GetMLPage(mlurl, mailaddress, myBrowser)

                            If MyResult = 0 Then
                                Debug.Print("success" & mlurl)
                                ct2 = ct2 + 1
                            ElseIf MyResult = 1 Or MyResult = 2 Then
                                Debug.Print("fail" & mlurl)
                            End If
                        Else
                            Debug.Print("fail no url" & mlurl)
                        End If

                        'DELETE
                        Command = Connection.CreateCommand
                        Command.CommandText = "DELETE FROM APPLY_DATA2 WHERE ID = @ID"
                        Command.Parameters.AddWithValue("@ID", id)
                        ' delCt is overwritten for every row, so the log line uses ct, the number
                        ' of rows that reached this point.
                        delCt = Command.ExecuteNonQuery
                        ct = ct + 1
                    Catch
                    End Try

                Loop
                myBrowser.Hide()

                ' The log line holds the current time, the number of rows removed from the list
                ' and the number of successful mailing-list removals.
                writer.Write(System.DateTime.Now & " 一覧からの削除数:" & ct & " ML削除数:" & ct2 & vbCrLf)

            Else
                Command = Connection.CreateCommand
                Command.CommandText = "DELETE FROM APPLY_DATA2 WHERE " & sql
                Command.Parameters.AddWithValue("@DaysOffset", "-" & Cond2 & " DAYS")
                ' Here delCt is the number of rows the single DELETE affected, and it goes
                ' straight into the log line.
                delCt = Command.ExecuteNonQuery

                writer.Write(System.DateTime.Now & " 一覧からの削除数:" & delCt & vbCrLf)
            End If

            Connection.Close()
            writer.Close()
        Catch
            ' Any failure outside the per-row Try ends the whole run with the error message.
            Debug.Print("aaa")
            ' Only the connection and the writer are released here. Rows already deleted before
            ' the failure stay deleted.
            If Connection.State <> ConnectionState.Closed Then
                Connection.Close()
            End If
            If writer IsNot Nothing Then writer.Close()
            MsgBox("エラーが発生しました")
        End Try

    End Sub
    Private Sub CheckBox1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_ML_Delete.CheckedChanged

        Debug.Print(Me.Check_ML_Delete.Enabled)
        ' The checkbox state is saved to the settings each time it changes, so DeleteData and
        ' Button5_Click_2 read the same choice after a restart.
        My.Settings.Check_ML_Delete = Check_ML_Delete.Checked

    End Sub

    Private Sub Check_Auto_Aply_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ShowTab1()

    End Sub

    Private Sub ShowTab2()

    End Sub


    Private Sub HideTab1()

    End Sub

    Private Sub HideTab2()

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Minimizes the form.
        Me.WindowState = FormWindowState.Minimized

    End Sub


    Private Sub CheckBox_Tosen1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Combo_ML_Folder4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Combo_ML_Folder_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Combo_ML_Folder3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_ML_Folder3.SelectedIndexChanged

        My.Settings.FolderTousen = Me.Combo_ML_Folder3.Text

    End Sub

    Private Sub Combo_ML_Folder2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_ML_Folder2.SelectedIndexChanged

        My.Settings.FolderOubo2 = Me.Combo_ML_Folder2.Text

    End Sub


    Private Sub Combo_MLorKekka2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub TosenMailTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TosenMailDest_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TosenMailSMTP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Shows the mail contents for exactly one checked row of DataGridView1. Column 0 holds the
    ''' check mark and column 1 the ID. If rows 2 and 5 are both checked, Ct becomes 2 and only the
    ''' warning is shown.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim Command As SQLiteCommand
        Dim DR As SQLiteDataReader


        Dim Ct As Integer
        Dim idx As Integer
        Dim id As Integer

        Dim PresentName As String = ""
        Dim PresentName2 As String = ""
        Dim PresentNameInConfirm As String = ""
        Dim PresentNameAppPg As String = ""

        Try
            Ct = 0
            idx = 0
            'テスト用一覧より先頭よりデータ取得 チェックボックスに☑がある行を探す
            For i = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Item(0, i).Value = True Then
                    Ct = Ct + 1
                    ' idx keeps the last checked row, which is the only one when Ct ends at 1.
                    idx = i
                End If
            Next

            'チェックboxに☑がある件数が１件の時
            If Ct = 1 Then
                ' Uses the form-level Connection, so that connection must already be open.
                id = DataGridView1.Item(1, idx).Value

                ' An ID of zero or less skips the lookup without any message.
                If id > 0 Then
                    '対象のIDのデータを1件引いてくる 

                    Command = Connection.CreateCommand
                    ' id is an Integer, so only a number is concatenated into the SQL text.
                    Command.CommandText = "SELECT PRESENT_NAME, PRESENT_NAME2, PRESENTNAME_APPPG, PRESENT_NAME_IN_CONFIRM FROM APPLY_DATA2 " & _
                                    " WHERE ID = " & id

                    DR = Command.ExecuteReader()
                    Ct = 0

                    Do While DR.Read()

                        ' The four columns are passed on in select order: PRESENT_NAME to
                        ' PresentName, PRESENT_NAME2 to PresentName2, PRESENTNAME_APPPG to
                        ' PresentNameAppPg, PRESENT_NAME_IN_CONFIRM to PresentNameInConfirm.
                        PresentName = DR(0).ToString
                        PresentName2 = DR(1).ToString
                        PresentNameAppPg = DR(2).ToString
                        PresentNameInConfirm = DR(3).ToString
                        Ct = Ct + 1

                    Loop
                    ' The reader is closed before ShowMailOubo runs because the form-level
                    ' connection is shared with other commands.
                    DR.Close()

                    ' Ct now counts the rows returned. Zero means no row has that ID, and nothing
                    ' is shown.
                    If Ct >= 1 Then       'レコードを抽出できたなら
                        ShowMailOubo(PresentName, PresentName2, PresentNameAppPg, PresentNameInConfirm)
                    End If
                End If
            ElseIf Ct > 1 Then
                MsgBox("メール内容表示は、一件しか選択できません")
            ElseIf Ct = 0 Then
                MsgBox("対象データにチェックをいれてください")
            End If

        Catch
            MsgBox("エラー")
        End Try


    End Sub


    Private Sub TestSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sends one plain-text mail through the given SMTP host. The client keeps its default port and
    ''' no credentials are set here. Any send failure propagates to the caller.
    ''' </summary>
    Private Sub SendTosenNoticeMail(ByVal TosenSender As String, _
                                     ByVal TosenRecipientMail As String, _
                                     ByVal TosenSubject As String, _
                                     ByVal TosenSMTP As String, _
                                     ByVal TosenMailBody As String)

        Dim SMTPclients As New SmtpClient
        SMTPclients.Host = TosenSMTP
        '送信
        SMTPclients.Send(TosenSender, TosenRecipientMail, _
                        TosenSubject, _
                        TosenMailBody)

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Returns True when the file cannot be renamed, which is taken to mean another program holds
    ''' it. A missing file returns False, so the StreamWriter simply creates it.
    ''' </summary>
    Private Function CheckFileUsing(ByVal vstrFilePath As String) As Boolean
        Dim fi As New FileInfo(vstrFilePath)
        '
        '既に開かれている場合はTrueが返る
        '
        'ファイル名を取得
        Dim vstrFileName As String
        ' The name is saved first because FileInfo.MoveTo repoints fi at the ".BK" path, and
        ' fi.Name would no longer give the original name.
        vstrFileName = fi.Name

        'ファイルがなければFALSEを返す
        If Not fi.Exists Then

            Return False
        End If
        '一時的なリネームで使用中を調べる
        Try
            'リネームは開いている時は例外
            fi.MoveTo(Path.Combine(fi.DirectoryName, fi.Name + ".BK"))
            '元に戻す
            fi.MoveTo(Path.Combine(fi.DirectoryName, vstrFileName))

            Return False
        Catch ex As Exception
            '例外が発生した時はロック中

            Return True
        End Try


    End Function

    ''' <summary>
    ''' Runs the same unsubscribe-then-delete walk as DeleteData's checkbox branch, but only for the
    ''' row whose ID is 89. Here the checkbox gates only the GetMLPage call, not the delete.
    ''' </summary>
    Private Sub Button5_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Command As SQLiteCommand
        Dim DR As SQLiteDataReader
        Dim mailaddress As String = ""
        Dim Connection As New SQLiteConnection

        '一覧削除数
        Dim delCt As Integer = 0

        'メルマガurl
        Dim mlurl As String = ""

        Dim MyResult As Byte

        'ログ出力用
        Dim encoding As System.Text.Encoding
        Dim writer As System.IO.StreamWriter

        Try

            'ML解除チェックボックス
            Dim MaildelFlag As Boolean = False
            MaildelFlag = Check_ML_Delete.Checked
            Connection.ConnectionString = SetConnectionString()
            Connection.Open()

            'ファイルが開かれているならば終了
            Dim FileOpen As Boolean
            ' This check runs after Open, so the connection is closed explicitly before the early
            ' exit.
            FileOpen = CheckFileUsing(LogDir.Text)
            If FileOpen Then
                MessageBox.Show("記録用ファイルが開かれています。閉じて下さい。")
                Connection.Close()
                Exit Sub
            End If


            '出力の準備
            encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            writer = New System.IO.StreamWriter(Me.LogDir.Text, True, encoding)

            'SETUP
            Command = Connection.CreateCommand
            Command.CommandText = "SELECT ID, SHOP_URL, MAIL_ADDRESS FROM APPLY_DATA2 WHERE ID =89"

            DR = Command.ExecuteReader()

            Dim ct = 0
            Dim ct2 = 0

            Dim myBrowser As System.Windows.Forms.WebBrowser = WebBrowser1.WebBrowser2
            myBrowser.Show()

            Do While DR.Read()
                Try
                    'ML解除
                    If MaildelFlag = True Then

                        If DR("SHOP_URL") Is DBNull.Value Then
                        Else
                            mlurl = DR("SHOP_URL") & "news.html"
                            Debug.Print(mlurl)
                        End If


                        If DR("MAIL_ADDRESS") Is DBNull.Value Then
                        Else
                            mailaddress = DR("MAIL_ADDRESS")
                            Debug.Print(mailaddress)
                        End If

                        'ML解除
                        MyResult = GetMLPage(mlurl, mailaddress, myBrowser)

                        If MyResult = 0 Then
                            Debug.Print("success" & mlurl)

                            ct2 = ct2 + 1
                        ElseIf MyResult = 1 Or MyResult = 2 Then
                            Debug.Print("fail" & mlurl)

                        End If

                    End If

                    'DELETE
                    Command = Connection.CreateCommand
                    ' The delete targets the same fixed ID as the SELECT, so at most that one row
                    ' is removed.
                    Command.CommandText = "DELETE FROM APPLY_DATA2 WHERE ID =89"
                    delCt = Command.ExecuteNonQuery

                    ct = ct + 1

                Catch

                End Try
            Loop

            '掲載HIDE
            myBrowser.Hide()

            'log出力
            Connection.Close()

            ' The connection is already closed at this point, so only the writer remains open.
            writer.Write(System.DateTime.Now & " 一覧からの削除数:" & ct & " ML削除数:" & ct2 & vbCrLf)
            writer.Close()

        Catch
            Debug.Print("aaa")

            If Connection.State <> ConnectionState.Closed Then
                Connection.Close()
            End If

        End Try
    End Sub

    Private Sub DeleteData(ByRef Ct1 As Integer, ByRef Ct2 As Integer)

    End Sub

    Private Sub LogDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim wsn As Object
        ' The late-bound WScript.Network object supplies the current user name for the initial
        ' folder.
        wsn = CreateObject("WScript.Network")

        Dim sfdi As New SaveFileDialog

        Try

            'デフォルトのファイル名を指定する
            sfdi.FileName = "Junkai.log"
            'デフォルトでユーザーのフォルダを表示するようにする
            sfdi.InitialDirectory = "C:\Documents and Settings\" & wsn.UserName
            '[ファイルの種類]に表示される選択肢を指定する
            sfdi.Filter = "logファイル(*.log)|*.log"
            'デフォルトの選択肢を[logファイル]にする
            sfdi.FilterIndex = 1
            'タイトルを設定する
            sfdi.Title = "保存先のファイルを選択してください"
            'ダイアログを閉じる前に現在のディレクトリを復元するようにする
            sfdi.RestoreDirectory = True
            '既に存在するファイル名を指定したときは上書き確認メッセージを表示する
            sfdi.OverwritePrompt = True
            '不正なファイル名が指定されたときは警告メッセージを表示する
            sfdi.CheckPathExists = True

            'ダイアログを表示する
            If sfdi.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Console.WriteLine(sfdi.FileName)

                ' Setting Text raises LogDir_TextChanged, which stores the chosen path in
                ' My.Settings.LogDir.
                Me.LogDir.ReadOnly = False
                Me.LogDir.Text = sfdi.FileName
                Me.LogDir.ReadOnly = True

            End If

        Catch

            MsgBox("エラー")

        End Try

    End Sub

    Private Sub Check_ML_Cancel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Combo_After_Oubo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CheckBox_Tosen2_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CheckBox_Tosen2_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Check_Gaito_Nashi2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Notify_Ok_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Notify_NG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Combo_Cron_1st_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub LogDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogDir.TextChanged

        ' Keeps the log path across restarts. It is the path that DeleteData and CheckFileUsing
        ' read through LogDir.Text.
        My.Settings.LogDir = Me.LogDir.Text

    End Sub

    Private Sub DataGridView1_CellContentClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick


    End Sub

    ''' <summary>
    ''' Writes grid edits back to the database, but only when the edited cell is in column 5.
    ''' SQLiteCommandBuilder derives the UPDATE from the form-level Command's SELECT, which
    ''' therefore has to include the table's key.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        Dim Adapter As New SQLiteDataAdapter(Me.Command)
        Dim Builder As New SQLiteCommandBuilder(Adapter)
        Debug.Print("column index=" & Me.DataGridView1.CurrentCell.ColumnIndex)
        If Me.DataGridView1.CurrentCell.ColumnIndex = 5 Then
            ' EndEdit commits the pending cell value into the bound data before Update sends the
            ' changed rows to the database.
            Me.BindingSource1.EndEdit()
            Adapter.Update(Me.BindingSource1.DataSource)
        End If

    End Sub

    Private Sub DataGridView1_CellLeave1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellLeave

    End Sub

    Private Sub CheckBox_Tosen2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CheckBox_Tosen3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lists notification mails in DataGridView2 after a Yes/No confirmation. All action buttons
    ''' are disabled during the search and re-enabled afterwards, whether or not anything was found.
    ''' </summary>
    Private Sub Button4_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Label22.Visible = False
        Me.Label23.Visible = False
        Me.t2.Visible = True
        Dim i As Integer
        ' data starts as a one-element array of four placeholder strings. Each element is one grid
        ' row: title, date, body and recipient.
        Dim data = {New String() {"あ", "い", "う", "え"}}
        Dim ct As Integer = 0

        If MsgBoxResult.Yes = MsgBox("当選通知メールを検索します。OutlookExpressは閉じておいて下さい" & vbCrLf & vbCrLf & _
                                     "所用目安時間:1000通検索 10分～30分" & vbCrLf & _
                                     "所用目安時間:5000通検索 30分～60分", MsgBoxStyle.YesNo, "当選通知メール検索") Then

            Button4.Enabled = False
            Btn_Search.Enabled = False
            Button_ML_Cancel.Enabled = False
            Button_ML_Active.Enabled = False
            Button_Delete.Enabled = False
            Button_CSV.Enabled = False


            Me.DataGridView2.Columns.Clear()
            Me.DataGridView2.Columns.Add("", "タイトル")
            Me.DataGridView2.Columns.Add("", "日　付")
            Me.DataGridView2.Columns.Add("", "本　文")
            Me.DataGridView2.Columns.Add("", "宛　先")
            Me.DataGridView2.Columns(0).Width = 200
            Me.DataGridView2.Columns(1).Width = 150
            Me.DataGridView2.Columns(2).Width = 300
            Me.DataGridView2.Columns(3).Width = 200
            Me.DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' This resizes data to two elements. The add loop below reads data(1) through
            ' data(ct), so index 0 is never shown.
            ReDim Preserve data(1)
            ct = 0
            DataGridView2.Rows.Clear()

            ' Integer.Parse throws a FormatException when the size combo box does not hold a whole
            ' number.
            ShowMailTosen(data, Integer.Parse(Me.Cb_ML_SizeTo.Text), ct, Me.Cb_MA_ToSearch.Text, Me.DateTimePicker3.Text)

            If ct = 0 Then
                MsgBox("該当がありませんでした")
            Else
                ' Reaching 20 shows the narrowing message instead of rows. For example, ct = 19
                ' fills 19 rows, while ct = 20 shows only the message.
                If ct >= 20 Then
                    MsgBox("該当が20件以上あります。条件を絞ってください")
                Else
                    For i = 1 To ct
                        Me.DataGridView2.Rows.Add(data(i))
                    Next i
                    ' Turning off the new-row line leaves only the found mails in the grid.
                    DataGridView2.AllowUserToAddRows = False

                    Me.Label22.Visible = True
                    Me.Label23.Visible = True

                End If
            End If
            Button4.Enabled = True
            Btn_Search.Enabled = True
            Button_ML_Cancel.Enabled = True
            Button_ML_Active.Enabled = True
            Button_Delete.Enabled = True
            Button_CSV.Enabled = True
            Me.t2.Visible = False
        End If

    End Sub

    Private Sub Button5_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.TosenMailChk.Text = "1"
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub



    Private Sub ComboBox1_SelectedIndexChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_ML_Folder3.SelectedIndexChanged


    End Sub

    Private Sub TextBox1_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Button7_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Timer1.Enabled = True
    End Sub

    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        ' Column 2 holds the mail body, so clicking it opens that text in MailContent1, kept above
        ' other windows.
        If Me.DataGridView2.CurrentCell.ColumnIndex = 2 Then
            MailContent1.Show()
            MailContent1.TextBox1.Text = Me.DataGridView2.CurrentCell.Value
            MailContent1.TopMost = True
        End If
    End Sub

    Private Sub 当選メール検索_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 当選メール検索.Click

    End Sub

    Private Sub Cb_MailAddress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_MailAddress.SelectedIndexChanged

    End Sub


    Private Sub Cb_ML_SizeTo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cb_ML_SizeTo.SelectedIndexChanged

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' The link is marked visited before the page opens through the system's default handler.
        LinkLabel1.LinkVisited = True

        Process.Start("http://site.example/tosen_sample.htm")

    End Sub

End Class

''' <summary>
''' Holds one mail's title, body, date and recipient address, each kept as a plain string.
''' </summary>
Public Class MailData
    Public MailTitle As String
    Public MailBody As String
    Public MailDate As String
    Public MailAddress As String
End Class
