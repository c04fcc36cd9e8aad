''' <summary>
''' Pairs a parameter name with its content as two public strings.
''' </summary>
Public Class ParamSet
    Public ParamName As String
    Public ParamCont As String
End Class
