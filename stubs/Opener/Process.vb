' Stand-in for Windows' shell opening an address given to Process.Start (the default mail program or
' web browser). Mono 6.8's Process.Start("mailto:..." / "http://...") gives up before it runs the
' desktop's opener ("Cannot find the specified file"), so such an address is handed to xdg-open from
' PATH by name; GetProcessesByName counts a program's running copies. Compiled into each program's
' root namespace (and into ComStandIns), where this class is found before the imported
' System.Diagnostics.Process; its other members are inherited.
Class Process
    Inherits System.Diagnostics.Process

    Shadows Shared Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If fileName Like "mailto:*" Or fileName Like "http:*" Or fileName Like "https:*" Then
            Return System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("xdg-open", """" & fileName & """") With {.UseShellExecute = False})
        End If
        Return System.Diagnostics.Process.Start(fileName)
    End Function

    ' Mono names another copy of a program by its runtime (mono-sgen), so a program's copies are found,
    ' as Windows finds them by their image name, by the exe that each process's command line runs.
    Shadows Shared Function GetProcessesByName(ByVal processName As String) As System.Diagnostics.Process()
        Dim copies As New System.Collections.Generic.List(Of System.Diagnostics.Process)
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            Try
                Dim args() As String = System.IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0))
                Dim image As String = args(0)
                If System.IO.Path.GetFileName(image) Like "mono*" Then image = Array.Find(args, Function(a) a Like "*.exe")
                If String.Equals(System.IO.Path.GetFileNameWithoutExtension(image), processName, StringComparison.OrdinalIgnoreCase) Then copies.Add(p)
            Catch ex As System.IO.IOException
                ' The process has ended since the list was taken.
            End Try
        Next
        Return copies.ToArray()
    End Function

End Class
