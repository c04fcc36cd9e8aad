Imports System.Data.SQLite
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

''' <summary>The entry-list jobs (M2-M7, M14) through the running Form1, on rows each test lays in exa1.db.</summary>
<Collection("Program")>
Public Class EntryListTests
    Private Shared ReadOnly Db As String = MailManagerRun.ConnectionString()
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Start runs before every test;
    ''' FolderChoiceIsSavedOnCloseAndReadAtNextStart keeps this window open for the rest.
    ''' </summary>
    Private ReadOnly form As Form = MailManagerRun.Start()

    ''' <summary>
    ''' Shows the list tab, clears the conditions (Button_Cancel_Cond), sets the period
    ''' 2011/1/1-2012/12/31 and makes APPLY_DATA2 hold only these rows (see Row).
    ''' </summary>
    Private Sub Fresh(ParamArray rows As Object()())
        ' MailFolderTests.Search leaves tab 1 selected, so the list tab is brought back first.
        OnUi(Sub() Control(Of TabControl)(form, "TabControl1").SelectedIndex = 0)
        ' Resets every filter and empties the list, as ClearConditionsResetsFiltersAndList checks,
        ' so a filter left by an earlier test cannot narrow this one.
        Click("Button_Cancel_Cond")
        ' The widest period a search accepts: SearchRefusesBadConditions shows that 2010/12/31 as
        ' From or 2013/1/1 as To is refused.
        Pick(New Date(2011, 1, 1), New Date(2012, 12, 31))
        Using c As New SQLiteConnection(Db)
            c.Open()
            Execute(c, "DELETE FROM APPLY_DATA2")
            For Each r As Object() In rows
                ' The values bind by position, so the array from Row must keep this column order.
                Execute(c, "INSERT INTO APPLY_DATA2 (SHOP, MAIL_ADDRESS, PRESENT_NAME, RESULT, ML_STATUS, BIKO, DATE_APPLY, DATE_START, DATE_END) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", r)
            Next
        End Using
    End Sub

    ''' <summary>One row's SHOP, MAIL_ADDRESS, PRESENT_NAME, RESULT, ML_STATUS, BIKO, DATE_APPLY, DATE_START, DATE_END.</summary>
    Private Shared Function Row(ByVal shop As String, Optional ByVal address As String = "taro@example.jp", Optional ByVal present As String = "Pen",
                                Optional ByVal result As String = Nothing, Optional ByVal ml As String = Nothing, Optional ByVal biko As String = Nothing,
                                Optional ByVal applied As String = Nothing, Optional ByVal start As String = Nothing, Optional ByVal [end] As String = Nothing) As Object()
        Return {shop, address, present, result, ml, biko, applied, start, [end]}
    End Function

    Private Function Db1(ByVal sql As String) As String
        Using c As New SQLiteConnection(Db), cmd As SQLiteCommand = c.CreateCommand()
            c.Open()
            cmd.CommandText = sql
            ' Paired with group_concat, so that one value covers every row.
            Return CStr(cmd.ExecuteScalar())
        End Using
    End Function

    Private Sub Click(ByVal name As String)
        ' Only for buttons whose handlers open no message box, since nothing answers a box here;
        ' Btn_Search, Button_Delete and Button_CSV are posted instead.
        OnUi(Sub() Control(Of Button)(form, name).PerformClick())
    End Sub

    Private Sub Pick(ByVal from As Date, ByVal [to] As Date)
        OnUi(Sub()
                 Control(Of DateTimePicker)(form, "DateTimePicker1").Value = from
                 Control(Of DateTimePicker)(form, "DateTimePicker2").Value = [to]
             End Sub)
    End Sub

    ''' <summary>Sets filters as the user does, given as name, value pairs: a combo's item, or the text typed in "KeyWord".</summary>
    Private Sub SetFilters(ParamArray pairs As String())
        OnUi(Sub()
                 ' The name is at i and its value at i + 1, so an odd count puts pairs(i + 1) out
                 ' of range.
                 For i As Integer = 0 To pairs.Length - 1 Step 2
                     If pairs(i) = "KeyWord" Then
                         Control(Of TextBox)(form, pairs(i)).Text = pairs(i + 1)
                     Else
                         Control(Of ComboBox)(form, pairs(i)).SelectedItem = pairs(i + 1)
                     End If
                 Next
             End Sub)
    End Sub

    ''' <summary>Clicks Btn_Search and returns the message it shows ("" when none) once the button is back.</summary>
    Private Function Search() As String
        Dim button = Control(Of Button)(form, "Btn_Search")
        Post(Sub() button.PerformClick())
        ' Btn_Search is hidden while the search runs. The lambda gives Nothing while neither a box
        ' nor the button shows, the box's text once a box opens, or "" when the button returns
        ' with no box. The click is posted so that this thread stays free to answer.
        Dim text As String = WaitFor(Function() If(FindForm("MessageBoxForm") IsNot Nothing, Answer(), If(OnUi(Function() button.Visible), "", Nothing)))
        ' A box can open before the search ends; this wait lets the next step see the finished
        ' list.
        WaitFor(Function() OnUi(Function() button.Visible))
        Return text
    End Function

    Private ReadOnly Property Grid As DataGridView
        Get
            Return Control(Of DataGridView)(form, "DataGridView1")
        End Get
    End Property

    ''' <summary>The SHOP (column 2) of each grid row, and the count label.</summary>
    Private Function Listed() As String
        ' Column 2 is ホテル名. Two rows read "A,B / 対象件数：2 件", and an empty grid gives " / " followed
        ' by the label.
        Return OnUi(Function() String.Join(",", Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value)) & " / " & Control(Of Label)(form, "Kensu").Text)
    End Function

    Private Function Ticks() As String
        Return OnUi(Function() String.Join(",", Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value)))
    End Function

    Private Sub Tick(ParamArray rows As Integer())
        OnUi(Sub()
                 For Each i As Integer In rows
                     ' Item takes the column first and then the row, so Tick(0, 2, 3) ticks the
                     ' first, third and fourth rows.
                     Grid.Item(0, i).Value = True
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub SearchListsRowsWithHeadersAndCount()
        Fresh(Row("A"), Row("B", "hanako@example.jp"))
        Assert.Equal("", Search())
        Assert.Equal("A,B / 対象件数：2 件", Listed())
        ' Other helpers rely on this column order: 0 is the ticks, 2 is ホテル名, 3 is プレゼント内容 and 5
        ' is 備考.
        Assert.Equal({"", "NO", "ホテル名", "プレゼント内容", "結果", "備考", "URL", "MailAddress", "応募日", "受付開始", "受付終了", "受付番号", "ﾒﾙﾏｶﾞ"},
                     OnUi(Function() Grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray()))
    End Sub

    <Fact>
    Public Sub SearchFiltersRows()
        Fresh(Row("A spa", present:="Pen", biko:="memo", applied:="2011-05-10 10:00:00", start:="2011-05-01 00:00:00", [end]:="2011-05-31 00:00:00"),
              Row("B", "hanako@example.jp", "Camera", "当選!!", "OFF", applied:="2012-02-01 09:00:00", start:="2012-01-15 00:00:00", [end]:="2012-02-28 00:00:00"),
              Row("C", present:="Rice", result:="非当選", ml:="ON", biko:="gift", applied:="2012-11-20 08:00:00", start:="2012-11-01 00:00:00", [end]:="2099-12-31 00:00:00"))
        Dim cases = {({"Tousen", "未確認"}, "A spa"), ({"Tousen", "当選!!"}, "B"), ({"MLStatus", "OFF"}, "B"),
                     ({"Cb_MailAddress", "taro@example.jp"}, "A spa,C"),
                     ({"SearchColumn", "ホテル名", "KeyWord", "spa"}, "A spa"), ({"SearchColumn", "懸賞内容", "KeyWord", "Cam"}, "B"),
                     ({"SearchColumn", "コメント", "KeyWord", "if"}, "C"),
                     ({"Combo_Kikan", "受付開始～終了"}, "A spa,B"),
                     ({"Combo_MLorKekka", "応募期間終了日より", "Combo_After_Oubo", "5"}, "A spa,B")}
        For Each c In cases
            Click("Button_Cancel_Cond")
            SetFilters(c.Item1)
            Pick(New Date(2011, 5, 1), New Date(2012, 3, 1))
            Assert.Equal("", Search())
            ' For example, "A spa,C" splits into 2 and gives "A spa,C / 対象件数：2 件".
            Assert.Equal(c.Item2 & " / 対象件数：" & c.Item2.Split(","c).Length & " 件", Listed())
        Next
        Click("Button_Cancel_Cond")
        SetFilters("Combo_Kikan", "応募日")
        ' B (applied 2012-02-01 09:00) and C (applied 2012-11-20 08:00) fall on the From and To
        ' days and are both listed, so both end days count whole; A, applied 2011-05-10, is not
        ' listed.
        Pick(New Date(2012, 2, 1), New Date(2012, 11, 20))
        Assert.Equal("", Search())
        Assert.Equal("B,C / 対象件数：2 件", Listed())
    End Sub

    <Fact>
    Public Sub SearchRefusesBadConditions()
        Fresh(Row("A"))
        Pick(New Date(2012, 2, 1), New Date(2011, 2, 1))
        Assert.Equal("期間1 日付(From)が日付(To)より後です", Search())
        ' Each period oversteps the allowed span by one day: 2010/12/31 is before 2011/1/1, and
        ' 2013/1/1 is after 2012/12/31.
        For Each period In {({New Date(2010, 12, 31), New Date(2011, 2, 1)}), ({New Date(2011, 1, 1), New Date(2013, 1, 1)})}
            Pick(period(0), period(1))
            Assert.Equal("2011/1～2012/12の間で期間が選択できます", Search())
        Next
        Pick(New Date(2011, 1, 1), New Date(2012, 12, 31))
        SetFilters("SearchColumn", "ホテル名")
        For Each sign In {"'", "?", "&", "=", "%"}
            SetFilters("KeyWord", "a" & sign)
            Assert.Equal("キーワードに受付出来ない記号があります(' ? & = % )", Search())
        Next
        ' Forty-one characters are refused, while thirty-nine pass with no message.
        SetFilters("KeyWord", New String("x"c, 41))
        Assert.Equal("キーワードは40文字以内でお願いいたします", Search())
        SetFilters("KeyWord", New String("x"c, 39))
        Assert.Equal("", Search())
        ' SearchColumn still holds ホテル名, so the empty keyword is what is refused.
        SetFilters("KeyWord", "")
        Assert.Equal("キーワードがありません", Search())
        Click("Button_Cancel_Cond")
        SetFilters("Combo_MLorKekka", "応募期間終了日より")
        Assert.Equal("条件を正しく設定してください", Search())
    End Sub

    <Fact>
    Public Sub ClearConditionsResetsFiltersAndList()
        Fresh(Row("A", result:="当選!!", ml:="OFF", applied:="2012-01-01 00:00:00", [end]:="2012-01-01 00:00:00"))
        SetFilters("Tousen", "当選!!", "MLStatus", "OFF", "Cb_MailAddress", "taro@example.jp", "SearchColumn", "ホテル名", "KeyWord", "A",
                   "Combo_Kikan", "応募日", "Combo_MLorKekka", "応募期間終了日より", "Combo_After_Oubo", "1")
        Assert.Equal("", Search())
        Assert.Equal("A / 対象件数：1 件", Listed())
        Click("Button_Cancel_Cond")
        ' The expected label has a space before 0, unlike the label after a search, and it is
        ' compared exactly.
        Assert.Equal(" / 対象件数： 0 件", Listed())
        Assert.Equal({"指定なし", "指定なし", "指定なし", "指定なし", "指定なし", "指定なし", "", ""},
                     OnUi(Function() {"Tousen", "MLStatus", "Cb_MailAddress", "SearchColumn", "Combo_Kikan", "Combo_MLorKekka", "Combo_After_Oubo", "KeyWord"}.Select(Function(n) form.Controls.Find(n, True).Single().Text).ToArray()))
    End Sub

    <Fact>
    Public Sub TickAllAndUntickAll()
        Fresh(Row("A"), Row("B"), Row("C"))
        Search()
        Click("SelectAll")
        Assert.Equal("True,True,True", Ticks())
        Click("Button3")
        Assert.Equal("False,False,False", Ticks())
    End Sub

    <Fact>
    Public Sub DeleteRemovesTickedRowsFromListAndDatabase()
        Fresh(Row("A"), Row("B"), Row("C"), Row("D"))
        Search()
        Tick(0, 2, 3)
        ' Posted, because the delete ends with a box that Answer must read.
        Post(Sub() Control(Of Button)(form, "Button_Delete").PerformClick())
        Assert.Equal("完了しました", Answer())
        Assert.Equal("B / 対象件数：1 件", Listed())
        ' The rows must be gone from APPLY_DATA2 and not only from the grid.
        Assert.Equal("B", Db1("SELECT group_concat(SHOP) FROM APPLY_DATA2"))
    End Sub

    <Fact>
    Public Sub CsvExportWritesTickedRowsInShiftJis()
        ' The first SHOP holds quotes and a comma, and the third has a leading space. The expected
        ' CSV quotes both and doubles the inner quotes, as in "Hotel ""Sea"", Tokyo".
        Fresh(Row("Hotel ""Sea"", Tokyo", present:="カメラ", result:="当選!!", ml:="ON", applied:="2012-01-01 10:00:00"), Row("B"), Row(" C", biko:="備考"))
        Search()
        ' Ticks rows 0 and 2, so B is not exported.
        Tick(0, 2)
        Dim ids = Db1("SELECT group_concat(ID) FROM APPLY_DATA2 WHERE SHOP <> 'B'").Split(","c)
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        Post(Sub() Control(Of Button)(form, "Button_CSV").PerformClick())
        ' Mono's SaveFileDialog is a form: type the file name into its name box and press Save.
        Dim dialog As Form = WaitFor(Function() FindForm("DialogForm"))
        OnUi(Sub()
                 ' The name box is found by the file name the program proposes, so that name must
                 ' stay KenshoList.csv.
                 dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.Text = "KenshoList.csv").Text = target
                 dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save").PerformClick()
             End Sub)
        Assert.Equal("出力が終わりました", Answer())
        Dim expected = " ID,ホテル名,懸賞内容,当選結果,コメント,ホテルURL,メールアドレス,応募日,受付開始日,受付終了日,受付番号,メルマガ" & vbCrLf &
                       ids(0) & ",""Hotel """"Sea"""", Tokyo"",カメラ,当選!!,,,taro@example.jp,2012-01-01 10:00:00,,,,ON" & vbCrLf &
                       ids(1) & ","" C"",Pen,,備考,,taro@example.jp,,,,," & vbCrLf
        ' Compared as bytes. GetBytes adds no byte-order mark, so the file must have none, and
        ' every line, the last included, must end in CRLF.
        Assert.Equal(Encoding.GetEncoding("Shift_JIS").GetBytes(expected), File.ReadAllBytes(target))
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub CommentEditIsSavedWhenEditEnds()
        Fresh(Row("A", biko:="old"), Row("B"))
        Search()
        OnUi(Sub()
                 ' Column 5 is 備考 and row 1 is B; EndEdit alone must store the new text, and A
                 ' must keep "old".
                 Grid.CurrentCell = Grid.Item(5, 1)
                 Grid.BeginEdit(True)
                 Grid.EditingControl.Text = "新しいコメント"
                 Grid.EndEdit()
             End Sub)
        Assert.Equal("A:old,B:新しいコメント", Db1("SELECT group_concat(SHOP || ':' || ifnull(BIKO, '')) FROM APPLY_DATA2"))
    End Sub

    <Fact>
    Public Sub FolderChoiceIsSavedOnCloseAndReadAtNextStart()
        ' A second window stands for the program's next start; the running one stays open for the other tests.
        Dim second As Form = OpenForm()
        OnUi(Sub()
                 Control(Of ComboBox)(second, "Combo_ML_Folder3").SelectedItem = "当選"
                 Control(Of ComboBox)(second, "Combo_ML_Folder2").SelectedItem = "Inbox"
             End Sub)
        CloseForm(second)
        ' Every user.config under HOME is read and joined, because the test does not fix the
        ' folders the settings file lands in.
        Dim saved = String.Join("", Directory.GetFiles(Environment.GetEnvironmentVariable("HOME"), "user.config", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
        Assert.Matches("name=""FolderTousen""[^>]*>\s*<value>当選</value>", saved)
        Assert.Matches("name=""FolderOubo2""[^>]*>\s*<value>Inbox</value>", saved)
        Assert.Matches("name=""LogDir""[^>]*>\s*<value>C:\\Documents and Settings\\[^<]*\\Junkai.log</value>", saved)
        ' Forget the values in memory and read the saved file, as a new process would.
        Dim settings As Object = GetType(MailManager.Form1).Assembly.GetType("MailManager.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' The values are swapped in memory, so the third window shows 当選 and Inbox only if Reload
        ' reads them back from the file.
        CallByName(settings, "FolderTousen", CallType.Let, "Inbox")
        CallByName(settings, "FolderOubo2", CallType.Let, "当選")
        CallByName(settings, "Reload", CallType.Method)
        Dim third As Form = OpenForm()
        Assert.Equal({"当選", "Inbox"}, OnUi(Function() {Control(Of ComboBox)(third, "Combo_ML_Folder3").Text, Control(Of ComboBox)(third, "Combo_ML_Folder2").Text}))
        CloseForm(third)
    End Sub

    Private Function OpenForm() As Form
        Dim f As MailManager.Form1 = Nothing
        Post(Sub()
                 f = New MailManager.Form1
                 f.Show()
             End Sub)
        WaitFor(Function() f IsNot Nothing AndAlso Loaded(f))
        OnUi(Sub() Control(Of TabControl)(f, "TabControl1").SelectedIndex = 1)
        Return f
    End Function

    ''' <summary>Closes a window; closing validates KeyWord, whose message is answered.</summary>
    Private Sub CloseForm(ByVal f As Form)
        ' Posted, because closing opens a box that this thread must answer.
        Post(Sub() f.Close())
        ' Exactly one box is expected.
        Assert.Equal({"キーワードがありません"}, AnswerAll())
        ' A window shown with Show is disposed when it closes, so this confirms that the close
        ' went through.
        Assert.True(f.IsDisposed)
    End Sub
End Class
