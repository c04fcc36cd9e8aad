' Stand-in for the COM class WScript.Network (Windows Script Host), which cannot be had here:
' only the user name the programs read.
Namespace ComStandIns

    <ProgId("WScript.Network")>
    Public Class WScriptNetwork

        Public ReadOnly Property UserName As String
            Get
                Return Environment.UserName
            End Get
        End Property

    End Class

End Namespace
