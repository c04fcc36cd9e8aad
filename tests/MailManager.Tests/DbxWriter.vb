' Test helper: writes Outlook Express .dbx folder files in the block layout MailManager's reader
' follows, and raw mails (RFC 822 text, ISO-2022-JP) to put in them.
Imports System.Globalization
Imports System.IO
Imports System.Text

Public Module DbxWriter
    Public ReadOnly Jis As Encoding = Encoding.GetEncoding(50220)

    ''' <summary>
    ''' Writes the mails from offset &amp;HEAD4 on (the reader's first look). A mail is split into blocks
    ''' of a 16-byte head (own offset, block size 512, data length, next block's offset or 0 for the
    ''' last) and 512 data bytes; the first block's data begins with "Return-Path:".
    ''' </summary>
    Public Sub WriteDbx(ByVal file As String, ByVal ParamArray mails As String())
        Using s As New MemoryStream, w As New BinaryWriter(s)
            w.Write(New Byte(&HEAD4 - 1) {})
            For Each m As String In mails
                Dim data As Byte() = Jis.GetBytes(m)
                For i As Integer = 0 To data.Length - 1 Step 512
                    Dim n As Integer = Math.Min(512, data.Length - i)
                    Dim at As Integer = CInt(s.Position)
                    w.Write(at) : w.Write(512) : w.Write(n) : w.Write(If(i + 512 < data.Length, at + 528, 0))
                    w.Write(data, i, n) : w.Write(New Byte(511 - n) {})
                Next
            Next
            IO.File.WriteAllBytes(file, s.ToArray())
        End Using
    End Sub

    ''' <summary>A received mail: delivered by server, sent at sent (JST), subject as written (encode it with Encoded), ISO-2022-JP body.</summary>
    Public Function Mail(ByVal server As String, ByVal toAddress As String, ByVal sent As Date, ByVal subject As String, ByVal body As String) As String
        Dim d As String = sent.ToString("ddd, d MMM yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " +0900"
        Return "Return-Path: <info@" & server & ">" & vbCrLf &
            "Received: from pop.example.jp (pop.example.jp [192.0.2.1]) by mx.example.jp; " & d & vbCrLf &
            "Received: from " & server & " (" & server & " [192.0.2.2]) by pop.example.jp; " & d & vbCrLf &
            "Message-ID: <" & Guid.NewGuid().ToString("N") & "@" & server & ">" & vbCrLf &
            "From: info@" & server & vbCrLf & "To: " & toAddress & vbCrLf & "Date: " & d & vbCrLf &
            "MIME-Version: 1.0" & vbCrLf & "Content-Type: text/plain; charset=""ISO-2022-JP""" & vbCrLf &
            "Subject: " & subject & vbCrLf & vbCrLf & body
    End Function

    ''' <summary>An encoded word: charset "ISO-2022-JP" or "UTF-8", Base64.</summary>
    Public Function Encoded(ByVal text As String, ByVal charset As String) As String
        Return "=?" & charset & "?B?" & Convert.ToBase64String(Encoding.GetEncoding(charset).GetBytes(text)) & "?="
    End Function

    ''' <summary>ISO-2022-JP text written quoted-printable: its escapes as =1B.</summary>
    Public Function Quoted(ByVal text As String) As String
        Return Encoding.ASCII.GetString(Jis.GetBytes(text)).Replace(ChrW(27), "=1B")
    End Function
End Module
