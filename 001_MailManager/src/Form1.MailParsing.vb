' Form1 gains helpers that read mail messages stored as chains of blocks in a file opened for
' FileGet, and that pull header fields and the body out of the resulting text. GetOneMsg walks a
' chain through OneBlockData, which reads each block's header and data with GetVal, joins the
' block bytes and decodes them with code page 50220 (ISO-2022-JP). The text helpers then search
' that string with the 1-based InStr and cut pieces out with Mid. The subject and date pass
' through GetDecode for Base64 encoded-words. No state is shared between calls except what callers
' pass ByRef.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the trimmed text after ItemToGet up to the next line break, or "" when ItemToGet is
    ''' absent. When no line break follows, the rest of the text is taken only if it is at most 50
    ''' characters long, else "" is returned.
    ''' </summary>
    Private Function GetPointData(ByVal ItemToGet As String, ByRef MailBody As String)
        Dim StartAdr As Integer, EndAdr As Integer
        Dim DataToRet As String
        DataToRet = ""
        StartAdr = InStr(1, MailBody, ItemToGet)
        If StartAdr > 0 Then
            EndAdr = InStr(StartAdr + 1, MailBody, vbNewLine)
            If EndAdr <= 0 Then
                ' With no line break after the key, setting EndAdr one past the last character
                ' makes Mid take the text through the end of MailBody.
                If Len(MailBody) - StartAdr <= 50 Then
                    EndAdr = Len(MailBody) + 1
                End If
            End If
            ' Example: for "Name: Bob" followed by a line break, key "Name:" is found at 1 and the
            ' break at 10, so Mid(MailBody, 6, 4) gives " Bob", trimmed to "Bob".
            If EndAdr > 0 Then DataToRet = Trim(Mid(MailBody, StartAdr + ItemToGet.Length, EndAdr - (StartAdr + ItemToGet.Length)))
        Else

        End If
        Return DataToRet
    End Function

    ''' <summary>
    ''' Returns the trimmed text between the first ItemToGet and the next ItemToGet2 after it, or ""
    ''' when either marker is not found.
    ''' </summary>
    Private Function GetPointData3(ByVal ItemToGet As String, ByVal ItemToGet2 As String, ByRef MailBody As String)
        Dim StartAdr As Integer, EndAdr As Integer
        Dim DataToRet As String

        DataToRet = ""
        StartAdr = InStr(1, MailBody, ItemToGet)
        If StartAdr > 0 Then
            EndAdr = InStr(StartAdr + 1, MailBody, ItemToGet2)
            If EndAdr > 0 Then DataToRet = Trim(Mid(MailBody, StartAdr + ItemToGet.Length, EndAdr - (StartAdr + ItemToGet.Length)))
        Else

        End If
        Return DataToRet
    End Function

    ''' <summary>
    ''' Like GetPointData3, but the end key is searched only after the whole start key, so it cannot
    ''' match inside it, and the result is not trimmed.
    ''' </summary>
    Private Function GetPointData4(ByVal KeyString1 As String, ByVal KeyString2 As String, ByRef MailBody As String)
        Dim Ret As String
        Dim StartPos As Integer
        Dim EndPos As Integer
        Ret = ""
        StartPos = InStr(1, MailBody, KeyString1)
        If StartPos > 0 Then
            EndPos = InStr(StartPos + Len(KeyString1), MailBody, KeyString2)
            If EndPos > StartPos Then
                Ret = Mid(MailBody, StartPos + Len(KeyString1), EndPos - (StartPos + Len(KeyString1)))
            End If
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Takes the first "Date: " in the message, reads up to the end of that line, decodes it and
    ''' returns it as "yyyy-MM-dd HH:mm:ss". Returns "" when the header or its line break is
    ''' missing.
    ''' </summary>
    Private Function GetMailArrivalDate(ByRef MailMsg As String)
        Dim DateStr As String
        Dim EndAdr As Integer
        Dim StartAdr As Integer
        Dim StrSep(10) As String
        Dim DateTimeValue As DateTime
        Dim i As Byte

        DateStr = ""
        StartAdr = InStr(1, MailMsg, "Date: ")
        If StartAdr > 0 Then
            EndAdr = InStr(StartAdr, MailMsg, vbNewLine)
            If EndAdr > 0 Then
                ' The offset 6 is the length of "Date: ".
                DateStr = Mid(MailMsg, StartAdr + 6, EndAdr - (StartAdr + 6))
                StrSep = DateStr.Split(" "c)
                DateStr = ""
                ' Only the first five space-separated fields (or all, if fewer) are kept, so anything
                ' after them, such as a trailing zone comment, is dropped before parsing.
                For i = 0 To Math.Min(4, UBound(StrSep))
                    DateStr = DateStr & " " & StrSep(i)
                Next i
                DateStr = GetDecode(DateStr)
                If DateStr <> "" Then
                    Try
                        ' Date.Parse uses the current culture and tolerates the leading space left
                        ' by the join above.
                        DateTimeValue = Date.Parse(DateStr)
                        DateStr = DateTimeValue.ToString("yyyy-MM-dd HH:mm:ss")
                        Debug.Print(DateStr)
                    Catch ex As Exception
                        ' Any parse failure is turned into an ApplicationException with a fixed
                        ' message, so callers must catch it.
                        Throw New ApplicationException("メール内日付データに誤りがあります")
                    End Try

                End If
            End If
        End If

        Return DateStr
    End Function

    ''' <summary>
    ''' Returns True as soon as any "Received: from " header, matched only at the start of a line,
    ''' contains SMTPServer as a substring. Returns False when no such header matches.
    ''' </summary>
    Private Function GetSMTPServer(ByRef MailMsg As String, ByVal SMTPServer As String)
        Dim retBool As Boolean, StartPos As Integer, StartPos2 As Integer, EndPos2 As Integer
        Dim ReceivedFrom As String
        retBool = False
        StartPos2 = 1
        ReceivedFrom = ""
        Do
            StartPos = InStr(StartPos2, MailMsg, vbNewLine & "Received: from ")
            If StartPos > 0 Then
                EndPos2 = InStr(StartPos + Len(vbNewLine & "Received: from "), MailMsg, vbNewLine)
                ' A header with nothing after the prefix, or one with no line break after it
                ' (negative length), is skipped without being checked.
                If EndPos2 - (StartPos + Len(vbNewLine & "Received: from ")) > 0 Then
                    ReceivedFrom = Mid(MailMsg, StartPos + Len(vbNewLine & "Received: from "), EndPos2 - (StartPos + Len(vbNewLine & "Received: from ")))
                    If InStr(1, ReceivedFrom, SMTPServer) > 0 Then
                        retBool = True
                        Exit Do
                    End If
                Else

                End If
                ' The next search starts past this prefix so the same header is not found again.
                StartPos2 = StartPos + Len(vbNewLine & "Received: from ")
            Else
                Exit Do
            End If
        Loop While True
        Return retBool

    End Function

    ''' <summary>
    ''' Returns the raw text of the first "To: " line, neither trimmed nor decoded. The line must be
    ''' preceded by a line break, and "" is returned when it is empty or unterminated.
    ''' </summary>
    Private Function GetMailAddress(ByRef MailMsg As String)
        Dim RetString As String
        Dim EndPos2 As Integer, StartPos As Integer
        RetString = ""
        StartPos = InStr(1, MailMsg, vbNewLine & "To: ")
        If StartPos > 0 Then
            EndPos2 = InStr(StartPos + Len(vbNewLine & "To: "), MailMsg, vbNewLine)
            If EndPos2 - (StartPos + Len(vbNewLine & "To: ")) > 0 Then
                RetString = Mid(MailMsg, StartPos + Len(vbNewLine & "To: "), EndPos2 - (StartPos + Len(vbNewLine & "To: ")))
            Else

            End If

        End If

        Return RetString

    End Function

    Private Function GetTitle(ByRef MailMsg As String)
        Dim RetString As String
        Dim EndPos2 As Integer, StartPos As Integer
        RetString = ""
        StartPos = InStr(1, MailMsg, "Subject: ")
        If StartPos > 0 Then
            EndPos2 = InStr(StartPos, MailMsg, vbNewLine)
            ' The offset 9 is the length of "Subject: ". An empty or unterminated subject line
            ' yields "".
            If EndPos2 - (StartPos + 9) > 0 Then
                RetString = Mid(MailMsg, StartPos + 9, EndPos2 - (StartPos + 9))
                RetString = GetDecode(RetString)
            Else
                Debug.Print("aaa")
            End If
        End If

        Return RetString

    End Function

    ''' <summary>
    ''' Only Base64 encoded-words are handled: the first ISO-2022-JP one, then the first UTF-8 one.
    ''' The prefix is found case-insensitively by searching an uppercased copy, and the payload is
    ''' read from the original string up to the next "?=".
    ''' </summary>
    Private Function GetDecode(ByVal MailHeader As String)
        Dim StartPos As Integer, EndPos As Integer
        Dim TmpString As String
        StartPos = InStr(1, MailHeader.ToUpper, "=?ISO-2022-JP?B?")

        If StartPos > 0 Then
            StartPos = StartPos + Len("=?ISO-2022-JP?B?")
            EndPos = InStr(StartPos, MailHeader.ToUpper, "?=")
            If EndPos > 0 Then
                TmpString = Mid(MailHeader, StartPos, EndPos - StartPos)
                MailHeader = Strings.Left(MailHeader.ToUpper, StartPos - Len("=?ISO-2022-JP?B?") - 1) & System.Text.Encoding.GetEncoding(50220).GetString(System.Convert.FromBase64String(TmpString))
            End If
        End If
        StartPos = InStr(1, MailHeader.ToUpper, "=?UTF-8?B?")

        If StartPos > 0 Then
            StartPos = StartPos + Len("=?UTF-8?B?")
            EndPos = InStr(StartPos, MailHeader.ToUpper, "?=")
            If EndPos > 0 Then
                TmpString = Mid(MailHeader, StartPos, EndPos - StartPos)
                MailHeader = Strings.Left(MailHeader.ToUpper, StartPos - Len("=?UTF-8?B?") - 1) & System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(TmpString))
            End If
        End If

        Return MailHeader

    End Function

    ''' <summary>
    ''' The body is everything after the first blank line that follows "Subject: ".
    ''' </summary>
    Private Function GetBody(ByRef MailMsg As String)
        Dim EndPos2 As Integer, StartPos As Integer
        Dim RetString As String
        StartPos = InStr(1, MailMsg, "Subject: ")
        RetString = ""
        If StartPos > 0 Then
            EndPos2 = InStr(StartPos + 1, MailMsg, vbNewLine & vbNewLine)
            If EndPos2 > 0 Then
                ' EndPos2 points at the first of the four characters of the two line breaks, so
                ' the body starts at EndPos2 + 4. Example: a blank line found at 100 makes the
                ' body start at character 104.
                RetString = Strings.Right(MailMsg, Len(MailMsg) - (EndPos2 + 3))
            End If
        End If
        Return RetString
    End Function

    ''' <summary>
    ''' Follows a chain of blocks from CurrentAdr until a block's next address is 0. CurrentAdr is
    ''' ByRef and is left at the value OneBlockData returns for the final block. Only the first
    ''' NumOfBlock blocks are appended, the final one with its data length only. Later blocks are
    ''' still walked through.
    ''' </summary>
    Private Function GetOneMsg(ByRef CurrentAdr As Integer, ByRef FileNum As Integer, ByVal NumOfBlock As Integer, ByRef FileSize As Long)
        ' This 512-byte buffer is reused for every block; OneBlockData fills it and shrinks it for
        ' the final block.
        Dim MailBody(511) As Byte
        Dim TmpArray2(0) As Byte
        Dim BlockNo As Integer
        Dim MailMsg2 As String
        Dim TmpString As String
        Dim EndFlag As Integer
        Dim StartPos As Integer
        Dim Endpos As Integer

        TmpString = ""
        MailMsg2 = ""
        EndFlag = 0
        StartPos = 0
        Endpos = 0
        BlockNo = 0
        Do
            CurrentAdr = OneBlockData(FileNum, CurrentAdr, MailBody, TmpString, EndFlag, FileSize)
            ' TmpArray2 starts as a one-element array, so a length of 1 means nothing has been
            ' appended yet and the first block is copied from index 0.
            If TmpArray2.Length = 1 Then
                StartPos = 0
                Endpos = MailBody.Length - 1
            Else
                StartPos = TmpArray2.Length
                Endpos = MailBody.Length + TmpArray2.Length - 1
            End If
            BlockNo = BlockNo + 1
            If NumOfBlock >= BlockNo Then
                ' The array grows by exactly the current block's length before the copy, so the
                ' blocks stay contiguous in chain order.
                ReDim Preserve TmpArray2(Endpos)
                Array.Copy(MailBody, 0, TmpArray2, StartPos, MailBody.Length)
            Else

            End If

        Loop While EndFlag <> 1
        ' The bytes are decoded only once all blocks are joined, so multibyte sequences split
        ' across a block boundary still decode together.
        MailMsg2 = System.Text.Encoding.GetEncoding(50220).GetString(TmpArray2)
        Return MailMsg2

    End Function

    ' .dbx message block header: self offset and block size (8 bytes), data length (4), next-block
    ' offset (4); the data starts at +16.
    Private Const LenOfSF As Integer = 8
    Private Const LenOfBodySize As Integer = 4
    Private Const LenOfNextAddr As Integer = 4

    ''' <summary>
    ''' Reads the block at SeekPos: data length at +8, next-block offset at +12, and data from +16
    ''' into WordFactor, and returns the next-block offset. MailMsg receives the whole buffer
    ''' decoded.
    ''' </summary>
    Private Function OneBlockData(ByVal FileNum As Integer, ByVal SeekPos As Long, ByRef WordFactor() As Byte, ByRef MailMsg As String, ByRef EndFlag As Integer, ByRef FileSize As Long)
        Dim BodySize As Integer
        Dim NextAddr As Integer
        Dim ReadSize As Integer

        BodySize = GetVal(True, FileNum, SeekPos + LenOfSF, WordFactor, LenOfBodySize, FileSize)
        NextAddr = GetVal(True, FileNum, SeekPos + LenOfSF + LenOfBodySize, WordFactor, LenOfNextAddr, FileSize)
        ' GetVal reads nothing when BodySize exceeds the buffer or the file, leaving WordFactor as
        ' it was.
        ReadSize = GetVal(False, FileNum, SeekPos + LenOfSF + LenOfBodySize + LenOfNextAddr, WordFactor, BodySize, FileSize)
        MailMsg = System.Text.Encoding.GetEncoding(50220).GetString(WordFactor)

        If NextAddr = 0 Then
            EndFlag = 1
            ' The last block is cut to its data, so no bytes left from the block before follow it.
            ReDim Preserve WordFactor(Math.Min(BodySize, WordFactor.Length) - 1)
            ' For the final block, the offset of this block's data-length field is returned
            ' instead of 0.
            NextAddr = SeekPos + LenOfSF + LenOfBodySize
        End If
        Return NextAddr

    End Function

    ''' <summary>
    ''' Copies NumOfByte bytes from zero-based file offset SeekPos into WordFactor from index 0.
    ''' With IsGetAdr it also returns them as a little-endian number; otherwise it returns 0.
    ''' </summary>
    Private Function GetVal(ByVal IsGetAdr As Boolean, ByVal FileNum As Integer, ByVal SeekPos As Long, ByRef WordFactor() As Byte, ByVal NumOfByte As Long, ByVal FileSize As Long)
        Dim RetVal As Long
        Dim i As Integer

        Dim StartAdr As Integer
        Dim EndAdr As Integer
        Dim BytePos As Integer
        RetVal = 0
        BytePos = 0
        ' Reads that would pass the end of the file or overflow the buffer are skipped, so BytePos
        ' stays 0 and the result is 0.
        If SeekPos + NumOfByte <= FileSize AndAlso NumOfByte <= WordFactor.Length Then
            ' FileGet positions are 1-based, hence the +1.
            StartAdr = SeekPos + 1
            EndAdr = SeekPos + NumOfByte

            For i = StartAdr To EndAdr
                FileGet(FileNum, WordFactor(BytePos), i)
                BytePos = BytePos + 1
            Next i
        Else
            Debug.Print("outofAddressInMail")

        End If

        If IsGetAdr Then
            ' Example: bytes 10 02 00 00 (hex) build 0, 0, 2 and then 2 * 256 + 16 = 528.
            For i = BytePos - 1 To 0 Step -1
                RetVal = RetVal * 256 + WordFactor(i)
            Next i
        Else

        End If

        Return RetVal

    End Function

End Class
