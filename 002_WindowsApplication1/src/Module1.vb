''' <summary>
''' Module whose Main is empty, so calling it does nothing.
''' </summary>
Module Module1
    Sub Main()
    End Sub

End Module
