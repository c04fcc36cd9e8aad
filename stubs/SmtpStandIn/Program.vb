' Stand-in for the mail provider's SMTP server that WindowsApplication1's SendTosenNoticeMail sends
' through, which cannot be reached here: SMTP on 127.0.0.1 with STARTTLS and AUTH LOGIN / PLAIN for one
' user; each accepted message is stored as a .eml file.
' Usage: mono SmtpStandIn.exe port user password mailFolder certificate.pfx [pfxPassword]
' (runs until killed; the client must trust the certificate, see the project's README.md)
Module Program
    ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591) ' one char per byte: messages are kept byte for byte
    Dim user, password, folder As String
    Dim cert As X509Certificate2

    Sub Main(args As String())
        user = args(1)
        password = args(2)
        folder = args(3)
        cert = New X509Certificate2(args(4), If(args.Length > 5, args(5), ""))
        Directory.CreateDirectory(folder)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SmtpStandIn listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Session, client)
        Loop
    End Sub

    Sub Session(state As Object)
        Using client As TcpClient = state
            Try
                Converse(client.GetStream())
            Catch ex As Exception
                Console.WriteLine("session ended: " & ex.Message)
            End Try
        End Using
    End Sub

    Sub Converse(stream As Stream)
        Dim tls As Boolean = False, authenticated As Boolean = False
        Dim sender As String = "", recipients As New List(Of String)
        Reply(stream, "220 localhost ESMTP stand-in")
        Do
            Dim line As String = ReadLine(stream)
            If line Is Nothing Then Exit Do
            Dim words As String() = line.Split(" "c)
            Select Case words(0).ToUpperInvariant()
                Case "EHLO"
                    Reply(stream, "250-localhost" & vbCrLf & If(tls, "", "250-STARTTLS" & vbCrLf) & "250 AUTH LOGIN PLAIN")
                Case "HELO"
                    Reply(stream, "250 localhost")
                Case "STARTTLS"
                    Reply(stream, "220 2.0.0 Ready to start TLS")
                    Dim ssl As New SslStream(stream)
                    ssl.AuthenticateAsServer(cert)
                    stream = ssl
                    tls = True
                    authenticated = False
                Case "AUTH"
                    Dim name, pass As String
                    If words(1).ToUpperInvariant() = "PLAIN" Then
                        Dim parts As String() = Decode(If(words.Length > 2, words(2), Ask(stream, "334 "))).Split(ChrW(0))
                        name = parts(1)
                        pass = parts(2)
                    Else
                        name = Decode(If(words.Length > 2, words(2), Ask(stream, "334 VXNlcm5hbWU6")))
                        pass = Decode(Ask(stream, "334 UGFzc3dvcmQ6"))
                    End If
                    authenticated = name = user AndAlso pass = password
                    Console.WriteLine("AUTH " & words(1) & " " & name & If(authenticated, " accepted", " refused"))
                    Reply(stream, If(authenticated, "235 2.7.0 Authentication successful", "535 5.7.8 Authentication credentials invalid"))
                Case "MAIL"
                    If Not authenticated Then
                        Reply(stream, "530 5.7.0 Authentication required")
                    Else
                        sender = line.Substring(line.IndexOf(":"c) + 1).Trim()
                        recipients.Clear()
                        Reply(stream, "250 2.1.0 OK")
                    End If
                Case "RCPT"
                    ' RCPT is taken without a MAIL before it or any authentication in this stub,
                    ' whereas RFC 5321 has a server answer 503 to RCPT sent before MAIL.
                    recipients.Add(line.Substring(line.IndexOf(":"c) + 1).Trim())
                    Reply(stream, "250 2.1.5 OK")
                Case "DATA"
                    Reply(stream, "354 End data with <CR><LF>.<CR><LF>")
                    Dim message As New StringBuilder
                    Do
                        Dim data As String = ReadLine(stream)
                        If data = "." Then Exit Do
                        If data.StartsWith(".") Then data = data.Substring(1)
                        message.Append(data).Append(vbCrLf)
                    Loop
                    Dim emlPath As String = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") & ".eml")
                    File.WriteAllText(emlPath, message.ToString(), Latin1)
                    Console.WriteLine("mail from " & sender & " to " & String.Join(", ", recipients) & " stored in " & emlPath)
                    Reply(stream, "250 2.0.0 OK queued")
                Case "RSET", "NOOP"
                    ' RSET answers 250 here but keeps the sender and recipients, whereas RFC 5321
                    ' has RSET discard the sender, recipients and data of the transaction.
                    Reply(stream, "250 2.0.0 OK")
                Case "QUIT"
                    Reply(stream, "221 2.0.0 Bye")
                    Exit Do
                Case Else
                    Reply(stream, "502 5.5.2 Command not recognized")
            End Select
        Loop
    End Sub

    Function Ask(stream As Stream, prompt As String) As String
        Reply(stream, prompt)
        Return ReadLine(stream)
    End Function

    Function Decode(base64 As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(base64))
    End Function

    Sub Reply(stream As Stream, text As String)
        Dim bytes As Byte() = Latin1.GetBytes(text & vbCrLf)
        stream.Write(bytes, 0, bytes.Length)
        stream.Flush()
    End Sub

    ' Reads one CRLF-ended line byte by byte, so nothing is read ahead of STARTTLS; Nothing at the end.
    Function ReadLine(stream As Stream) As String
        Dim line As New List(Of Byte)
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Return If(line.Count = 0, Nothing, Latin1.GetString(line.ToArray()))
            If b = 10 Then Exit Do
            line.Add(CByte(b))
        Loop
        If line.Count > 0 AndAlso line(line.Count - 1) = 13 Then line.RemoveAt(line.Count - 1)
        Return Latin1.GetString(line.ToArray())
    End Function
End Module
