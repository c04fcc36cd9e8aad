Imports System.Data.OleDb
Imports System.Threading
Imports System.Data.SQLite
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Processes one search-result page that is already loaded in objIE and returns a status code.
    ''' It reads the shown range and checks for a next-page link. Then it either clicks the photo of
    ''' the first hotel not yet in DoneList, moves to the next page, or stops. DoneList, LcDone,
    ''' StrURL and PageCt are ByRef, so the caller keeps the done-list, the current URL and the page
    ''' count between calls.
    ''' </summary>
    Private Function ListPage(ByRef ClickLineInfo1 As ClickLineInfo,
                                 ByRef objIE As Object,
                                 ByRef DoneList() As ClickLineInfo,
                                 ByRef LcDone As Integer,
                                 ByRef StrURL As String, _
                                 ByRef PageCt As Integer, _
                                  ByVal EndPage As Integer)
        Dim FromPos As Integer = 0
        Dim ToPos As Integer = 0
        ' Byte counter used to find the photo to click: it is set to 10 at the left picture and
        ' becomes 11 when the photo image is seen.
        Dim ImgCt As Byte = 0
        Dim iRetry As Byte = 0
        Dim iFlag As Integer = 0
        Dim FlagNextpage As Boolean
        Dim iChk As Byte = 0
        ' Start time for the 60-second limit on waiting for the result list to finish loading.
        Dim ListStart As Date
        Dim iCt As Integer = 0
        Dim DetailPos As Integer = 0
        ListStart = Date.Now

        Dim iStartTo As Integer = 0
        Dim icountTo As Integer = 0
        ' Number of hotels the page's range text says are shown, used to tell whether every hotel
        ' block has rendered.
        Dim ExpectedCount As Integer = 0
        Dim iLp As Integer = 0
        FlagNextpage = False
        Try
            Do
                ' A positive result from ErrPageChk means the site showed its error page. The
                ' exception thrown here is caught below and rethrown with the same message.
                If ErrPageChk("エラーが発生しました。", "P", objIE) > 0 Then
                    Throw New ApplicationException("一覧画面　エラー発生")
                End If

                ' The first span whose outerHTML starts with the blackspan class holds text such as
                ' "31～60件表示". With that text, FromPos is 3 and ToPos is 6, so the range is parsed as
                ' 31 to 60. The comparison uses an upper-case tag because the browser returns tags
                ' that way. A non-numeric range makes Integer.Parse throw, and that ends up in the
                ' Catch.
                For Each elem As Object In objIE.Document.GetElementsByTagName("span")
                    If Mid(Trim(elem.outerhtml), 1, Len("<span class=blackspan")) = "<SPAN class=blackspan" Then
                        FromPos = InStr(1, elem.outertext, "～")
                        ToPos = InStr(1, elem.outertext, "件表示")
                        If FromPos > 0 And ToPos > 0 Then
                            iStartTo = Integer.Parse(Microsoft.VisualBasic.Left(elem.outertext, FromPos - 1))
                            icountTo = Integer.Parse(Mid(elem.outertext, FromPos + 1, ToPos - FromPos - 1))
                        End If
                        Exit For
                    End If
                Next
                For Each elem As Object In objIE.Document.GetElementsByTagName("div")
                    ' A paging area without the "次の30件" link marks the last page. iChk is set to 2
                    ' so that every later exit test stops after at most one pass over the hotels.
                    If Mid(Trim(elem.outerhtml), 3, Len("<div class=pagingArea")) = "<DIV class=pagingArea" Then
                        If InStr(1, elem.outertext, "次の30件") <= 0 Then
                            FlagNextpage = True
                            iChk = 2
                        End If
                        Exit For
                    End If
                Next
                ' For a range of 31 to 60, ExpectedCount is 60 - 31 + 1 = 30.
                ExpectedCount = icountTo - iStartTo + 1
                FromPos = 0
                ToPos = 0
                iCt = 0
                ' Counts the clickable hotel blocks. The page is processed only when this count
                ' equals ExpectedCount; otherwise it is treated as still loading.
                For Each elem As Object In objIE.Document.GetElementsByTagName("DIV")

                    If Mid(Trim(elem.outerhtml), 3, Len("<DIV class=hotel onclick")) = "<DIV class=hotel onclick" Then
                        iCt += 1
                    End If

                Next
                iLp = iCt
                If iLp = ExpectedCount Then
                    iCt = 0
                    ' iCt is reused here to count hotels already in DoneList. Each pass of the For
                    ' walks all hotel blocks from the top until one is clicked or the page is
                    ' exhausted.
                    Do While iCt < iLp
                        For Each elem As Object In objIE.Document.GetElementsByTagName("DIV")
                            If Mid(Trim(elem.outerhtml), 3, Len("<DIV class=hotel onclick")) = "<DIV class=hotel onclick" Then
                                ' PresentId is the text from just after "#" up to the "';" that
                                ' closes the onclick handler, so "#P123';" gives "P123". If "#P"
                                ' or "detail.do?" is missing, the value from the previous hotel
                                ' stays in ClickLineInfo1.
                                FromPos = InStr(1, elem.outerhtml, "#P")
                                DetailPos = InStr(1, elem.outerhtml, "detail.do?")
                                If FromPos > 0 And DetailPos > 0 Then
                                    ToPos = InStr(FromPos, elem.outerhtml, "';")
                                    If ToPos - FromPos - 1 > 0 Then
                                        ClickLineInfo1.PresentId = Mid(elem.outerhtml, FromPos + 1, ToPos - FromPos - 1)
                                    End If
                                End If
                                For Each para As Object In elem.GetElementsByTagName("p")
                                    If Mid(Trim(para.outerhtml), 3, Len("<P class=area")) = "<P class=area" Then
                                        ClickLineInfo1.Area = para.outertext
                                    End If
                                    If Mid(Trim(para.outerhtml), 3, Len("<P class=hotelName")) = "<P class=hotelName" Then
                                        ClickLineInfo1.ShopName = LeftSp(para.outertext, para.outertext, -4)
                                    End If
                                Next

                                ' When a block has several h2 elements, the last one's text
                                ' becomes PresentName.
                                For Each heading As Object In elem.GetElementsByTagName("h2")
                                    ClickLineInfo1.PresentName = heading.outerText
                                Next
                                iFlag = 0
                                ' The names are normalised with MojiBakeFix before the lookup, so
                                ' they match entries stored from earlier visits in the same form.
                                ClickLineInfo1.PresentName = MojiBakeFix(ClickLineInfo1.PresentName)
                                ClickLineInfo1.ShopName = MojiBakeFix(ClickLineInfo1.ShopName)

                                ' The code treats 999 from IsInDoneList as "not yet handled".
                                ' Matching is by PresentName only.
                                iFlag = IsInDoneList(ClickLineInfo1.PresentName, DoneList)
                                If iFlag = 999 Then

                                    ' The hotel is recorded before its photo is clicked, so after
                                    ' the browser comes back to this list it is skipped and the
                                    ' next one is chosen.
                                    DoneList(LcDone).ShopName = ClickLineInfo1.ShopName
                                    DoneList(LcDone).PresentName = ClickLineInfo1.PresentName
                                    DoneList(LcDone).Area = ClickLineInfo1.Area
                                    LcDone = LcDone + 1
                                    For Each img As Object In elem.GetElementsByTagName("IMG")
                                        ' ImgCt reaches 11 either when the leftPic image itself
                                        ' has the photo alt text, or when a later image in the
                                        ' same block has it. The click happens at that image.
                                        If StrConv(LeftSp(Trim(img.outerhtml), "<IMG class=leftPic", 0), VbStrConv.Uppercase) = "<IMG CLASS=LEFTPIC" Then
                                            ImgCt = 10

                                        End If

                                        If StrConv(img.GetAttribute("alt"), VbStrConv.Uppercase) = "施設写真" Then
                                            ImgCt = ImgCt + 1

                                        End If
                                        If ImgCt = 11 Then
                                            img.InvokeMember("click")
                                            iChk = 1
                                            Exit For

                                        End If

                                    Next
                                    ' iChk = 1 leaves the For here, then the inner Do and the
                                    ' outer Do, and finally triggers the wait for the detail page.
                                    If iChk = 1 Then
                                        Exit For
                                    End If
                                Else
                                    iCt += 1
                                End If
                                ' A page counts as finished once 30 hotels are recorded or every
                                ' hotel on it is already done. On the last page, or when PageCt
                                ' has reached EndPage, it returns 2 instead of navigating.
                                If LcDone >= 30 Or iCt >= iLp Then
                                    If PageCt = EndPage Or FlagNextpage = True Then
                                        iRetry = 2
                                        iChk = 2
                                        Exit For
                                    End If
                                    Dim j2 As Integer
                                    ' The done-list is rebuilt as 101 fresh entries (indexes 0 to
                                    ' 100) before moving on, so the next page starts with nothing
                                    ' marked done.
                                    Erase DoneList
                                    LcDone = 0
                                    ReDim DoneList(100)

                                    For j2 = 0 To 100
                                        DoneList(j2) = New ClickLineInfo
                                    Next j2
                                    ' GetTargetPage follows the "次の30件" link. A result of 0 returns
                                    ' 4 after increasing PageCt and saving the new page's URL in
                                    ' StrURL. A result of 1 returns 1 and a result of 2 returns 2.
                                    ' Any other value keeps looping over the hotel blocks.
                                    iRetry = GetTargetPage(StrURL, objIE, "次の30件", 0)
                                    If iRetry = 0 Then
                                        iChk = 4
                                        iRetry = 4
                                        PageCt = PageCt + 1
                                        StrURL = objIE.url.absoluteuri
                                        Exit For
                                    ElseIf iRetry = 1 Then
                                        iChk = 2
                                        Exit For
                                    ElseIf iRetry = 2 Then
                                        iChk = 3
                                        Exit For
                                    End If

                                End If
                            End If

                        Next

                        If iChk >= 1 Then
                            Exit Do
                        End If
                    Loop

                    If iChk >= 1 Then
                        Exit Do
                    End If
                Else
                    ' When the hotel count does not match the range, the page is taken as still
                    ' loading. The code waits 5 seconds, then WaitLoop with WAIT_TIME, then 2 more
                    ' seconds, and rescans. It returns 1 when WaitLoop reports failure or when 60
                    ' seconds have passed since ListStart.
                    If iChk = 0 Then
                        Logger("Listpage遷移空振り　二度目待ち")
                        WasteTime(5)
                        If WaitLoop(objIE, WAIT_TIME) = False Then
                            Logger("Listpage遷移空振り　タイムアウト")
                            iRetry = 1
                            Exit Do
                        End If
                        WasteTime(2)

                    Else
                        ' On the last page (iChk already 2) a count mismatch ends processing
                        ' without clicking anything.
                        Exit Do
                    End If
                    If (Date.Now - ListStart).TotalSeconds > 60 Then
                        Logger("Listpage遷移空振り　タイムアウト2")
                        iRetry = 1
                        Exit Do
                    End If
                End If
            Loop While 1 = 1

            ' After a photo click, the code waits for the detail page to load. A failed wait turns
            ' the result into 1; otherwise the result stays 0.
            If iChk = 1 Then
                WasteTime(1)
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    iRetry = 1
                End If
                WasteTime(3)
            End If
            Return iRetry
        Catch ex As Exception
            ' Every failure, including parse errors, is replaced by the same generic exception, so
            ' the original exception's details are not passed to the caller.
            Throw New ApplicationException("一覧画面　エラー発生")

        End Try
    End Function

 

    ''' <summary>
    ''' "From" returns the trimmed text before the first match of ItemToSplit, and is empty when the
    ''' match is at position 1 or absent. "To" returns the trimmed text after the match's first
    ''' character. For "abc:def" with ":", these give "abc" and "def". With a two-character
    ''' separator, "ab::cd" and "::" gives ":cd" for "To". Any other FromOrTo returns an empty
    ''' string.
    ''' </summary>
    Private Function SplitDataByLetter(ByVal FromOrTo As String _
                                              , ByVal ItemToSplit As String, _
                                              ByRef MailBody As String)
        Dim CutItemValue As String = ""
        If FromOrTo = "From" Then
            If InStr(1, MailBody, ItemToSplit) - 1 > 0 Then
                CutItemValue = Trim(Microsoft.VisualBasic.Left(MailBody, InStr(1, MailBody, ItemToSplit) - 1))
            End If
        ElseIf FromOrTo = "To" Then
            If InStr(1, MailBody, ItemToSplit) > 0 Then
                CutItemValue = Trim(Microsoft.VisualBasic.Right(MailBody, Len(MailBody) - InStr(1, MailBody, ItemToSplit)))
            End If
        End If
        Return CutItemValue
    End Function
    ''' <summary>
    ''' Runs once: it hides the Opening form, shows this form normally at (200, 300) and stops the
    ''' timer so the tick does not repeat.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles Timer1.Tick
        Opening.Hide()
        Me.Show()
        Me.Left = 200
        Me.Top = 300
        Me.WindowState = FormWindowState.Normal

        Timer1.Stop()
    End Sub


    Private Sub TellFriend_Click(ByVal sender As Object, _
                              ByVal e As EventArgs) Handles TellFriend.Click

        Try
            ' Opens the system's default mail handler with a mailto URI that has no recipient. Any
            ' failure is reported in a message box.
            Dim mailtostr As String = "mailto:?body=?"
            Process.Start(mailtostr)
        Catch
            MsgBox("エラー", , "ぐるぐる君")
        End Try
    End Sub


    Private Sub GoWeb_Click(ByVal sender As Object, _
                             ByVal e As EventArgs) Handles GoWeb.Click
        Dim MyIE As Object = Nothing
        Try
            ' Starts Internet Explorer through late-bound COM automation and opens the tool's
            ' website. A failure, for example when IE is unavailable, is only logged.
            MyIE = CreateObject("InternetExplorer.application")
            MyIE.Visible = True
            MyIE.Navigate("http://www.present-tool.example/")
        Catch
            Logger("guru2web open error")
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, _
                               ByVal e As EventArgs)
    End Sub
    Private Sub IEVer_Click(ByVal sender As Object, _
                               ByVal e As EventArgs)

    End Sub
    Private Sub NetWork環境_Click(ByVal sender As Object, _
                                ByVal e As EventArgs)

    End Sub

    Private Sub DBEnv_Click(ByVal sender As Object, _
                            ByVal e As EventArgs)

    End Sub

    Private Sub Check_ML3_CheckedChanged(ByVal sender As Object, _
                                           ByVal e As EventArgs)

    End Sub
    Private Sub Check_ML1_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles Check_ML1.CheckedChanged
    End Sub
    Private Sub Cb_METROPOLITANAREA_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles Cb_METROPOLITANAREA.CheckedChanged

    End Sub

    ''' <summary>
    ''' Checks all 13 region boxes and clears the four option boxes (PREMIUM, ONSEN, PET, ON).
    ''' </summary>
    Private Sub Bt_SelectAll_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles Bt_SelectAll.Click
        Cb_HOKKAIDO.Checked = True
        Cb_TOHOKU.Checked = True
        Cb_KITAKANTO.Checked = True
        Cb_METROPOLITANAREA.Checked = True
        Cb_KOSHINETSU.Checked = True
        Cb_HOKURIKU.Checked = True
        Cb_TOKAI.Checked = True
        Cb_KINKI.Checked = True
        Cb_CHUGOKU.Checked = True
        Cb_SHIKOKU.Checked = True
        Cb_KYUSHU.Checked = True
        Cb_OKINAWA.Checked = True
        Cb_KAIGAI.Checked = True

        Cb_PREMIUM.Checked = False
        Cb_ONSEN.Checked = False
        Cb_PET.Checked = False
        Cb_ON.Checked = False
    End Sub
    ''' <summary>
    ''' Clears every region box and every option box.
    ''' </summary>
    Private Sub Bt_CancelAll_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles Bt_CancelAll.Click
        Cb_HOKKAIDO.Checked = False
        Cb_TOHOKU.Checked = False
        Cb_KITAKANTO.Checked = False
        Cb_METROPOLITANAREA.Checked = False
        Cb_KOSHINETSU.Checked = False
        Cb_HOKURIKU.Checked = False
        Cb_TOKAI.Checked = False
        Cb_KINKI.Checked = False
        Cb_CHUGOKU.Checked = False
        Cb_SHIKOKU.Checked = False
        Cb_KYUSHU.Checked = False
        Cb_OKINAWA.Checked = False
        Cb_KAIGAI.Checked = False
        Cb_PREMIUM.Checked = False
        Cb_ONSEN.Checked = False
        Cb_PET.Checked = False
        Cb_ON.Checked = False
    End Sub

    Private Sub Rd_Category_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Rd_Category.CheckedChanged
        ' CheckedChanged fires for the radio button being unchecked as well as the one being
        ' checked, so the list is rebuilt only when this button becomes checked. Clearing first
        ' stops the lists from mixing. SelectedIndex 1 selects the second entry, not the first.
        If Rd_Category.Checked = True Then
            Cb_Ichiran.Items.Clear()
            Cb_Ichiran.DropDownStyle = ComboBoxStyle.DropDownList
            Cb_Ichiran.Items.Add("国内・高級宿")
            Cb_Ichiran.Items.Add("国内・温泉宿")
            Cb_Ichiran.Items.Add("海外ホテル")
            Cb_Ichiran.SelectedIndex = 1
        End If
    End Sub

    Private Sub Rd_Present_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Rd_Present.CheckedChanged
        If Rd_Present.Checked = True Then
            Cb_Ichiran.Items.Clear()
            ' Fixed-list style stops the user from typing a value that is not one of the listed
            ' entries.
            Cb_Ichiran.DropDownStyle = ComboBoxStyle.DropDownList
            Cb_Ichiran.Items.Add("無料宿泊券")
            Cb_Ichiran.Items.Add("宿泊優待券")
            Cb_Ichiran.Items.Add("割引券・チケット")
            Cb_Ichiran.Items.Add("名産品・酒・食事券")
            Cb_Ichiran.Items.Add("アメニティ・グッズ")
            Cb_Ichiran.Items.Add("お楽しみプレゼント")
            Cb_Ichiran.SelectedIndex = 1


        End If
    End Sub

    Private Sub Rd_Chumoku_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Rd_Chumoku.CheckedChanged

        ' Unlike the other two lists, this branch leaves DropDownStyle as it was, so it keeps
        ' whatever style an earlier list set.
        If Rd_Chumoku.Checked = True Then
            Cb_Ichiran.Items.Clear()
            Cb_Ichiran.Items.Add("新着プレゼント")
            Cb_Ichiran.Items.Add("当選者数が多い")
            Cb_Ichiran.Items.Add("高額商品")
            Cb_Ichiran.Items.Add("〆切間近")
            Cb_Ichiran.SelectedIndex = 1
        End If

    End Sub

    Private Sub Cb_Ichiran_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles Cb_Ichiran.SelectedIndexChanged
        ' The two controls are hidden only when the shown text is exactly "未選択".
        If Cb_Ichiran.Text = "未選択" Then
            Hide_Shibori.Visible = False
            Lb_Hide_Msg.Visible = False
        ElseIf Cb_Ichiran.Text <> "未選択" Then
        End If

    End Sub
    ''' <summary>
    ''' Checks that at least one of the 13 region boxes is checked, and that a keyword is given when
    ''' a category is chosen. The message goes into ErrStr. When both checks fail, the keyword
    ''' message overwrites the region message. ErrStr is only ever assigned here, never cleared. The
    ''' returned value is True on every path.
    ''' </summary>
    Private Function ChkValidationOnStart(ByRef ErrStr As String)
        Dim iChk As Boolean = True

        If Cb_HOKKAIDO.Checked = False And Cb_TOHOKU.Checked = False And _
            Cb_KITAKANTO.Checked = False And Cb_METROPOLITANAREA.Checked = False And _
            Cb_KOSHINETSU.Checked = False And Cb_HOKURIKU.Checked = False And _
            Cb_TOKAI.Checked = False And Cb_KINKI.Checked = False And _
            Cb_CHUGOKU.Checked = False And Cb_SHIKOKU.Checked = False And _
            Cb_KYUSHU.Checked = False And Cb_OKINAWA.Checked = False And _
            Cb_KAIGAI.Checked = False Then
            ErrStr = "エリアを最低１つ選択して下さい"
            iChk = True
        End If
        If Combo_Category.Text <> "" And SearchKeyword.Text = "" Then
            ErrStr = "キーワードを指定してください"
            iChk = True
        End If
        Return iChk
    End Function
End Class
