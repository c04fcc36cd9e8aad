' Stand-in for the WMI class StdRegProv (root\default), which cannot be had here: EnumKey lists
' the sub-keys of a key under a hive (&H80000001 = HKEY_CURRENT_USER) from Mono's registry (keys
' that Mono itself creates come back in lower case).
Namespace ComStandIns

    Public Class StdRegProv

        ' Returns 0 and sets sNames to the sub-key names, or 2 (not found) leaving sNames as it was.
        Public Function EnumKey(ByVal hDefKey As Integer, ByVal sSubKeyName As String, ByRef sNames As Object) As Integer
            Using key = RegistryKey.OpenBaseKey(CType(hDefKey, RegistryHive), RegistryView.Default).OpenSubKey(sSubKeyName)
                If key Is Nothing Then Return 2
                sNames = key.GetSubKeyNames()
            End Using
            Return 0
        End Function

    End Class

End Namespace
