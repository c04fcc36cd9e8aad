' Stand-in for GetObject("winmgmts:...StdRegProv") (WMI's registry provider), which Mono cannot
' bind. Not compiled into ComStandIns: MailManager.vbproj compiles it into its root namespace, where
' this GetObject hides Microsoft.VisualBasic.Interaction.GetObject for Form1's call.
Module WinmgmtsGetObject

    Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) AndAlso
           PathName.EndsWith("StdRegProv", StringComparison.OrdinalIgnoreCase) Then
            Return New ComStandIns.StdRegProv()
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module
