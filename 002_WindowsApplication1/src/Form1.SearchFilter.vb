Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---
    '関数名：StopBtn_Click
    '機能　：応募停止
    '引数　：なし
    '戻り値：なし
    '---
    Private Sub StopBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopBtn.Click
        ' The flag only records the request, so the entry in progress is not interrupted here; the
        ' red notice says processing ends once the current entry is finished.
        StopFlag = 1
        StopOn.Visible = True
        StopOn.Text = "現在処理中の応募が終わったら終了します"
        StopOn.ForeColor = System.Drawing.Color.Red
    End Sub

    '---
    '関数名：PickCategory()
    '機能　：キーワード検索、カテゴリ選択
    '---
    Private Function PickCategory(ByRef objIE) As Object

        ' A non-empty keyword takes the keyword path; otherwise the category link named by
        ' Cb_Ichiran is clicked. Either way, the method ends with the same pause and wait.
        Dim objDIV, objOPTION As Object
        Dim objInput, objA As Object
        Dim intFind As Byte
        Dim intFindkey As Integer
        Dim bolFound As Boolean
        intFind = 0
        intFindkey = 0

        'キーワード有り
        If SearchKeyword.Text <> "" Then

            For Each objDIV In objIE.Document.GetElementsByTagName("DIV")
                'キーワード検索
                If StrConv(Mid(Trim(objDIV.outerhtml), 3, Len("<DIV id=keyword")), VbStrConv.Uppercase) = "<DIV ID=KEYWORD" Then
                    For Each objOPTION In objDIV.GetElementsByTagName("OPTION")
                        ' The match must be exact text equality, and only the first matching
                        ' option is selected.
                        If objOPTION.innertext = Combo_Category.Text Then
                            objOPTION.SetAttribute("selected", True)
                            Exit For
                        End If
                    Next

                    For Each obj In objDIV.GetElementsByTagName("input")
                        ' The query box is found by its name, ignoring case; intFindkey records
                        ' whether it was filled so that submit is pressed only when a keyword
                        ' actually went in.
                        If StrConv(obj.Name, VbStrConv.Uppercase) = "F_QUERY" Then
                            obj.SetAttribute("value", SearchKeyword.Text)
                            intFindkey = 1
                            Exit For
                        End If
                    Next

                    If intFindkey = 1 Then
                        For Each objInput In objDIV.GetElementsByTagName("input")
                            If StrConv(objInput.GetAttribute("Type"), VbStrConv.Uppercase) = "SUBMIT" Then
                                objInput.InvokeMember("click")
                                Exit For
                            End If
                        Next
                    Else
                        ' If the keyword block has no query input, the scan of DIVs stops and
                        ' nothing is submitted.
                        Exit For
                    End If
                End If
            Next

        Else
            'キーワードなし
            For Each objDIV In objIE.Document.GetElementsByTagName("DIV")
                'カテゴリを選択
                If StrConv(Mid(Trim(objDIV.outerhtml), 3, Len("<DIV id=pickup")), VbStrConv.Uppercase) = "<DIV ID=PICKUP" Then
                    For Each objA In objDIV.GetElementsByTagName("a")
                        ' The first link whose LeftSp result equals the chosen category text is
                        ' clicked.
                        If LeftSp(objA.outertext, Cb_Ichiran.Text, 0) = Cb_Ichiran.Text Then
                            objA.InvokeMember("click")
                            intFind = 1
                            Exit For
                        End If
                    Next

                    If intFind = 1 Then
                        Exit For
                    Else
                        ' Only the first pickup block is checked, because the loop is left on
                        ' success or the method throws here. If no pickup block exists at all,
                        ' nothing is clicked and no exception is raised.
                        Throw New ItemChkException("選択したジャンルが存在しません")

                    End If
                End If
            Next
        End If

        WasteTime(5)

        ' The second pause happens only after a successful wait. A False from WaitLoop is returned
        ' as is, and the caller decides what to do with it.
        bolFound = WaitLoop(objIE, WAIT_TIME)
        If bolFound = True Then
            WasteTime(5)
        End If
        PickCategory = bolFound

    End Function

    '---
    '関数名：doFilter()
    '機能　：不要なエリア、条件を排除
    '---
    Private Function DoFilter(ByRef objIE) As Object

        ' DoFilter first applies category presets to the form checkboxes, then copies every
        ' checkbox state onto the page, then resubmits the search.
        Dim i, n As Object
        Dim bolResult As Boolean
        Dim objTag, ObjTag2 As Object
        ' Only indexes 0 to 16 are used. The names must stay uppercase because ChooseArea compares
        ' them with the uppercased value of each input.
        Dim AreaNames(20) As String
        AreaNames(0) = "HOKKAIDO"
        AreaNames(1) = "TOHOKU"
        AreaNames(2) = "KITAKANTO"
        AreaNames(3) = "METROPOLITANAREA"
        AreaNames(4) = "KOSHINETSU"
        AreaNames(5) = "HOKURIKU"
        AreaNames(6) = "TOKAI"
        AreaNames(7) = "KINKI"
        AreaNames(8) = "CHUGOKU"
        AreaNames(9) = "SHIKOKU"
        AreaNames(10) = "KYUSHU"
        AreaNames(11) = "OKINAWA"
        AreaNames(12) = "KAIGAI"
        AreaNames(13) = "PREMIUM"
        AreaNames(14) = "ONSEN"
        AreaNames(15) = "PET"
        AreaNames(16) = "ON"

        'カテゴリにより適応範囲選択
        If Cb_Ichiran.Text = "高額商品" Then
            Cb_ON.Checked = True
            Cb_PREMIUM.Checked = False
            Cb_ONSEN.Checked = False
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
        End If

        If Cb_Ichiran.Text = "国内・高級宿" Then
            Cb_PREMIUM.Checked = True
            Cb_ON.Checked = False
            Cb_ONSEN.Checked = False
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

        End If

        If Cb_Ichiran.Text = "国内・温泉宿" Then
            Cb_ONSEN.Checked = True
            Cb_PREMIUM.Checked = False
            Cb_ON.Checked = False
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

        End If

        ' The overseas preset keeps only KAIGAI among the regions and leaves the lodging-type
        ' boxes as the user set them. Categories not listed here use the user's choices unchanged.
        If Cb_Ichiran.Text = "海外ホテル" Then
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
            Cb_KAIGAI.Checked = True
        Else
        End If

        Debug.Print("objURL1=" + objIE.Url.ToString)
        ' The outer loop over the form count does not use i; it repeats the scan of every INPUT in
        ' the document. If the page has no forms, no checkbox is synced.
        For i = 0 To objIE.Document.Forms.count - 1
            For Each objTag In objIE.document.GetElementsByTagName("INPUT")
                'しぼり込み
                ChooseArea(objTag, AreaNames(0), Cb_HOKKAIDO)
                ChooseArea(objTag, AreaNames(1), Cb_TOHOKU)
                ChooseArea(objTag, AreaNames(2), Cb_KITAKANTO)
                ChooseArea(objTag, AreaNames(3), Cb_METROPOLITANAREA)
                ChooseArea(objTag, AreaNames(4), Cb_KOSHINETSU)
                ChooseArea(objTag, AreaNames(5), Cb_HOKURIKU)
                ChooseArea(objTag, AreaNames(6), Cb_TOKAI)
                ChooseArea(objTag, AreaNames(7), Cb_KINKI)
                ChooseArea(objTag, AreaNames(8), Cb_CHUGOKU)
                ChooseArea(objTag, AreaNames(9), Cb_SHIKOKU)
                ChooseArea(objTag, AreaNames(10), Cb_KYUSHU)
                ChooseArea(objTag, AreaNames(11), Cb_OKINAWA)
                ChooseArea(objTag, AreaNames(12), Cb_KAIGAI)
                ChooseArea(objTag, AreaNames(13), Cb_PREMIUM)
                ChooseArea(objTag, AreaNames(14), Cb_ONSEN)
                ChooseArea(objTag, AreaNames(15), Cb_PET)
                ChooseArea(objTag, AreaNames(16), Cb_ON)
            Next
        Next
        Debug.Print("objURL2=" + objIE.Url.ToString)

        '再検索
        For n = 0 To objIE.Document.Forms.Count - 1
            For Each ObjTag2 In objIE.Document.GetElementsByTagName("INPUT")
                ' The re-search button is found as an image input with the alt text 再検索. If the
                ' page has no forms, the search is not resubmitted.
                If StrConv(ObjTag2.GetAttribute("Type"), VbStrConv.Uppercase) = "IMAGE" And ObjTag2.GetAttribute("alt") = "再検索" Then
                    ObjTag2.InvokeMember("click")
                    n = objIE.Document.Forms.Count
                    Exit For
                End If
            Next
        Next

        WasteTime(5)
        ' This follows the same pattern as PickCategory, but the pause after a successful wait is
        ' shorter.
        bolResult = WaitLoop(objIE, WAIT_TIME)
        If bolResult = True Then
            WasteTime(3)
        End If
        DoFilter = bolResult
        Debug.Print("objURL2=" + objIE.Url.ToString)
    End Function


    ''' <summary>
    ''' The page checkbox is set to CHECKED when Cb is ticked and cleared with an empty string when
    ''' it is not. Only inputs named F_TIKU, F_CODE or F_EXY are changed, and the type, value and
    ''' name are compared without regard to case. For example, an input named f_tiku with the value
    ''' kinki is cleared when Cb_KINKI is unchecked.
    ''' </summary>
    Private Sub ChooseArea(ByRef ObjTag As Object, ByVal AreaName As String, ByRef Cb As System.Windows.Forms.CheckBox)
        If StrConv(ObjTag.GetAttribute("Type"), VbStrConv.Uppercase) = "CHECKBOX" And StrConv(ObjTag.GetAttribute("value"), VbStrConv.Uppercase) = AreaName Then
            If StrConv(ObjTag.Name, VbStrConv.Uppercase) = "F_TIKU" Then
                If Cb.Checked = True Then
                    ObjTag.SetAttribute("CHECKED", True)

                ElseIf Cb.Checked = False Then
                    ObjTag.SetAttribute("CHECKED", "")

                End If
            ElseIf StrConv(ObjTag.Name, VbStrConv.Uppercase) = "F_CODE" Then

                ' Under F_CODE, the same value is governed by the same form checkbox as under
                ' F_TIKU.
                If Cb.Checked = True Then
                    ObjTag.SetAttribute("CHECKED", True)

                ElseIf Cb.Checked = False Then
                    ObjTag.SetAttribute("CHECKED", "")
                End If

            ElseIf StrConv(ObjTag.Name, VbStrConv.Uppercase) = "F_EXY" Then

                ' For F_EXY, the same on/off rule applies. An input with any other name is left as
                ' the page had it.
                If Cb.Checked = True Then
                    ObjTag.SetAttribute("CHECKED", True)

                ElseIf Cb.Checked = False Then
                    ObjTag.SetAttribute("CHECKED", "")

                End If

            End If


        End If

    End Sub


End Class
