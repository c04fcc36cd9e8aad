Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
#End Region

    ''' <summary>
    ''' Fills ClickLineInfo1 from the page and, unless ChkDB reports a record already, clicks the
    ''' entry link. It returns 0 when the click was followed by a completed WaitLoop, 1 when that
    ''' WaitLoop failed, and 2 when ChkDB returned nonzero. It throws when the chosen present never
    ''' appears before the retry loop ends.
    ''' </summary>
    Private Function ApplyPage1(ByRef ClickLineInfo1 As ClickLineInfo, ByRef objIE As Object, ByRef Connection As Object, ByVal IsPlanChkDone As Boolean)
        ' 0 means no match, 1 means the h3 title matched, and 2 means the entry period was read
        ' too, which is what lets the database check and click run.
        Dim PresentNFound As Byte = 0 '1: プレゼント名セクション発見
        Dim Times As String = ""
        Dim CText As String = ""
        Dim DdIndex As Integer = 0
        Dim TagPos As Integer
        Dim MiscFound As Byte = 0
        Dim ApplyFound As Byte = 0
        Dim ApplyFoundFlg As Byte = 0
        Dim HotelCodeFound As Byte = 0
        Dim ApplyFoundC As Byte = 0 '0:未発見　１：発見
        Dim WaitedTime As TimeSpan
        Dim objElement As New Object
        Dim ApplyRegNEle As New Object
        Dim PFStartDate As Date
        Dim ApplyElement As Object
        Dim ApplyRegNEleC As Object
        Dim ApplyElementC As Object

        ' The 60-second overall limit is measured from this moment.
        PFStartDate = Now

        Logger("ApplyPage1 " & objIE.url.absoluteuri)

        Do
            For Each objElement In objIE.Document.GetElementsByTagName("DIV")
                ' The comparison starts at the third character of the trimmed outer HTML, so the
                ' DIV tag text must begin two characters in to match.
                If Mid$(Trim(objElement.outerhtml), _
                3, Len("<DIV id=RthNameArea")) = "<DIV id=RthNameArea" Then
                    Logger("ApplyPage1-In RthNameArea")
                    For Each ApplyRegNEle In objElement.GetElementsByTagName("A")
                        ' Only the first anchor with the hotel prefix is used. HotelCode is the
                        ' path segment after the prefix, up to the next slash. Example: a
                        ' remainder of "12345/index.html" gives TagPos 6, so the first 5
                        ' characters give "12345". With no slash, HotelCode keeps its previous
                        ' value.
                        If LeftSp(ApplyRegNEle.getAttribute("href"), "http://travel.rakuten.co.jp/HOTEL", 0) = "http://travel.rakuten.co.jp/HOTEL" Then
                            ClickLineInfo1.ShopURL = ApplyRegNEle.getAttribute("href")
                            If Len(ClickLineInfo1.ShopURL) > 0 Then
                                CText = Replace(ClickLineInfo1.ShopURL, "http://travel.rakuten.co.jp/HOTEL/", "")
                                TagPos = InStr(CText, "/")
                                If TagPos > 0 Then
                                    ClickLineInfo1.HotelCode = Microsoft.VisualBasic.Left(CText, TagPos - 1)
                                End If
                            End If
                            Exit For
                        End If
                    Next

                End If

                ' The area must have both the present-area class and the Id chosen earlier. ChkDB
                ' receives ClickLineInfo1 later in this same pass, so HotelCode is only set by
                ' then if the name area comes earlier in document order.
                If InStr(1, objElement.outerhtml, "class=RthPresentArea") > 0 And _
                objElement.GetAttribute("Id") = ClickLineInfo1.PresentId Then
                    ClickLineInfo1.ShohinCode = objElement.GetAttribute("Id")
                    For Each ApplyRegNEle In objElement.GetElementsByTagName("h3")
                        ' The page title goes through MojiBakeFix before the comparison, and both
                        ' sides are trimmed.
                        If MojiBakeFix(Trim$(ApplyRegNEle.outertext)) = Trim$(ClickLineInfo1.PresentName) Then
                            PresentNFound = 1
                            Exit For
                        End If
                    Next
                    If PresentNFound = 1 Then
                        DdIndex = 0
                        ' DdIndex counts dd elements inside the outline list. The third one
                        ' (DdIndex 2) holds the period, which SplitDataByLetter splits at the
                        ' wave dash into start and end.
                        For Each ApplyRegNEle In objElement.GetElementsByTagName("DL")
                            If Mid$(Trim$(ApplyRegNEle.outerhtml), _
                             3, Len("<DL class=RthPresentOutline")) = "<DL class=RthPresentOutline" Then
                                For Each ApplyRegNEleC In ApplyRegNEle.GetElementsByTagName("dd")
                                    If DdIndex = 2 Then
                                        Times = ApplyRegNEleC.outertext
                                        ClickLineInfo1.KaishiTime = SplitDataByLetter("From", "～", Times)
                                        ClickLineInfo1.ShuryoTime = SplitDataByLetter("To", "～", Times)
                                        PresentNFound = 2
                                        DdIndex = DdIndex + 1
                                        ApplyFound = 1
                                        Exit For
                                    Else
                                        DdIndex = DdIndex + 1
                                    End If
                                Next
                                ' ApplyFound is already 1 once the period is read, so the outer
                                ' loops stop and the page counts as found even if no entry image
                                ' is clicked below.
                                If ApplyFound = 1 Then
                                    Exit For
                                End If
                            End If
                        Next

                        If PresentNFound = 2 Then
                            ' A nonzero result skips the click and ends with a return value of 2.
                            HotelCodeFound = ChkDB(ClickLineInfo1, Connection)
                            If HotelCodeFound = 0 Then
                                ApplyFoundFlg = 0
                                For Each ApplyElement In objElement.GetElementsByTagName("A")

                                    For Each ApplyElementC In ApplyElement.GetElementsByTagName("IMG")
                                        ' The entry link is the A element holding an IMG whose tag
                                        ' starts with the imgover class. The leading text is
                                        ' uppercased so attribute case does not matter.
                                        If StrConv(LeftSp(Trim(ApplyElementC.outerhtml), "<IMG class=imgover", 0), vbUpperCase) = _
                                            "<IMG CLASS=IMGOVER" Then
                                            Logger("ApplyPage1 : before oubo")
                                            ' The click only starts navigation. The wait for the
                                            ' next page happens after the loop.
                                            ApplyElement.InvokeMember("click")
                                            ApplyFound = 1
                                            ApplyFoundFlg = 1
                                            Exit For
                                        End If
                                    Next

                                    If ApplyFoundFlg = 1 Then
                                        Exit For
                                    End If
                                Next

                            Else
                                ApplyFound = 2 '既にHotelCodeのレコードあり
                            End If
                        End If
                    End If
                End If
                If ApplyFound >= 1 Then
                    Exit For
                End If
            Next
            ' When nothing matched, it pauses, waits for the browser through WaitLoop and rescans.
            ' A WaitLoop failure ends the loop as a timeout.
            If ApplyFound = 0 Then
                Logger("Apply1遷移空振り　二度目待ち")
                WasteTime(2)
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    Logger("Apply1遷移空振り　タイムアウト1")
                    MiscFound = 1
                    Exit Do
                End If
                WasteTime(2)
            Else
                Exit Do
            End If

            ' The limit is checked only after a failed pass, so one slow WaitLoop can carry a pass
            ' well past 60 seconds.
            WaitedTime = Now - PFStartDate
            If WaitedTime.TotalSeconds > 60 Then
                Logger("Apply1 タイムアウト2")
                MiscFound = 1
                Exit Do
            End If
        Loop While True

        If ApplyFound = 0 And ApplyFoundC = 0 Then
            Throw New System.ApplicationException("応募一覧で選択したものが応募ページにありません")
        End If
        If MiscFound = 1 Then
            Throw New System.ApplicationException("タイムアウト 応募画面１")
        End If

        ' Reaching the entry period, whether or not a click followed, triggers this wait. A
        ' WaitLoop failure here is returned as 1 rather than thrown.
        If ApplyFound = 1 Or ApplyFoundC = 1 Then
            WasteTime(5)
            If WaitLoop(objIE, WAIT_TIME) = False Then
                MiscFound = 1
            End If
            WasteTime(5)
        End If
        If ApplyFound = 2 Then
            MiscFound = 2
        End If
        If ApplyFoundC = 1 Then

            MiscFound = 3
        End If
        Return MiscFound

    End Function

    ''' <summary>
    ''' Handles the page after the entry click. Each pass looks for the top-page button image
    ''' (result page, 2) and the login next button (login page, 3). It then sets the newsletter
    ''' checkbox and clicks the entry submit button (1), in that order. A later match in the same
    ''' pass overwrites an earlier one, so a submit click wins. Any nonzero value ends the retry
    ''' loop. The return is 0, or 1 for a timeout after submit, 2 for a duplicate or error page, and
    ''' 3 for bad credentials.
    ''' </summary>
    Private Function ApplyPage2(ByRef ClickLineInfo1 As ClickLineInfo, ByRef objIE As Object) As Object
        Dim objElement As Object
        Dim objInput As Object
        Dim i As Integer
        Dim WaitedTime As TimeSpan
        Dim AplyNextFound As Byte = 0
        Dim MiscFound As Byte = 0
        Dim PFStartDate As Date
        Dim ExpireApp As Integer = 0

        PFStartDate = Now

        Logger("ApplyPage2 " & objIE.url.absoluteuri)

        Do
            For Each objElement In objIE.document.GetElementsByTagName("IMG")
                If objElement.GetAttribute("Src") = "https://img.travel.rakuten.co.jp/share/present/images/bt_travelTop.gif" Then
                    AplyNextFound = 2
                    Exit For
                End If

            Next

            For Each objElement In objIE.document.GetElementsByTagName("IMG")
                If objElement.GetAttribute("Src") = "https://img.travel.rakuten.co.jp/share/images/login_bt_next.gif" Then
                    AplyNextFound = 3
                    Exit For
                End If

            Next

            ' The outer loop runs once per form, but each time it scans every INPUT in the
            ' document. So the same checkbox is set once per form, and nothing is set when the
            ' page has no forms.
            For i = 0 To objIE.Document.Forms.count - 1
                For Each objInput In objIE.document.GetElementsByTagName("INPUT")
                    If StrConv(objInput.GetAttribute("Type"), vbUpperCase) = "CHECKBOX" Then
                        If StrConv(objInput.Name, vbUpperCase) = "F_PRESENT_FLG" Then
                            If Check_ML1.Checked = True Then
                                objInput.SetAttribute("CHECKED", True)
                            ElseIf Check_ML1.Checked = False Then
                                objInput.SetAttribute("CHECKED", "")
                            End If
                        End If
                    End If

                Next
            Next

            For i = 0 To objIE.Document.Forms.Count - 1
                For Each objInput In objIE.Document.GetElementsByTagName("INPUT")
                    If StrConv(objInput.GetAttribute("Type"), vbUpperCase) = "SUBMIT" Then
                        ' The submit button is found by its trimmed value text. A click sets 1,
                        ' which ends both loops.
                        If Trim(objInput.GetAttribute("value")) = "応募する!!" Then
                            objInput.InvokeMember("click")
                            AplyNextFound = 1
                            Exit For
                        End If
                    End If
                Next
                If AplyNextFound = 1 Then
                    Exit For
                End If

            Next

            ' Nothing recognisable means the page may still be loading, so it waits and scans
            ' again.
            If AplyNextFound = 0 Then
                Logger("Apply2遷移空振り　二度目待ち")
                WasteTime(5)
                If WaitLoop(objIE, WAIT_TIME) = False Then
                    MiscFound = 1
                    Logger("Apply2遷移空振り　タイムアウト1")
                    Exit Do
                End If
                WasteTime(2)
            Else
                Exit Do
            End If
            WaitedTime = Now - PFStartDate
            If WaitedTime.TotalSeconds > 60 Then
                Logger("Apply2 タイムアウト2")
                MiscFound = 1
                Exit Do
            End If

        Loop While True

        ' Only a pass that timed out throws; a submit clicked just after 60 seconds counts.
        If MiscFound = 1 Then
            Throw New System.ApplicationException("タイムアウト 応募画面２")
        End If

        ' On the result page, ErrPageChk searches P elements for the duplicate-entry or generic
        ' error text. If neither is present, the value stays 0.
        If AplyNextFound = 2 Then
            If ErrPageChk("既にこのプレゼントへの応募は受け付けられています。", "P", objIE) > 0 _
            Or ErrPageChk("エラーが発生しました。", "P", objIE) > 0 Then
                MiscFound = 2
            End If
        ElseIf AplyNextFound = 3 Then
            ' On the login page, the credential error text is searched in DIV elements. If it is
            ' absent, the value stays 0.
            If ErrPageChk("ユーザID・パスワードに誤りがあるか、登録されていません。", "DIV", objIE) > 0 Then
                Logger("ID, PWあやまり")
                MiscFound = 3
            End If
        ElseIf AplyNextFound = 0 Then
            Throw New System.ApplicationException("応募一覧で選択したものが応募ページにありません")
        End If

        ' After submitting, it waits for the next page. A WaitLoop failure is returned as 1
        ' instead of throwing.
        If AplyNextFound = 1 Then
            WasteTime(1)
            If WaitLoop(objIE, WAIT_TIME) = False Then
                MiscFound = 1
            End If
            WasteTime(3)
        End If
        Return MiscFound
    End Function


End Class
