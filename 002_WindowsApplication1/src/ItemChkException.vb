''' <summary>
''' Exception that carries only a message, passed unchanged to the base Exception.
''' </summary>
Class ItemChkException
    Inherits Exception
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class
