' Lists the mail folder files of a mail client, lets the user pick one, scans the picked file
' message by message, and runs the filter and date controls around that scan. CreateMailFolderList
' finds the client's folder through the current user's registry identity and stores the path in
' LabelForInfo1.Text. ApplyMail_Start later reads that path, so the list must be built before a
' scan starts. The scan works on a copy of the file next to the executable and deletes the copy at
' the end. Stop buttons set AplyMailChk or TosenMailChk to "1"; the scan loop polls AplyMailChk
' between messages. Controls whose text is "指定なし" count as having no condition, and their Rect_
' placeholder shapes are shown in place of the real inputs.
Imports System.Data.SQLite
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When a real choice is made, the interval choices 1 to 20 are added and the placeholder is
    ''' hidden at fixed bounds. Choosing "指定なし" clears the list and the typed text and shows the
    ''' placeholder again.
    ''' </summary>
    Private Sub Combo_MLorKekka_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo_MLorKekka.SelectedIndexChanged

        If Me.Combo_MLorKekka.Text <> "指定なし" Then
            Combo_After_Oubo.Items.Add("1")
            Combo_After_Oubo.Items.Add("2")
            Combo_After_Oubo.Items.Add("3")
            Combo_After_Oubo.Items.Add("4")
            Combo_After_Oubo.Items.Add("5")
            Combo_After_Oubo.Items.Add("10")
            Combo_After_Oubo.Items.Add("15")
            Combo_After_Oubo.Items.Add("20")

            Rect_Combo_After_Oubo.Visible = False
            Rect_Combo_After_Oubo.Left = 481
            Rect_Combo_After_Oubo.Top = 79
            Rect_Combo_After_Oubo.Width = 135
            Rect_Combo_After_Oubo.Height = 21

        Else
            Combo_After_Oubo.Items.Clear()
            Combo_After_Oubo.Text = ""

            Rect_Combo_After_Oubo.Visible = True

        End If


    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Fills TargetCombo with the base names of the .dbx files in the client folder and preselects
    ''' the folder saved in My.Settings for that combo. If the folder is missing, the scan buttons
    ''' and Combo_ML_Folder3 are disabled instead.
    ''' </summary>
    Private Sub CreateMailFolderList(ByRef TargetCombo As System.Windows.Forms.ComboBox)

        ' These untyped variables hold late-bound COM objects and the array that EnumKey writes
        ' back.
        Dim AccountKey, IdentitiesKey, d, files, file

        Dim MailFolderName As String = ""

        Dim DefFolder As String = ""

        Dim fso, wsn

        Dim CntNonExcept As Integer = 0

        Dim ExceptList As String()
        ' A folder is dropped only when its whole name before ".dbx" matches one of these nine
        ' entries exactly.
        ExceptList = New String(8) {"Folders", "Offline", "Pop3uidl", "Search Folder", _
        "red", "送信済みアイテム", "削除済みアイテム", "下書き", "送信トレイ"}

        Dim FolderArry(100) As String

        Dim SelectedIndexNum As Integer = 0

        ' The saved default is chosen by the combo's Name. For any other name DefFolder stays "",
        ' and index 0 is selected unless a later match changes it.
        If TargetCombo.Name = "Combo_ML_Folder" Then
            DefFolder = My.Settings.FolderOubo.ToString
        ElseIf TargetCombo.Name = "Combo_ML_Folder3" Then
            DefFolder = My.Settings.FolderTousen.ToString

        '2014.08.06
        ElseIf TargetCombo.Name = "Combo_ML_Folder2" Then
            DefFolder = My.Settings.FolderOubo2.ToString
        ElseIf TargetCombo.Name = "Combo_ML_Folder4" Then
            DefFolder = My.Settings.FolderTousen2.ToString
        End If
        '--------------------------------------------------------------------

        fso = CreateObject("Scripting.FileSystemObject")

        wsn = CreateObject("WScript.Network")

        'レジストリアクセス
        '****************************CURRENT　USER**************************

        Dim objReg, CompName

        CompName = "."

        ' "." addresses the local computer. StdRegProv gives registry access through WMI.
        objReg = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & CompName & "\root\default:StdRegProv")

        IdentitiesKey = "Identities"

        ' &H80000001 is HKEY_CURRENT_USER. EnumKey writes the subkey names under Identities into
        ' AccountKey through its output argument.
        objReg.EnumKey(&H80000001, IdentitiesKey, AccountKey)

        ' The last non-empty identity key wins when more than one exists. Without the Identities
        ' key AccountKey stays empty and the mail folder is not found.
        If AccountKey IsNot Nothing Then
            For Each d In AccountKey
                If d <> "" Then
                    MailFolderName = d
                End If
            Next
        End If

        ' The path ends in a backslash because ApplyMail_Start appends the folder name and ".dbx"
        ' directly to it.
        Dim OEFolder = "C:\Documents and Settings\" & wsn.UserName & "\Local Settings\Application Data\Identities\" & MailFolderName & "\Microsoft\Outlook Express\"

        ' LabelForInfo1.Text is where ApplyMail_Start reads this path from, so the label must not
        ' be cleared between the two calls.
        LabelForInfo1.Text = OEFolder


        '-----------------------------------------------------------------------------------------------------------------------------------

        If System.IO.Directory.Exists(OEFolder) = True Then
            Lamp1.Visible = True

            files = fso.GetFolder(OEFolder).Files


            CntNonExcept = 0
            For Each file In files

                ' InStr is 1-based and returns 0 when the text is absent. For "Inbox.dbx" it
                ' returns 6, so Left(name, 5) gives "Inbox".
                If InStr(file.name, ".dbx") > 0 Then
                    If Array.IndexOf(ExceptList, Strings.Left(file.name, InStr(file.name, ".dbx") - 1)) = -1 Then
                        If Strings.Left(file.name, InStr(file.name, ".dbx") - 1) = DefFolder Then
                            ' The index is the folder's position in the filtered list, not in the
                            ' directory. With Inbox.dbx, Folders.dbx and Shop.dbx and a saved
                            ' default of "Shop", Inbox gets 0 and Folders is skipped. Shop gets 1,
                            ' so SelectedIndexNum becomes 1.
                            SelectedIndexNum = CntNonExcept
                        End If
                        ' This prefix test also drops names such as "Search Folder 2", which the
                        ' exact ExceptList match would let through.
                        If Strings.Left(file.name, Len("Search Folder")) <> "Search Folder" Then

                            Debug.Print("filename=" & file.name)
                            ' FolderArry starts with 101 empty slots and is cut to the files
                            ' found. If no file qualifies, it is emptied below.
                            ReDim Preserve FolderArry(CntNonExcept)
                            FolderArry(CntNonExcept) = Strings.Left(file.name, InStr(file.name, ".dbx") - 1)
                            CntNonExcept = CntNonExcept + 1
                        End If
                    End If
                End If

            Next

            Debug.Print(MailFolderName)
            ' SelectedIndex -1 leaves the combo with no selection, which suits an empty data
            ' source.
            If CntNonExcept = 0 Then ReDim FolderArry(-1) : SelectedIndexNum = -1

            TargetCombo.DataSource = FolderArry
            TargetCombo.SelectedIndex = SelectedIndexNum


            ' DropDownList stops typing, so only names that exist as files can be chosen.
            TargetCombo.DropDownStyle = ComboBoxStyle.DropDownList

        Else
            MsgBox("OutLookExpressを使用していないので当選メール検索機能はご利用になれません")
            Me.Button4.Enabled = False
            Me.Button5.Enabled = False
            Combo_ML_Folder3.Enabled = False
            Lamp1.Visible = False

            With Me.OvalShape2
                .Visible = True
                .Left = 6
                .Top = 20
            End With


        End If


        '--------------------------------------------------------------------

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The saved value becomes DefFolder for Combo_ML_Folder3 the next time
        ' CreateMailFolderList fills it.
        My.Settings.FolderTousen = Combo_ML_Folder3.Text


    End Sub



    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub Form1_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StyleChanged

    End Sub

    Private Sub Combo_ML_Folder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OvalShape2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OvalShape1.Click

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Each tick flips Lamp1's visibility, which makes it blink while the timer runs.
        If Lamp1.Visible = True Then
            Lamp1.Visible = False
        ElseIf Lamp1.Visible = False Then
            Lamp1.Visible = True
        End If


    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Combo_Kikan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This stop flag is polled between messages by the loop in ApplyMail_Start.
        AplyMailChk.Text = "1"
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TosenMailChk.Text = "1"
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Debug.Print(DataGridView1.CurrentCell.Value & " " & DataGridView1.CurrentCell.ColumnIndex)
    End Sub

    Private Sub Button_ML_Cancel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)

    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Rect_KeyWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


    End Sub

    Private Sub DataGridView1_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Debug.Print("end2")
        Debug.Print(DataGridView1.CurrentCell.ColumnIndex)


        ' Leaving column 5 writes the grid's changes back to SQLite. The command builder derives
        ' the UPDATE from the adapter's select command, Command.
        If DataGridView1.CurrentCell.ColumnIndex = 5 Then

            Dim Da1 As New SQLiteDataAdapter(Command)
            Dim Cb As New SQLiteCommandBuilder(Da1)
            Cb.GetUpdateCommand()


            Da1.Update(BindingSource1.DataSource)
            Da1.Update(BindingSource1.DataSource)

        End If


    End Sub

    Private Sub Button_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)



    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Search_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Search.Click


    End Sub
    ''' <summary>
    ''' Appends one summary line to the Shift_JIS log at LogDir.Text after walking every message of
    ''' the copied MLFolder file. Messages with a fixed subject are counted, and their labelled
    ''' fields are read from the body.
    ''' </summary>
    Private Sub ApplyMail_Start(ByVal MLFolder As String, ByVal GaitoNashi As Boolean)

        Dim FileNum As Integer = FreeFile()
        Dim CurrentAdr As Integer
        Dim MsgStartAdr As Integer
        Dim FileSize As Long
        Dim FinishFlg As Boolean

        Dim FirstCnt As Integer
        Dim MailMsg As String
        Dim Title As String
        Dim Body As String

        Dim ShopName As String
        Dim OuboKikan As String

        Dim PresentName As String
        Dim UketsukeNo As String
        Dim stwFileStream As StreamWriter


        Dim IsDataEmpty As Boolean

        Dim strTargetMlFolder As String = ""
        IsDataEmpty = False


        Dim ConConc = New SQLiteConnection

        AplyMailChk.Text = "0"
        OvalShape1.Visible = True

        Rect_DateTimePicker1.Visible = False
        Rect_DateTimePicker2.Visible = False


        ' A log file held open elsewhere stops the scan before anything is copied or opened.
        If CheckFileUsing(LogDir.Text) Then
            MessageBox.Show("記録用ファイルが開かれています。閉じて下さい。")
            Exit Sub
        End If


        Try


            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            ' True opens the log in append mode, so each scan adds a line rather than replacing
            ' the file.
            stwFileStream = New StreamWriter(LogDir.Text, True, enc)

            Dim GetCnt As Integer
            Dim TousenCnt As Integer

            GetCnt = 0
            TousenCnt = 0


            strTargetMlFolder = System.AppDomain.CurrentDomain.BaseDirectory

            ' The copy is made in the application's base directory with overwrite on. Every later
            ' read of FileNum works on this copy, not the client's live file.
            IO.File.Copy(LabelForInfo1.Text & MLFolder & ".dbx", strTargetMlFolder & MLFolder & ".dbx", True)

            Debug.Print(LabelForInfo1.Text)
            Debug.Print(System.AppDomain.CurrentDomain.BaseDirectory)

            ConConc.ConnectionString = SetConnectionString()

            ConConc.Open()


            '--------------------------------------------------------------------

            FinishFlg = False

            FileSize = 0

            ' StartMailMsgAccess opens the copy on FileNum, fills FileSize and IsDataEmpty through
            ' ByRef, and returns the position of the first message.
            CurrentAdr = StartMailMsgAccess(FileNum, FileSize, MLFolder, strTargetMlFolder, IsDataEmpty)
            MsgStartAdr = CurrentAdr
            FirstCnt = 1

            Do While FinishFlg = False
                ' DoEvents lets a stop click change AplyMailChk during the loop. The flag only
                ' ends the loop after the current message has been processed.
                System.Windows.Forms.Application.DoEvents()
                If AplyMailChk.Text = "1" Then
                    FinishFlg = True
                End If

                MailMsg = GetOneMsg(CurrentAdr, FileNum, 10, FileSize)
                Title = GetTitle(MailMsg)

                Debug.Print(FirstCnt & " mail title=" & Title)

                Body = GetBody(MailMsg)

                ' Only mails with this exact subject are parsed. Every field comes from
                ' GetPointData looking up a bracketed label in the body.
                If Title = "【楽天市場】プレゼント応募ご確認" Then

                    ShopName = GetPointData("[ショップ名]", Body)
                    Debug.Print(ShopName)

                    PresentName = GetPointData("[商品名]", Body)
                    OuboKikan = GetPointData("[応募期間]", Body)
                    ' The period is split on "～" into start and end parts. A part that
                    ' DateTime.Parse rejects throws, which ends the scan in the Catch below.
                    Dim OuboKikanFrom As String = SplitDataByLetter("From", "～", OuboKikan)
                    Dim OuboKikanTo As String = SplitDataByLetter("To", "～", OuboKikan)
                    UketsukeNo = GetPointData("[受付番号]", Body)
                    Dim OuboDate As String = GetPointData("[日時]", Body)


                    Debug.Print("ShopName='" & ShopName)
                    Debug.Print("PresentName='" & PresentName & "'")
                    Debug.Print("OuboKikanFrom='" & OuboKikanFrom & "'")
                    Debug.Print("OuboKikanTo='" & OuboKikanTo & "'")
                    Debug.Print("UketsukeNo='" & UketsukeNo & "'")
                    Debug.Print("OuboDate='" & OuboDate & "'")


                    '-----------------------------------------------
                    GetCnt = GetCnt + 1
                End If
                System.Windows.Forms.Application.DoEvents()

                ' The next message is searched for from 12 bytes past the current start, and that
                ' result becomes the base for the following search.
                CurrentAdr = GetSentoOfMsg(FileNum, MsgStartAdr + 12, FileSize)
                MsgStartAdr = CurrentAdr

                ' The scan ends when the next position reaches FileSize, or is 0.
                If CurrentAdr >= FileSize Then
                    FinishFlg = True

                End If
                If CurrentAdr = 0 Then
                    FinishFlg = True
                End If

                FirstCnt = FirstCnt + 1


            Loop


            FileClose(2)
            ' FileNum is the file number from FreeFile above.
            FileClose(FileNum)

            Debug.Print("done")
            ConConc.Close()


            Rect_DateTimePicker1.Visible = True
            Rect_DateTimePicker2.Visible = True

            IO.File.Delete(strTargetMlFolder & MLFolder & ".dbx")

            ' The line holds the time, the number of matching mails (GetCnt) and TousenCnt.
            stwFileStream.Write(System.DateTime.Now & " 受付NO取得数:" & GetCnt & " 該当プレゼント数:" & TousenCnt & vbCrLf)
            stwFileStream.Close()

        Catch ex As Exception

            ' Nothing is logged for a failed scan; the log, the database and the folder copy are closed.
            If stwFileStream IsNot Nothing Then stwFileStream.Close()
            ConConc.Close()
            FileClose(FileNum)
            MsgBox("エラーが発生しました")
            Rect_DateTimePicker1.Visible = True
            Rect_DateTimePicker2.Visible = True

            IO.File.Delete(strTargetMlFolder & MLFolder & ".dbx")

        End Try

    End Sub


    ''' <summary>
    ''' Returns "OE" when the default value of HKLM\SOFTWARE\Clients\Mail is "Outlook Express",
    ''' otherwise "". The return type is untyped, so callers get an Object.
    ''' </summary>
    Private Function ChkMailer()

        Dim strMail As String = ""
        Dim InstalledMailer As String = ""

        Const keyPath As String = "SOFTWARE\Clients\Mail"
        Const valueName As String = ""
        Dim objKey As Microsoft.Win32.RegistryKey

        objKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPath)
        strMail = objKey.GetValue(valueName)
        objKey.Close()

        Debug.Print(strMail)

        If strMail = "Outlook Express" Then
            InstalledMailer = "OE"
        End If

        Return InstalledMailer

    End Function
    Private Sub Button_ApplyMail_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Timer3 is paused while the search runs and re-enabled after it. The search is skipped
        ' when Kensu2 is "0", which Button_Cancel_Cond_Click sets.
        HideTab2()
        Me.Timer3.Enabled = False

        Debug.Print("対象件数=" & Me.DataGridView1.RowCount)

        If Me.Kensu2.Text <> "0" Then
            Call Search_Click(sender, e)
        End If

        Me.Timer3.Enabled = True

        ShowTab2()


    End Sub

    ''' <summary>
    ''' Returns the part of MailBody before ("From") or after ("To") the first ItemToSplit,
    ''' reformatted as "yyyy-MM-dd HH:mm:ss". An empty body or separator, or a missing separator
    ''' that leaves an unparsable empty part, gives "" or an exception respectively.
    ''' </summary>
    Private Function SplitDataByLetter(ByVal FromOrTo As String, ByVal ItemToSplit As String, ByRef MailBody As String)
        Dim ReturnItem As String = ""

        If MailBody <> "" And ItemToSplit <> "" Then

            Dim DataFromSplit As String = ""

            If FromOrTo = "From" Then

                If InStr(1, MailBody, ItemToSplit) > 0 Then
                    DataFromSplit = Trim(Strings.Left(MailBody, InStr(1, MailBody, ItemToSplit) - 1))
                End If
            ElseIf FromOrTo = "To" Then
                If InStr(1, MailBody, ItemToSplit) > 0 Then
                    ' With the separator at position 11 of a 23-character text, Right takes 23 -
                    ' 11 = 12 characters, which is everything after the separator.
                    DataFromSplit = Trim(Strings.Right(MailBody, Len(MailBody) - InStr(1, MailBody, ItemToSplit)))
                End If
            End If

            Dim dtm As New Date

            Try
                dtm = DateTime.Parse(DataFromSplit)
                ReturnItem = dtm.ToString("yyyy-MM-dd HH:mm:ss")

            Catch ex As Exception
                ' The ApplicationException replaces the parse error, so callers see one message
                ' for any bad date text.
                Throw New ApplicationException("メール内日付データに誤りがあります")

            End Try

        End If

        Return ReturnItem

    End Function

    Private Sub Combo_Kikan_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Kikan.SelectedIndexChanged

        ' With no period condition, both pickers are hidden and placeholders are drawn at their
        ' fixed bounds. Any other choice shows the pickers again.
        If Combo_Kikan.Text = "指定なし" Then
            DateTimePicker1.Visible = False
            DateTimePicker2.Visible = False
            Rect_DateTimePicker1.Visible = True
            Rect_DateTimePicker2.Visible = True
            Rect_DateTimePicker1.Left = 294
            Rect_DateTimePicker1.Top = 72
            Rect_DateTimePicker1.Width = 132
            Rect_DateTimePicker1.Height = 20
            Rect_DateTimePicker2.Left = 294
            Rect_DateTimePicker2.Top = 91
            Rect_DateTimePicker2.Width = 132
            Rect_DateTimePicker2.Height = 20
        Else
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Rect_DateTimePicker1.Visible = False
            Rect_DateTimePicker2.Visible = False

        End If

    End Sub

    Private Sub Button_Cancel_Cond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel_Cond.Click

        ' Every filter returns to "指定なie" sentinel text, Table is emptied and both counters show
        ' zero. Kensu2 "0" also makes Button_ApplyMail_Start_Click skip its search.
        MLStatus.Text = "指定なし"
        Tousen.Text = "指定なし"
        Combo_Kikan.Text = "指定なし"
        Combo_MLorKekka.Text = "指定なし"
        SearchColumn.Text = "指定なし"
        Table.Clear()
        Kensu.Text = "対象件数： 0 件"
        Kensu2.Text = "0"
        Cb_MailAddress.Text = "指定なし"

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub KeyWord_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyWord.TextChanged

    End Sub

    Private Sub KeyWord_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles KeyWord.Validating
        With KeyWord
            ' The checks only show warnings and leave e.Cancel unset, so the text is kept and
            ' focus still moves. The length limit accepts at most 39 characters.
            If InStr(.Text, "'") > 0 Or InStr(.Text, "?") > 0 Or InStr(.Text, "&") > 0 Or InStr(.Text, "=") > 0 Or InStr(.Text, "%") > 0 Then
                MsgBox("受け付ける事の出来ない記号があります(' ? & = % )")
            End If
            If .Text.Length >= 40 Then
                MsgBox("キーワードは40文字以内でお願いいたします")
            End If
            If .Text = "" Then
                MsgBox("キーワードがありません")

            End If

        End With

    End Sub

    Private Sub Search_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Search.Validated


    End Sub

    Private Sub Search_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Btn_Search.Validating


    End Sub
    Private Sub DateTimePicker2_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.Validated


    End Sub

    Private Sub DateTimePicker2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.Validated


    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

        ' The pickers' display strings are compared, not their Value dates, and a wrong order only
        ' produces debug output.
        If DateTimePicker1.Text > DateTimePicker2.Text Then
            Debug.Print("期間開始のほうが期間終了より後になっています")

        End If


    End Sub

    Private Sub DateTimePicker1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.Validated


    End Sub

    Private Sub DateTimePicker1_ValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged


    End Sub

    Private Sub Button_ApplyMail_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AplyMailChk.Text = "1"
    End Sub

    Private Sub Button_Tosen_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tosen_Start.Click


    End Sub

    Private Sub Timer1_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Alternates t2's background between White and Gold on each tick. Any other colour is left
        ' unchanged, so blinking starts only from one of these two.
        If t2.BackColor = Color.White Then
            t2.BackColor = Color.Gold
            t2.Refresh()
        ElseIf t2.BackColor = Color.Gold Then
            t2.BackColor = Color.White
            t2.Refresh()
        End If

    End Sub


    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' Flips Lamp2's visibility on each Timer2 tick.
        If Lamp2.Visible = True Then
            Lamp2.Visible = False
        ElseIf Lamp2.Visible = False Then
            Lamp2.Visible = True
        End If


    End Sub

    Private Sub Button_Tosen_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tosen_Stop.Click

        ' Sets the stop flag for the winning-mail search, following the same pattern as
        ' AplyMailChk.
        TosenMailChk.Text = "1"

    End Sub

End Class
