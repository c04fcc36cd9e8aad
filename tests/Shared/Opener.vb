' Test helper: the addresses the programs handed to the desktop, as the xdg-open stand-in
' (stubs/Opener) recorded them, one a line, in the file OPENER_LOG names (tests/run.sh sets it).
Imports System.IO

Public Module OpenerLog
    ''' <summary>Waits until the opener has recorded an address that contains the text; returns that address.</summary>
    Public Function Opened(ByVal text As String) As String
        Dim log As String = Environment.GetEnvironmentVariable("OPENER_LOG")
        Return WaitFor(Function() If(File.Exists(log), File.ReadAllLines(log).FirstOrDefault(Function(line) line.Contains(text)), Nothing))
    End Function
End Module
