' Records prize-lottery results in a SQLite table and drives a late-bound browser object through
' two web forms: a mailing-list unsubscribe page, and an ID and password page followed by a
' next-step link. RegistTousenNo finds unresolved application rows by present name and an optional
' period. It decides a result from the winning number and the row's receipt number, then writes
' that result back using the same filter. Query values are bound through SetDataForInsert in
' placeholder order. The web methods fill inputs by name, click, and pause with WasteTime and
' WaitLoop between steps.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 1 when the winning number appears inside the matched receipt number, otherwise 0.
    ''' Ct2 is the caller's running total and rises by one for every matched row, while Ct counts
    ''' only this call. The period filter applies only when both bounds are non-empty, and only rows
    ''' whose TOSEN_NO is still empty or NULL are touched, so a repeat call for the same name
    ''' matches nothing.
    ''' </summary>
    Private Function RegistTousenNo(ByRef Ct2 As Integer, ByVal SearchBy As String, ByVal PresentName As String, ByVal OuboKikanFrom _
                                    As String, ByVal OuboKikanTo As String, ByVal TousenNo As String, _
                                    ByVal TourakuMailArrival As String, ByRef Connection As System.Data.SQLite.SQLiteConnection)
        Dim Command As System.Data.SQLite.SQLiteCommand
        Dim Where As String
        Dim ResultSet As System.Data.SQLite.SQLiteDataReader
        Dim RowsUpdated As Integer
        Dim Ct As Integer = 0
        Dim RegExe As Byte = 0
        Dim UketukeNo As String = ""
        Dim UpdateResult As String = "非当選"

        Where = ""
        Command = Connection.CreateCommand

        If OuboKikanFrom = "" Or OuboKikanTo = "" Then
            ' Placeholders are positional, so values are added in this exact order: the name three
            ' times, its length, then the name again. For example, the name "ABC" matches a
            ' confirm value of "ABC-2" because its first 3 characters equal the name.
            Where = " WHERE (PRESENTNAME_APPPG =? or PRESENT_NAME =? or PRESENT_NAME2 =? or SUBSTR(PRESENT_NAME_IN_CONFIRM, 1, ? ) = ?) and (TOSEN_NO = '' or TOSEN_NO  is NULL) "
            Command.CommandText = "SELECT ID, UKETSUKE_NO FROM APPLY_DATA2 " & Where

            Command.Parameters.Clear()
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            ' The length passes through the String parameter of SetDataForInsert, so it is bound
            ' as text such as "3".
            SetDataForInsert(Len(PresentName), Command)
            SetDataForInsert(PresentName, Command)
        Else
            Where = " WHERE (PRESENTNAME_APPPG =? or PRESENT_NAME =? or PRESENT_NAME2 =? or SUBSTR(PRESENT_NAME_IN_CONFIRM, 1, ? ) = ?) and " & _
                    " DATE_START=? and  DATE_END=? and (TOSEN_NO = '' or TOSEN_NO  is NULL) "
            Command.CommandText = "SELECT ID, UKETSUKE_NO FROM APPLY_DATA2 " & Where

            Command.Parameters.Clear()
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(Len(PresentName), Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(OuboKikanFrom, Command)
            SetDataForInsert(OuboKikanTo, Command)
        End If

        ResultSet = Command.ExecuteReader

        Do While ResultSet.Read
            Ct = Ct + 1
            Ct2 = Ct2 + 1

            ' Only the last row's receipt number survives the loop; the result chosen below comes
            ' from that row and is written to every matched row.
            UketukeNo = ResultSet.Item(1).ToString
        Loop
        ResultSet.Close()
        If Ct >= 1 Then

            ' For example, TousenNo "123" and UketukeNo "A12345" make InStr return 2, so the
            ' result is 当選 and the return value becomes 1. The later checks run in order, so an
            ' empty receipt number overrides everything with 受付NOなし.
            If TousenNo <> "" And InStr(1, UketukeNo, TousenNo) > 0 Then
                UpdateResult = "当選"
                RegExe = RegExe + 1
            End If
            If TousenNo = "" Then
                UpdateResult = "確認不可"
            End If
            If UketukeNo = "" Then
                UpdateResult = "受付NOなし"
            End If

            ' A fresh command starts with no parameters. The four SET values go first, then the
            ' WHERE values in the same order as the SELECT, with the period pair only when both
            ' bounds are set, so the UPDATE hits the same rows.
            Command.Dispose()
            Command = Connection.CreateCommand
            Command.CommandText = "UPDATE APPLY_DATA2 SET TOSEN_NO = ?,  " & _
                                  "RESULT = ?, SEARCHBY = ?, DATE_TOSEN_RESULT_MAIL_ARRIVE = ? " & Where

            SetDataForInsert(TousenNo, Command)
            SetDataForInsert(UpdateResult, Command)
            SetDataForInsert(SearchBy, Command)
            SetDataForInsert(TourakuMailArrival, Command)

            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(PresentName, Command)
            SetDataForInsert(Len(PresentName), Command)
            SetDataForInsert(PresentName, Command)
            If OuboKikanFrom <> "" And OuboKikanTo <> "" Then
                SetDataForInsert(OuboKikanFrom, Command)
                SetDataForInsert(OuboKikanTo, Command)
            End If
            RowsUpdated = Command.ExecuteNonQuery
            Debug.Print(RowsUpdated)

        End If
        If Ct > 1 Then
            Debug.Print("aaa")
        End If
        Debug.Print("ct=" & Ct)
        Command.Dispose()

        Return RegExe

    End Function

    ''' <summary>
    ''' Wraps one value in an unnamed parameter and appends it, so the order of the calls decides
    ''' which ? each value fills.
    ''' </summary>
    Private Sub SetDataForInsert(ByVal DataToSet As String, ByRef Command As System.Data.SQLite.SQLiteCommand)

        Dim Parameter As System.Data.SQLite.SQLiteParameter = _
        Command.CreateParameter()
        Parameter.Value = DataToSet
        Command.Parameters.Add(Parameter)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Reads column index 3, row index 3, so the grid must have at least four columns and four
        ' rows.
        Debug.Print(DataGridView1(3, 3).Value)

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens strURL, enters MailAddress into the unsubscribe form and submits it, then classifies
    ''' the resulting page: 0 completed, 1 address not on the list, 2 page not shown, 3 anything
    ''' else. The results of WaitLoop are not checked here.
    ''' </summary>
    Private Function GetMLPage(ByVal strURL As String, ByVal MailAddress As String, ByRef objIE As Object)

        Dim i As Integer
        Dim objElements As Object
        Dim objElement As Object
        Dim nNumOfForm As Integer
        Dim nSearchForm As Integer
        Dim i2 As Integer

        Dim nReturn As Byte

        objIE.Navigate(strURL)
        WasteTime(1)    'no reason

        WaitLoop(objIE, 3000)

        WasteTime(2)     'no reason

        Debug.Print("numOfForm" & objIE.Document.Forms.count)

        nSearchForm = 0
        nNumOfForm = objIE.document.forms.count - 1

        ' The first form whose text contains ■配信中止 is used; if none does, i2 stays 0 and the first
        ' form is used.
        For i = nSearchForm To nNumOfForm
            If InStr(objIE.Document.Forms(i).innertext, "■配信中止") > 0 Then
                Debug.Print("coming")
                i2 = i
                Exit For
            End If
        Next
        objElements = objIE.Document.Forms(i2)

        For Each objElement In objElements.GetElementsByTagName("INPUT")
            ' Only the spellings text and TEXT count as text inputs, while the field name EMAIL is
            ' compared case-insensitively.
            If objElement.GetAttribute("Type") = "text" Or objElement.GetAttribute("Type") = "TEXT" Then
                Debug.Print(MailAddress)
                If StrConv(objElement.Name, VbStrConv.Uppercase) = "EMAIL" Then
                    objElement.SetAttribute("value", MailAddress)
                End If

            End If
        Next


        For Each objElement In objElements.GetElementsByTagName("INPUT")
            If objElement.GetAttribute("Type") = "submit" Or _
              objElement.GetAttribute("Type") = "SUBMIT" Then
                ' The button value must match exactly, including the three spaces on each side,
                ' and only the first match is clicked.
                If objElement.GetAttribute("value") = "   配信中止   " Then
                    objElement.InvokeMember("click")
                    System.Windows.Forms.Application.DoEvents()

                    Debug.Print("Subscribe Canceled")
                    Exit For
                End If
            End If
        Next

        WasteTime(1) 'no reason
        WaitLoop(objIE, 3000)

        WasteTime(3)     'no reason
        ' The page texts are checked in order and the first match wins. If none matches, nReturn
        ' is 3, which is neither a completed unsubscribe nor a known failure.
        If GetTRInfo2(objIE, "配信停止の手続きが完了しました。") >= 1 Then

            nReturn = 0
        ElseIf GetTRInfo2(objIE, "入力されたアドレスは配信リストにありません。") >= 1 Then

            nReturn = 1
        ElseIf GetTRInfo2(objIE, "ページが表示できません") >= 1 Then

            nReturn = 2
        Else
            nReturn = 3
        End If

        Return nReturn


    End Function


    ''' <summary>
    ''' Fills the text input named U and the password input named P, with names compared
    ''' case-insensitively, then clicks the link whose image alt text is 次の手順にすすむ. Each stage
    ''' rescans for about 60 seconds, pausing with WasteTime and WaitLoop between scans.
    ''' </summary>
    Private Function SetDataToFormTravel(ByRef objIE As Object, ByVal UserName As String, ByVal PassWord As String)

        'Input ID and PW and submit.

        Dim objElements As Object
        Dim objElement As Object
        Dim ReturnVal As Byte
        Dim CommandExe As Byte
        Dim IDInputPageEncounteredErr As Boolean
        Dim IDPasswordSet As Boolean

        Dim dtStart As DateTime
        Dim sStatus As String
        Dim tsTimeElapsed As TimeSpan

        IDInputPageEncounteredErr = True 'At first loop taking place always and always comes back to loop start
        CommandExe = 0
        ReturnVal = 0
        IDPasswordSet = False
        dtStart = System.DateTime.Now()
        sStatus = ""


        ' The flag is never cleared, so both loops end only through Exit Do.
        Do While (IDInputPageEncounteredErr = True)

            For Each objElement In objIE.Document.GetElementsByTagName("INPUT")
                If StrConv(objElement.GetAttribute("Type"), VbStrConv.Uppercase) = "TEXT" Then
                    If StrConv(objElement.Name, VbStrConv.Uppercase) = "U" Then


                        objElement.SetAttribute("value", UserName)

                        WasteTime(2) 'no reason

                    End If
                Else
                    If StrConv(objElement.GetAttribute("Type"), VbStrConv.Uppercase) = "PASSWORD" Then
                        If StrConv(objElement.Name, VbStrConv.Uppercase) = "P" Then
                            objElement.SetAttribute("value", PassWord)
                            WasteTime(2) 'no reason
                            IDPasswordSet = True
                            ' The scan stops at the P field, so a U field placed after it in the
                            ' document is not filled on this pass.
                            Exit For
                        End If
                    End If
                End If
            Next

            ' While P is not found, a False from WaitLoop or more than 60 seconds since dtStart
            ' ends the loop with ReturnVal 1.
            If IDPasswordSet = False Then
                WasteTime(2) 'no reason
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    ReturnVal = 1
                    Exit Do
                End If
                WasteTime(2) 'no reason
            Else
                Exit Do
            End If
            tsTimeElapsed = System.DateTime.Now() - dtStart
            If tsTimeElapsed.TotalSeconds > 60 Then
                ReturnVal = 1
                Exit Do
            End If

        Loop

        tsTimeElapsed = System.DateTime.Now() - dtStart

        ' A timeout on the ID and password page is raised as an exception instead of being
        ' returned. After this point the function returns 0, or 1 when the next-step link does not
        ' appear or the wait after the click fails.
        If ReturnVal = 1 Then
            sStatus = "タイムアウト ID,PW入力画面"
            Throw New System.ApplicationException(sStatus)
        End If

        ' The next-step link is waited for in the same way, up to about 60 seconds.
        dtStart = System.DateTime.Now()
        Do While (IDInputPageEncounteredErr = True)

            For Each objElements In objIE.Document.GetElementsByTagName("A")

                ' An anchor qualifies when LeftSp applied to its trimmed inner HTML yields this
                ' image-tag prefix.
                If LeftSp(Trim(objElements.innerhtml), "<IMG alt=次の手順にすすむ src=", 0) = "<IMG alt=次の手順にすすむ src=" Then
                    ' This inner scan only stops at the P field and changes nothing; the click
                    ' below happens whatever it finds.
                    For Each objElement In objIE.Document.GetElementsByTagName("INPUT")

                        If StrConv(objElement.GetAttribute("Type"), VbStrConv.Uppercase) = "TEXT" Then
                            If StrConv(objElement.Name, VbStrConv.Uppercase) = "U" Then
                            End If
                        Else
                            If StrConv(objElement.GetAttribute("Type"), VbStrConv.Uppercase) = "PASSWORD" Then
                                If StrConv(objElement.Name, VbStrConv.Uppercase) = "P" Then
                                    Exit For
                                End If
                            End If
                        End If

                    Next
                    objElements.InvokeMember("click")


                    CommandExe = 1
                    Exit For

                End If
            Next

            ' After the click, a single wait decides the return value: 1 if WaitLoop returns
            ' False, otherwise 0. Without a click, the scan repeats after WasteTime(2) until 60
            ' seconds pass.
            If CommandExe = 1 Then

                WasteTime(2) 'no reason
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    ReturnVal = 1
                End If
                WasteTime(2) 'no reason
                Exit Do
            End If
            WasteTime(2) 'no reason
            tsTimeElapsed = System.DateTime.Now() - dtStart
            If tsTimeElapsed.TotalSeconds > 60 Then
                ReturnVal = 1
                Exit Do
            End If

        Loop

        Return ReturnVal

    End Function


End Class
