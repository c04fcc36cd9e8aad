' Automates an embedded browser page and searches a local SQLite table for the form. GetMLPage2
' sets the page's radio inputs and clicks its "更新" (update) submit button. It then pauses with
' WasteTime, polls with WaitLoop and sorts the response by the text GetTRInfo2 finds in table
' rows. WaitLoop waits for the shared PageLoadState field to reach 888 and then resets it to 0, so
' every wait needs a fresh signal. Search_Click checks the filter controls and builds one
' parameterized WHERE clause. It counts the matches with that clause, then fills the shared Table
' and binds it to DataGridView1 through BindingSource1.
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Returns 10 when no radio is set, no known message appears or an exception is caught.
    ''' Otherwise it returns 0 for accepted, 1 for input error, 2 for an already registered address
    ''' and 3 for a page that cannot be shown. MailAddress is only printed to the debug output.
    ''' </summary>
    Private Function GetMLPage2(ByVal MailAddress As String, ByRef objIE As Object, ByVal StopOrStart As String)
        Dim objInput As Object
        Dim objInput2 As Object
        Dim RadioSet As Byte
        Dim ResultCode As Byte = 10
        Dim PageLoaded As Boolean
        RadioSet = 0
        Try

            ' With "Start", only the first radio input gets the fixed value and the loop ends
            ' there. With "Stop", every radio input is set to "OFF". Any other StopOrStart leaves
            ' RadioSet at 0, so nothing is submitted and 10 is returned.
            For Each objInput In objIE.Document.GetElementsByTagName("INPUT")
                If StrConv(objInput.GetAttribute("Type"), vbUpperCase) = "RADIO" Then
                    If StopOrStart = "Start" Then
                        Debug.Print("outer=" & objInput.outertext)
                        objInput.SetAttribute("value", "ROgb5PVh0VPBMbCUL4ps")
                        Debug.Print("outer=" & objInput.innertext)
                        Debug.Print("outer=" & objInput.name)
                        RadioSet = 1
                        Exit For
                    ElseIf StopOrStart = "Stop" Then
                        objInput.SetAttribute("value", "OFF")
                        RadioSet = 1
                    End If
                    Debug.Print(MailAddress)
                End If
            Next

            If RadioSet = 1 Then
                ' The button is found by type SUBMIT and the caption "更新". If no such button
                ' exists, nothing is clicked, but the waits and message checks below still run.
                For Each objInput2 In objIE.Document.GetElementsByTagName("INPUT")
                    If StrConv(objInput2.GetAttribute("Type"), vbUpperCase) = "SUBMIT" And objInput2.GetAttribute("Value") = "更新" Then
                        objInput2.InvokeMember("click")
                        Application.DoEvents()
                        Exit For
                    End If
                Next

                ' The fixed 5 second pause comes before polling. The second pause runs only when
                ' WaitLoop saw the load signal, yet the page is inspected even after a timeout.
                WasteTime(5)

                PageLoaded = WaitLoop(objIE, WAIT_TIME)

                If PageLoaded = True Then
                    WasteTime(5)
                End If

                ' The checks run in this order and the first match wins. A page that holds both
                ' the acceptance text and the input-error text gives 0. The input-error pattern
                ' includes a trailing space.
                If GetTRInfo2(objIE, "変更を受け付けました。") >= 1 Then
                    ResultCode = 0
                ElseIf GetTRInfo2(objIE, "入力エラー ") >= 1 Then
                    ResultCode = 1
                ElseIf GetTRInfo2(objIE, "入力されたメールアドレスは、すでに登録されています。") >= 1 Then
                    ResultCode = 2
                ElseIf GetTRInfo2(objIE, "ページが表示できません") >= 1 Then
                    ResultCode = 3
                End If


            End If


        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return ResultCode

    End Function
    ''' <summary>
    ''' Walks every element in document.all and tests the inner text of each TR element. The result
    ''' is 1 if any row contains LetterToSearch and 0 otherwise, never a count, so callers test it
    ''' with &gt;= 1. A row's inner text includes the text of nested elements.
    ''' </summary>
    Private Function GetTRInfo2(ByRef objIE As Object, ByVal LetterToSearch As String)
        GetTRInfo2 = 0
        Dim strTagName As String
        Dim objTRTag As Object

        For Each objTRTag In objIE.Document.all
            strTagName = objTRTag.tagname
            If strTagName = "TR" Then
                If InStr(objTRTag.innertext, LetterToSearch) >= 1 Then
                    GetTRInfo2 = 1
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Waits 3 seconds, polls for the load signal and waits 3 more seconds. On a timeout it throws
    ''' an ApplicationException saying the top screen did not appear. On success it returns an empty
    ''' string.
    ''' </summary>
    Private Function SeniWait(ByRef objIE As Object)
        SeniWait = ""
        WasteTime(3)
        If WaitLoop(objIE, WAIT_TIME) = False Then
            SeniWait = "楽天トラベルトップ画面が出ません"
            Throw New ApplicationException(SeniWait)
        End If
        WasteTime(3)
    End Function
    ''' <summary>
    ''' Polls every 10 ms, pumping messages, until PageLoadState becomes 888 or WaitTime seconds
    ''' pass. It returns False only on timeout, and throws when the browser window has been closed.
    ''' It then resets PageLoadState to 0 so the next call waits for a fresh signal rather than a
    ''' stale one.
    ''' </summary>
    Private Function WaitLoop(ByRef objIE As Object, ByVal WaitTime As Single)
        Dim StartTime As Date = Date.Now()
        Dim blnWL As Boolean
        blnWL = True
        ' The loop also ends when the browser object is disposed, and the check after the loop
        ' turns that case into an exception instead of a False result.
        Do While PageLoadState <> 888 And Not objIE.IsDisposed

            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
            If (Date.Now() - StartTime).TotalSeconds > WaitTime Then
                blnWL = False
                Exit Do
            End If
        Loop
        If objIE.IsDisposed Then Throw New ApplicationException("メルマガ画面が閉じられました")
        ' This one-second sleep and the reset run after a timeout as well. The sleep does not pump
        ' messages, so the UI is frozen for that second.
        System.Threading.Thread.Sleep(1000)
        PageLoadState = 0

        Return blnWL
    End Function

    ''' <summary>
    ''' Spins for ttw seconds while pumping messages, so the form stays responsive and its handlers
    ''' can run during the wait. AddSeconds takes a Double, so fractional waits such as 0.5 work.
    ''' </summary>
    Private Sub WasteTime(ByVal ttw As Double) 'ttwは秒数
        Dim waitTiming As Date = New DateTime() 'これがないと記述できない（理由：Uninitiated variable）
        waitTiming = DateTime.Now
        While waitTiming.AddSeconds(ttw) > DateTime.Now
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Returns the first Len(Str2)+AdjustValue characters of Str1. For example, "abcdef", "abc" and
    ''' -1 give 2 characters, "ab". A negative or zero total gives LeftLen 0 and an empty Str1
    ''' returns "". Strings.Left returns all of Str1 when the count exceeds its length.
    ''' </summary>
    Private Function LeftSp(ByVal Str1 As String, ByVal Str2 As String, ByVal AdjustValue As Integer)
        Dim LeftLen As Integer

        If Len(Str1) <= 0 Or Len(Str2) + AdjustValue < 0 Then
            If Len(Str2) + AdjustValue <= 0 Then
                LeftLen = 0
            End If
        Else
            LeftLen = Len(Str2) + AdjustValue
        End If

        If Len(Str1) > 0 Then
            Return Strings.Left(Str1, LeftLen)
        Else
            Return ""
        End If

    End Function
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The button is hidden while the search runs so it cannot be clicked twice. Each validation
    ''' branch shows it again before returning.
    ''' </summary>
    Private Sub Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Search.Click


        Btn_Search.Visible = False

        ' Both picker texts are parsed with CDate. A From date later than the To date is rejected
        ' before any query.
        If CDate(DateTimePicker1.Text) > CDate(DateTimePicker2.Text) Then
            MsgBox("期間1 日付(From)が日付(To)より後です")
            Btn_Search.Visible = True


        ElseIf CDate(DateTimePicker1.Text).Year > 2012 Or CDate(DateTimePicker1.Text).Year < 2011 Or CDate(DateTimePicker2.Text).Year > 2012 Or CDate(DateTimePicker2.Text).Year < 2011 Then
            ' Both the From and To years must fall in 2011 or 2012.
            MsgBox("2011/1～2012/12の間で期間が選択できます")
            Btn_Search.Visible = True


        ElseIf InStr(KeyWord.Text, "'") > 0 Or InStr(KeyWord.Text, "?") > 0 Or InStr(KeyWord.Text, "&") > 0 Or InStr(KeyWord.Text, "=") > 0 Or InStr(KeyWord.Text, "%") > 0 Then
            ' These characters are refused before the keyword is bound into a LIKE pattern, where
            ' % would otherwise act as a wildcard.
            MsgBox("キーワードに受付出来ない記号があります(' ? & = % )")
            Btn_Search.Visible = True

        ElseIf KeyWord.Text.Length > 40 Then
            MsgBox("キーワードは40文字以内でお願いいたします")
            Btn_Search.Visible = True

        ElseIf SearchColumn.Text <> "指定なし" And KeyWord.Text = "" Then
            MsgBox("キーワードがありません")
            Btn_Search.Visible = True

        Else


            Try

                Debug.Print(DataGridView1.RowCount)

                '検索SQL文-----------------------------------------------------------
                Dim verified_Kikan As Boolean
                Dim verified_kekka_mail As Boolean
                Dim verified_keyword As Boolean

                If Combo_Kikan.Text <> "指定なし" Then
                    verified_Kikan = True
                End If
                If Combo_Kikan.Text = "指定なし" Then
                    verified_Kikan = True
                End If

                ' The result-mail filter counts as valid only when both parts are present or both
                ' are absent: a mode with a day count, or "指定なし" (not specified) with an empty
                ' count.
                If Combo_MLorKekka.Text <> "指定なし" And Combo_After_Oubo.Text <> "" Then
                    verified_kekka_mail = True
                End If
                If Combo_MLorKekka.Text = "指定なし" And Combo_After_Oubo.Text = "" Then
                    verified_kekka_mail = True
                End If

                ' The same both-or-neither rule applies to the search column and the keyword.
                If SearchColumn.Text <> "指定なし" And KeyWord.Text <> "" Then
                    verified_keyword = True
                End If
                If SearchColumn.Text = "指定なし" And KeyWord.Text = "" Then
                    verified_keyword = True
                End If

                ' Where starts as a space, and each condition adds " AND ...", so every filter
                ' chains onto "WHERE ID IS NOT NULL". Params is keyed by placeholder name so it
                ' can be bound to both the count query and the data query.
                Dim Where As String = " "
                Dim AndWhere As String = " AND "
                Dim Params As New Dictionary(Of String, Object)

                If verified_Kikan = True And verified_kekka_mail = True And verified_keyword = True Then

                    Dim count As Integer
                    Dim sqlString As String = "SELECT ID, SHOP, PRESENT_NAME, RESULT, BIKO, SHOP_URL,MAIL_ADDRESS, DATE_APPLY, DATE_START, DATE_END, TOSEN_NO, ML_STATUS FROM APPLY_DATA2 " & "WHERE ID IS NOT NULL "

                    If MLStatus.Text <> "指定なし" Then
                        Where = Where & AndWhere & " ML_STATUS=@ML_STATUS"
                        Params("@ML_STATUS") = MLStatus.Text
                    End If

                    If Cb_MailAddress.Text <> "指定なし" Then
                        Where = Where & AndWhere & " MAIL_ADDRESS=@MAIL_ADDRESS"
                        Params("@MAIL_ADDRESS") = Cb_MailAddress.Text
                    End If

                    ' "未確認" (unconfirmed) maps to a NULL RESULT instead of a literal match.
                    If Tousen.Text = "未確認" Then
                        Where = Where & AndWhere & " (RESULT is NULL) "
                    ElseIf Tousen.Text <> "指定なし" Then
                        Where = Where & AndWhere & " RESULT=@RESULT"
                        Params("@RESULT") = Tousen.Text
                    End If

                    If SearchColumn.Text <> "指定なし" Then
                        If KeyWord.Text = "" Then
                            MsgBox("キーワードを選択してください")
                            Exit Sub

                        ElseIf SearchColumn.Text = "ホテル名" Then
                            Where = Where & AndWhere & " SHOP like '%' || @KEYWORD || '%'"
                            Params("@KEYWORD") = KeyWord.Text
                        ElseIf SearchColumn.Text = "懸賞内容" Then
                            Where = Where & AndWhere & " PRESENT_NAME like '%' || @KEYWORD || '%'"
                            Params("@KEYWORD") = KeyWord.Text
                        ElseIf SearchColumn.Text = "コメント" Then
                            Where = Where & AndWhere & " BIKO like '%' || @KEYWORD || '%'"
                            Params("@KEYWORD") = KeyWord.Text
                        End If

                    End If

                    If Combo_MLorKekka.Text = "当選結果発表日より" Then
                        ' The day count is bound as text and joined into a SQLite modifier. For
                        ' example, "7" becomes '-7 DAYS', which keeps rows at or before seven days
                        ' ago. Both modes share @DAYS, and only one mode can match the combo text.
                        Where = Where & AndWhere & " DATE_TOSEN_RESULT_MAIL_ARRIVE <=  DATETIME('NOW', '-' || @DAYS || ' DAYS')"
                        Params("@DAYS") = Combo_After_Oubo.Text
                    End If
                    If Combo_MLorKekka.Text = "応募期間終了日より" Then
                        Where = Where & AndWhere & " DATE_END <= DATETIME('NOW', '-' || @DAYS || ' DAYS')"
                        Params("@DAYS") = Combo_After_Oubo.Text
                    End If
                    If Combo_Kikan.Text = "受付開始～終了" Then
                        ' The To date gets " 23:59:59" appended so the whole last day is included.
                        ' For example, 2012/03/31 becomes '2012-03-31 23:59:59'. Dates are
                        ' inserted as text literals, not parameters.
                        Where = Where & AndWhere & " DATE_START >= '" & Date.Parse(DateTimePicker1.Text).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                        Where = Where & AndWhere & "DATE_END <= '" & Date.Parse(DateTimePicker2.Text).ToString("yyyy-MM-dd") & " 23:59:59'"
                    End If
                    If Combo_Kikan.Text = "応募日" Then
                        Where = Where & AndWhere & " DATE_APPLY >='" & Date.Parse(DateTimePicker1.Text).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                        Where = Where & AndWhere & " DATE_APPLY <= '" & Date.Parse(DateTimePicker2.Text).ToString("yyyy-MM-dd") & " 23:59:59'"
                    End If
                    If Combo_Kikan.Text = "当選メール到着日" Then
                        Where = Where & AndWhere & " DATE_TOSEN_RESULT_MAIL_ARRIVE >='" & Date.Parse(DateTimePicker1.Text).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                        Where = Where & AndWhere & " DATE_TOSEN_RESULT_MAIL_ARRIVE <= '" & Date.Parse(DateTimePicker2.Text).ToString("yyyy-MM-dd") & " 23:59:59'"
                    End If

                    ' The count query uses the same WHERE clause and parameters as the data query,
                    ' so it counts exactly the rows that will be loaded.
                    Command = Connection.CreateCommand
                    Command.CommandText = "SELECT COUNT(ID) FROM APPLY_DATA2 " + " WHERE ID IS NOT NULL " & Where
                    For Each Param As KeyValuePair(Of String, Object) In Params
                        Command.Parameters.AddWithValue(Param.Key, Param.Value)
                    Next

                    Dim maecount = Command.ExecuteReader 'maecountにsqlの内容を代入
                    ' COUNT returns a single row, so the loop assigns count once.
                    While maecount.Read = True 'maecountの行を走査するwhile文

                        count = Integer.Parse(maecount(0).ToString)

                    End While
                    maecount.Close()

                    ' This is only a warning: the full result is still loaded afterward.
                    If count >= 10000 Then
                        MsgBox("データが10000件以上あります。条件を絞り込んでください")
                    End If

                    ' A new command is created because the previous one already holds the
                    ' parameters, and adding them again would duplicate them.
                    Command = Connection.CreateCommand
                    Command.CommandText = sqlString + Where
                    For Each Param As KeyValuePair(Of String, Object) In Params
                        Command.Parameters.AddWithValue(Param.Key, Param.Value)
                    Next
                    Debug.Print(sqlString + Where)
                    Dim DA As New SQLiteDataAdapter(Command)
                    ' The table is cleared first so Fill replaces the previous result instead of
                    ' adding to it.
                    Table.Clear()
                    DA.Fill(Table)
                    BindingSource1.DataSource = Table

                    DataGridView1.Visible = True
                    DataGridView1.DataSource = BindingSource1


                    ' The headers assume column 0 comes before the 12 selected fields, so indexes
                    ' 1 to 12 follow the SELECT order from ID to ML_STATUS.
                    DataGridView1.Columns(0).HeaderText = ""
                    DataGridView1.Columns(1).HeaderText = "NO"
                    DataGridView1.Columns(2).HeaderText = "ホテル名"
                    DataGridView1.Columns(3).HeaderText = "プレゼント内容"
                    DataGridView1.Columns(4).HeaderText = "結果"
                    DataGridView1.Columns(5).HeaderText = "備考"
                    DataGridView1.Columns(6).HeaderText = "URL"
                    DataGridView1.Columns(7).HeaderText = "MailAddress"
                    DataGridView1.Columns(8).HeaderText = "応募日"
                    DataGridView1.Columns(9).HeaderText = "受付開始"
                    DataGridView1.Columns(10).HeaderText = "受付終了"
                    DataGridView1.Columns(11).HeaderText = "受付番号"
                    DataGridView1.Columns(12).HeaderText = "ﾒﾙﾏｶﾞ"

                    DataGridView1.Columns(0).Width = 40
                    DataGridView1.Columns(1).Width = 30
                    DataGridView1.Columns(2).Width = 200
                    DataGridView1.Columns(3).Width = 300
                    DataGridView1.Columns(12).Width = 80

                    DataGridView1.Columns(4).Visible = False
                    DataGridView1.Columns(6).Visible = False
                    DataGridView1.Columns(8).Visible = False
                    DataGridView1.Columns(9).Visible = False
                    DataGridView1.Columns(10).Visible = False
                    DataGridView1.Columns(11).Visible = False

                    DataGridView1.Columns(0).ReadOnly = False

                    DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    DataGridView1.AllowUserToAddRows = False


                    ' After this loop, only column 0 and the BIKO column (5) remain editable.
                    For i As Integer = 1 To 12
                        DataGridView1.Columns(i).ReadOnly = True
                    Next

                    DataGridView1.Columns(5).ReadOnly = False
                    ' A NULL ML_STATUS is shown as "ON" in the grid.
                    DataGridView1.Columns(12).DefaultCellStyle.NullValue = "ON"

                    ' The count is taken after AllowUserToAddRows is turned off, so the grid's
                    ' new-row placeholder is not counted.
                    Kensu.Text = "対象件数：" & DataGridView1.RowCount & " 件"
                    Kensu2.Text = DataGridView1.RowCount

                    Debug.Print("対象件数  :" & DataGridView1.RowCount)

                Else
                    MsgBox("条件を正しく設定してください")
                End If
                '------------------------------------------------------------------------------

                Btn_Search.Visible = True


            Catch
                ' Any exception from the query or the grid setup ends here with a generic "エラー"
                ' (error) box and the button shown again.
                Btn_Search.Visible = True
                MsgBox("エラー")
            End Try

        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SearchColumn_SelectedIndexChanged(sender As Object, e As EventArgs)


        ' Shows the keyword box only when a search column is chosen, and shows the placeholder
        ' rectangle otherwise.
        If SearchColumn.Text = "指定なし" Then
            KeyWord.Visible = False
            Rect_KeyWord.Visible = True
        Else
            KeyWord.Visible = True
            Rect_KeyWord.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Choosing "指定なし" clears the keyword, so the both-or-neither keyword checks pass. The
    ''' placeholder rectangle is then placed at a fixed position and size.
    ''' </summary>
    Private Sub SearchColumn_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchColumn.SelectedIndexChanged
        If SearchColumn.Text = "指定なし" Then
            KeyWord.Text = ""
            Rect_KeyWord.Visible = True
            Rect_KeyWord.Left = 690
            Rect_KeyWord.Top = 75
            Rect_KeyWord.Width = 135
            Rect_KeyWord.Height = 20
        Else
            Rect_KeyWord.Visible = False
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Resets the filter controls with SetNoChoice, and clearing Table empties the bound grid.
    ''' </summary>
    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetNoChoice()
        Table.Clear()
    End Sub

    Private Sub Combo_MLorKekka_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' When no mode is chosen, a placeholder rectangle of fixed size takes the place of the
        ' day-count combo.
        If Combo_MLorKekka.Text = "指定なし" Then
            Combo_After_Oubo.Visible = False
            Rect_Combo_After_Oubo.Visible = True
            Rect_Combo_After_Oubo.Left = 424
            Rect_Combo_After_Oubo.Top = 75
            Rect_Combo_After_Oubo.Width = 135
            Rect_Combo_After_Oubo.Height = 21
        Else
            Combo_After_Oubo.Visible = True
            Rect_Combo_After_Oubo.Visible = False
        End If
    End Sub

End Class
