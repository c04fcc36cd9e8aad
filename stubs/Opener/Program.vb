' Stand-in for the desktop's handler of mailto: and http: addresses (mail program, web browser), which
' this machine does not have: the programs' Process.Start (Process.vb) runs `xdg-open ADDRESS` from PATH,
' and the xdg-open launcher beside this file runs this program, which appends each address as one line
' to the file named by OPENER_LOG (default ~/opener.log).
Module Program
    Sub Main(args As String())
        Dim log As String = Environment.GetEnvironmentVariable("OPENER_LOG")
        If String.IsNullOrEmpty(log) Then log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "opener.log")
        File.AppendAllText(log, String.Join(" ", args) & vbLf)
    End Sub
End Module
