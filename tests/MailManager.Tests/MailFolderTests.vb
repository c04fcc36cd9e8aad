Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>The mail-folder jobs: winning-notice search (M10), its body window (M11), the application answer (M9).</summary>
<Collection("Program")>
Public Class MailFolderTests
    ''' <summary>
    ''' The host of the mails the searches should find. Mail puts it in Return-Path, Received and
    ''' From, and mails from mail.example.com are not listed.
    ''' </summary>
    Private Const Rakuten As String = "mail.travel.rakuten.co.jp"
    Private Shared ReadOnly Day As Date = #6/10/2024 10:00:00 AM#
    ''' <summary>
    ''' The window text of the application answer begins with this text, as the answer tests check.
    ''' </summary>
    Private Const Closing As String = "本メールはお客様からお送りいただいた情報が、楽天市場のサーバに到達した"

    <Fact>
    Public Sub WinningNoticeSearchListsMatchingMailsAndShowsABody()
        Dim form = MailManagerRun.Start()
        WriteDbx(Folder("当選"),
                 Mail(Rakuten, "taro@example.jp", Day, Encoded("ご当選のお知らせ", "ISO-2022-JP"), "おめでとうございます。" & vbCrLf & "賞品をお送りします。"),
                 Mail("mail.example.com", "taro@example.jp", Day, "Other server", "x"),
                 Mail(Rakuten, "hanako@example.jp", Day.AddDays(1), Encoded("当選通知", "UTF-8"), Quoted("当選です") & vbCrLf & Quoted("発送します")),
                 Mail(Rakuten, "taro@example.jp", Day, "Long", New String("a"c, 300)),
                 Mail(Rakuten, "taro@example.jp", Day.AddDays(-2), "Early", "x"))
        ' Only one box is expected, the question answered Yes. From Day-1 leaves out Early, which
        ' was sent at Day-2. Of this host's other mails only Long is missing, whose body alone is
        ' 300 characters, so the 300 size choice leaves it out.
        Assert.Single(Search(form, "当選", "300", "全メールアドレス", Day.AddDays(-1)))
        ' Rows read subject|sent|body with "…"|To. The Base64 UTF-8 subject and the
        ' quoted-printable ISO-2022-JP body come back decoded.
        Assert.Equal({"ご当選のお知らせ|2024-06-10 10:00:00|おめでとうございます。" & vbCrLf & "賞品をお送りします。…|taro@example.jp",
                      "当選通知|2024-06-11 10:00:00|当選です" & vbCrLf & "発送します…|hanako@example.jp"}, Rows(form))

        Dim grid = Control(Of DataGridView)(form, "DataGridView2")
        OnUi(Sub()
                 ' Column 2, row 1 is the second mail's body cell; the mouse point sits 5 pixels
                 ' in, at half the cell's height.
                 Dim cell = grid.GetCellDisplayRectangle(2, 1, False)
                 Dim at As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + cell.Height \ 2, 0)
                 For Each name In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                     ' The protected handlers are raised in the order a real click raises them.
                     GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {at})
                 Next
             End Sub)
        Dim content = WaitFor(Function() FindForm("MailContent1"))
        ' The window shows the clicked row's body, with the "…" included.
        Assert.Equal("当選です" & vbCrLf & "発送します…", OnUi(Function() content.Controls("TextBox1").Text))
        OnUi(Sub() content.Close())
    End Sub

    <Fact>
    Public Sub WinningNoticeSearchFiltersByAddressAndTellsNoneTooManyAndAMissingFolder()
        Dim form = MailManagerRun.Start()
        Dim mails = {Mail(Rakuten, "taro@example.jp", Day, "To Taro", "x"), Mail(Rakuten, "hanako@example.jp", Day, "To Hanako", "x")}
        WriteDbx(Folder("当選"), mails)
        Assert.Single(Search(form, "当選", "300", "taro@example.jp", Day))
        Assert.Equal({"To Taro|2024-06-10 10:00:00|x…|taro@example.jp"}, Rows(form))
        ' From Day+1 nothing matches; the last box says so, and the grid is emptied.
        Assert.Equal("該当がありませんでした", Search(form, "当選", "300", "全メールアドレス", Day.AddDays(1)).Last())
        Assert.Empty(Rows(form))
        ' Twenty matching mails are already refused, and the grid stays empty.
        WriteDbx(Folder("当選"), Enumerable.Repeat(mails(0), 20).ToArray())
        Assert.Equal("該当が20件以上あります。条件を絞ってください", Search(form, "当選", "300", "全メールアドレス", Day).Last())
        Assert.Empty(Rows(form))
        ' With Inbox.dbx gone, an error box comes before the none-found box; Skip(1) drops the
        ' question box.
        File.Delete(Folder("Inbox"))
        Try
            Assert.Equal({"エラーが発生しました", "該当がありませんでした"}, Search(form, "Inbox", "300", "全メールアドレス", Day).Skip(1))
        Finally
            ' WriteDbx with no mails writes only the zero-filled head, which is an empty folder
            ' the later tests can open.
            WriteDbx(Folder("Inbox"))
        End Try
    End Sub

    <Fact>
    Public Sub WinningNoticeSearchPassesOverABlockOfAnotherSize()
        Dim form = MailManagerRun.Start()
        Dim first = Mail(Rakuten, "taro@example.jp", Day, "First", "x")
        WriteDbx(Folder("当選"), first, "Return-Path: <info@" & Rakuten & ">" & vbCrLf & "Subject: One block" & vbCrLf & vbCrLf & "x",
                 Mail(Rakuten, "taro@example.jp", Day, "Other size", "x"), Mail(Rakuten, "taro@example.jp", Day, "Last", "x"))
        ' The third mail's head gives a block size other than 512 (the one-block mail before it has no other head).
        Dim bytes As Byte() = File.ReadAllBytes(Folder("当選"))
        ' This is the offset of the third mail's block-size field. The first mail takes (bytes +
        ' 511) \ 512 blocks of 528 bytes, the one-block mail takes one more, and +4 passes the
        ' block's own-offset field. A 700-byte first mail gives &HEAD4 + 528 * 3 + 4.
        BitConverter.GetBytes(511).CopyTo(bytes, &HEAD4 + 528 * ((Jis.GetBytes(first).Length + 511) \ 512 + 1) + 4)
        File.WriteAllBytes(Folder("当選"), bytes)
        Assert.Single(Search(form, "当選", "300", "全メールアドレス", Day))
        ' The mail whose block size is 511 is passed over, and reading goes on to Last.
        Assert.Equal({"First|2024-06-10 10:00:00|x…|taro@example.jp", "Last|2024-06-10 10:00:00|x…|taro@example.jp"}, Rows(form))
    End Sub

    <Fact>
    Public Sub StopEndsWinningNoticeSearch()
        Dim form = MailManagerRun.Start()
        ' Three hundred mails of another host come before the one match, Last, and a stopped
        ' search must not reach it.
        Dim mails = Enumerable.Repeat(Mail("mail.example.com", "taro@example.jp", Day, "Other", "x"), 300).ToList()
        mails.Add(Mail(Rakuten, "taro@example.jp", Day, "Last", "x"))
        WriteDbx(Folder("当選"), mails.ToArray())
        For Each stopButton In {"Button5", "Button_Tosen_Stop"}
            Dim clickStop As Action = Sub()
                                          ' Runs on the test thread after the question is
                                          ' answered, and waits for t2 to show that the search is
                                          ' under way.
                                          WaitFor(Function() OnUi(Function() Control(Of TextBox)(form, "t2").Text) = "検索中です…")
                                          Post(Sub()
                                                   ' Button5 is pressed with tab 1 showing and
                                                   ' Button_Tosen_Stop with tab 0; tab 1 is brought
                                                   ' back afterwards.
                                                   Control(Of TabControl)(form, "TabControl1").SelectedIndex = If(stopButton = "Button5", 1, 0)
                                                   Control(Of Button)(form, stopButton).PerformClick()
                                                   Control(Of TabControl)(form, "TabControl1").SelectedIndex = 1
                                               End Sub)
                                      End Sub
            ' t2 keeps "検索中です…" from an earlier search: cleared, it tells that this search has begun.
            OnUi(Sub() Control(Of TextBox)(form, "t2").Text = "")
            ' Stopped before Last, the search reports that none were found.
            Assert.Equal("該当がありませんでした", Search(form, "当選", "300", "全メールアドレス", Day, clickStop).Last())
        Next
        ' A search after the stop runs to the end: no box follows the question, and Last is
        ' listed.
        Assert.Empty(Search(form, "当選", "300", "全メールアドレス", Day).Skip(1))
        Assert.Equal({"Last|2024-06-10 10:00:00|x…|taro@example.jp"}, Rows(form))
    End Sub

    <Fact>
    Public Sub ApplicationAnswerShowsTheClosingTextOfTheTickedEntrysConfirmationAndTheListStillSavesComments()
        Dim form = MailManagerRun.Start()
        Dim confirmation = Encoded("【楽天市場】プレゼント応募ご確認", "ISO-2022-JP")
        ' Two confirmation mails name 応募賞品A and 応募賞品B. The third has another subject and no "ことを…"
        ' after the closing text.
        WriteDbx(Folder("Inbox"),
                 Mail(Rakuten, "taro@example.jp", Day, confirmation, "[商品名] 応募賞品A" & vbCrLf & Closing & "ことをお知らせするものです。A"),
                 Mail(Rakuten, "taro@example.jp", Day, confirmation, "[商品名] 応募賞品B" & vbCrLf & Closing & "ことをお知らせするものです。B"),
                 Mail(Rakuten, "taro@example.jp", Day, "Other", "[商品名] 応募賞品A" & vbCrLf & Closing & "。C"))
        ' Sorted by プレゼント内容, so ticked(0) is 応募賞品A and ticked(1) is 応募賞品B.
        Dim ticked = Entries(form)
        OnUi(Sub()
                 Dim folders = Control(Of ComboBox)(form, "Combo_ML_Folder2")
                 Assert.Contains("Inbox", folders.Items.Cast(Of String))
                 folders.SelectedItem = "Inbox"
                 ticked(0).Cells(0).Value = True
             End Sub)
        ' No box is expected. The window must show the text from the closing text onward of the
        ' confirmation mail that names the ticked product, so it ends in "…A", not B's or C's.
        Assert.Empty(Run(Control(Of Button)(form, "Button6")))
        Dim content = WaitFor(Function() FindForm("MailContent1"))
        Assert.Equal(Closing & "ことをお知らせするものです。A", OnUi(Function() content.Controls("TextBox1").Text))
        OnUi(Sub() content.Close())
        ' Right after, with no new search, ending a 備考 edit saves it (M7).
        Dim list = Control(Of DataGridView)(form, "DataGridView1")
        OnUi(Sub()
                 ' Column 5 is 備考 in 応募賞品B's row.
                 list.CurrentCell = ticked(1).Cells(5)
                 list.BeginEdit(True)
                 list.EditingControl.Text = "確認済み"
                 list.EndEdit()
             End Sub)
        Using c As New SQLiteConnection(ConnectionString()), cmd As SQLiteCommand = c.CreateCommand()
            c.Open()
            cmd.CommandText = "SELECT BIKO FROM APPLY_DATA2 WHERE PRESENT_NAME = '応募賞品B'"
            Assert.Equal("確認済み", cmd.ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub ApplicationAnswerReadsAProductNameThatEndsTheMail()
        Dim form = MailManagerRun.Start()
        ' The same two entries are used with 応募賞品A ticked, and each pass rewrites Inbox with one
        ' mail.
        Dim ticked = Entries(form)
        OnUi(Sub()
                 Control(Of ComboBox)(form, "Combo_ML_Folder2").SelectedItem = "Inbox"
                 ticked(0).Cells(0).Value = True
             End Sub)
        ' No line break after the name: read whole, and past 50 characters read as empty, with no error box.
        For Each last In {"[商品名] 応募賞品A", "[商品名] 応募賞品A " & New String("x"c, 60)}
            ' The closing text opens the body, so the window must show the whole body.
            Dim body As String = Closing & "ことをお知らせするものです。" & vbCrLf & last
            WriteDbx(Folder("Inbox"), Mail(Rakuten, "taro@example.jp", Day, Encoded("【楽天市場】プレゼント応募ご確認", "ISO-2022-JP"), body))
            Assert.Empty(Run(Control(Of Button)(form, "Button6")))
            Dim content = WaitFor(Function() FindForm("MailContent1"))
            Assert.Equal(body, OnUi(Function() content.Controls("TextBox1").Text))
            OnUi(Sub() content.Close())
        Next
    End Sub

    <Fact>
    Public Sub ApplicationAnswerWantsOneTickedEntry()
        Dim form = MailManagerRun.Start()
        Dim rows = Entries(form)
        ' With no tick, the answer is refused with this one box.
        Assert.Equal({"対象データにチェックをいれてください"}, Run(Control(Of Button)(form, "Button6")))
        OnUi(Sub() rows.ForEach(Sub(r) r.Cells(0).Value = True))
        ' Two ticks are refused as well.
        Assert.Equal({"メール内容表示は、一件しか選択できません"}, Run(Control(Of Button)(form, "Button6")))
        ' Unticked again, so no tick is left on the shared window.
        OnUi(Sub() rows.ForEach(Sub(r) r.Cells(0).Value = False))
    End Sub

    Private Shared Function Folder(ByVal name As String) As String
        ' A folder name, as chosen in the folder combos, maps to name.dbx under
        ' MailManagerRun.MailFolder.
        Return Path.Combine(MailManagerRun.MailFolder, name & ".dbx")
    End Function

    ''' <summary>Runs the winning-notice search (Button4, answered Yes) with these choices; returns the message boxes' texts.</summary>
    Private Shared Function Search(ByVal form As Form, ByVal folder As String, ByVal sizeTo As String, ByVal toAddress As String, ByVal from As Date, Optional ByVal whileRunning As Action = Nothing) As List(Of String)
        OnUi(Sub()
                 Control(Of TabControl)(form, "TabControl1").SelectedIndex = 1
                 Control(Of ComboBox)(form, "Combo_ML_Folder3").SelectedItem = folder
                 Control(Of ComboBox)(form, "Cb_ML_SizeTo").SelectedItem = sizeTo
                 Control(Of ComboBox)(form, "Cb_MA_ToSearch").SelectedItem = toAddress
                 Control(Of DateTimePicker)(form, "DateTimePicker3").Value = from
             End Sub)
        ' The first box, the question before the search, is answered Yes, and whileRunning is
        ' passed on to Run.
        Return Run(Control(Of Button)(form, "Button4"), DialogResult.Yes, whileRunning)
    End Function

    ''' <summary>DataGridView2's rows, each as its cells joined by "|".</summary>
    Private Shared Function Rows(ByVal form As Form) As String()
        ' The blank new row, if the grid shows one, is left out.
        Return OnUi(Function() Control(Of DataGridView)(form, "DataGridView2").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
                        Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray())
    End Function

    ''' <summary>Two entries with their present names, listed in DataGridView1 by a keyword search; returns their rows, none ticked.</summary>
    Private Shared Function Entries(ByVal form As Form) As List(Of DataGridViewRow)
        Using c As New SQLiteConnection(ConnectionString())
            c.Open()
            ' Earlier entries of these products are removed first, so the keyword search lists
            ' exactly two.
            Execute(c, "DELETE FROM APPLY_DATA2 WHERE PRESENT_NAME LIKE '応募賞品%'")
            For Each p In {"応募賞品A", "応募賞品B"}
                ' No dates are given; with Combo_Kikan cleared, these entries are still listed in
                ' the 2012 period.
                Execute(c, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP, PRESENT_NAME, PRESENT_NAME2) VALUES (?, ?, ?, ?)", "taro@example.jp", "応募ショップ", p, p)
            Next
        End Using
        OnUi(Sub()
                 Control(Of TabControl)(form, "TabControl1").SelectedIndex = 0
                 Control(Of Button)(form, "Button_Cancel_Cond").PerformClick()
                 Control(Of DateTimePicker)(form, "DateTimePicker1").Value = #1/1/2012#
                 Control(Of DateTimePicker)(form, "DateTimePicker2").Value = #12/31/2012#
                 Control(Of ComboBox)(form, "SearchColumn").SelectedItem = "懸賞内容"
                 Control(Of TextBox)(form, "KeyWord").Text = "応募賞品"
             End Sub)
        ' A search that opens any box fails here.
        Assert.Empty(Run(Control(Of Button)(form, "Btn_Search")))
        ' Sorted by column 3, プレゼント内容, so index 0 is 応募賞品A whatever the grid's order.
        Return OnUi(Function() Control(Of DataGridView)(form, "DataGridView1").Rows.Cast(Of DataGridViewRow).OrderBy(Function(r) CStr(r.Cells(3).Value)).ToList())
    End Function

    ''' <summary>
    ''' Clicks the button (posted) and waits until its handler returns, answering the message boxes
    ''' it opens (the first with first, the others OK); whileRunning runs once the first is answered.
    ''' Returns the boxes' texts.
    ''' </summary>
    Private Shared Function Run(ByVal button As Button, Optional ByVal first As DialogResult = DialogResult.OK, Optional ByVal whileRunning As Action = Nothing) As List(Of String)
        Dim done As Boolean = False
        ' done turns True only after PerformClick returns, which is once the handler has ended,
        ' any boxes included.
        Post(Sub()
                 button.PerformClick()
                 done = True
             End Sub)
        Dim texts As New List(Of String), last As Form = Nothing, until As Date = Date.Now.AddMinutes(2)
        Do Until done
            Dim box = FindForm("MessageBoxForm")
            ' Comparing with last keeps one box from being answered twice if it is still found
            ' after its answer.
            If box IsNot Nothing AndAlso box IsNot last Then
                last = box
                ' The first box gets first, and every later box gets OK.
                texts.Add(Answer(If(texts.Count = 0, first, DialogResult.OK)))
                ' Runs inline, so no box is looked for until it returns.
                If texts.Count = 1 AndAlso whileRunning IsNot Nothing Then whileRunning()
            End If
            ' Two minutes with the click still unfinished ends the test.
            If Date.Now > until Then Throw New TimeoutException("the click did not end")
            Thread.Sleep(50)
        Loop
        Return texts
    End Function
End Class
