' Stand-in for Windows' shell opening an address given to Process.Start (the default mail program or
' web browser). Mono 6.8's Process.Start("mailto:..." / "http://...") gives up before it runs the
' desktop's opener ("Cannot find the specified file"), so such an address is handed to xdg-open from
' PATH by name. Compiled into each program's root namespace (and into ComStandIns), where this class
' is found before the imported System.Diagnostics.Process; its other members are inherited.
Class Process
    Inherits System.Diagnostics.Process

    Shadows Shared Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If fileName Like "mailto:*" Or fileName Like "http:*" Or fileName Like "https:*" Then
            Return System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("xdg-open", """" & fileName & """") With {.UseShellExecute = False})
        End If
        Return System.Diagnostics.Process.Start(fileName)
    End Function

End Class
