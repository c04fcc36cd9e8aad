' Stand-in for Windows' shell opening an address (default browser or mail program), used by the
' classes here. Mono 6.8's Process.Start(url) gives up before it runs xdg-open ("Cannot find the
' specified file"), so xdg-open from PATH is started by name.
Namespace ComStandIns

    Friend Module DesktopOpener

        Sub Open(ByVal address As String)
            Process.Start("xdg-open", """" & address & """")
        End Sub

    End Module

End Namespace
