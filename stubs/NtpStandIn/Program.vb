' Stand-in for the internet NTP server that WindowsApplication1's GetCurrentTimeByNTP asks for the
' time, which cannot be reached here: answers SNTP requests on UDP 127.0.0.1 with this machine's clock.
' Usage: mono NtpStandIn.exe [port]   (port 123 by default; runs until killed)
Module Program
    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 123)
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, port))
        Console.WriteLine("NtpStandIn listening on 127.0.0.1:" & port)
        Do
            Dim client As IPEndPoint = Nothing
            Dim request As Byte() = udp.Receive(client)
            Dim reply(47) As Byte
            reply(0) = CByte((request(0) And &H38) Or 4) ' no leap warning, the client's version, mode 4 (server)
            reply(1) = 1 ' stratum 1: a reference clock
            reply(2) = request(2) ' poll interval
            reply(3) = &HEC ' precision about 2^-20 s
            Text.Encoding.ASCII.GetBytes("LOCL").CopyTo(reply, 12) ' reference id
            If request.Length >= 48 Then Array.Copy(request, 40, reply, 24, 8) ' originate = the client's transmit time
            Dim now As Byte() = NtpTime(DateTime.UtcNow)
            now.CopyTo(reply, 16) ' reference time
            now.CopyTo(reply, 32) ' receive time
            now.CopyTo(reply, 40) ' transmit time (bytes 40-43 are the seconds the program reads)
            udp.Send(reply, reply.Length, client)
        Loop
    End Sub

    ' 64-bit NTP timestamp, big-endian: seconds since 1900-01-01 UTC and a 32-bit fraction.
    Function NtpTime(utc As DateTime) As Byte()
        Dim ticks As Long = (utc - New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc)).Ticks
        Dim seconds As Long = ticks \ TimeSpan.TicksPerSecond
        Dim fraction As Long = (ticks Mod TimeSpan.TicksPerSecond) * 4294967296L \ TimeSpan.TicksPerSecond
        Dim b As Byte() = BitConverter.GetBytes((CULng(seconds) << 32) Or CULng(fraction))
        Array.Reverse(b)
        Return b
    End Function
End Module
