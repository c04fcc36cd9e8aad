' Stand-in for the COM class Scripting.FileSystemObject (Windows Script Runtime), which cannot be
' had here: GetFolder(path).Files (items with .Name) and GetFileVersion(path).
Namespace ComStandIns

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function GetFolder(ByVal path As String) As Folder
            Return New Folder(path)
        End Function

        ' The file's version resource as "a.b.c.d", or "" when it has none, as on Windows.
        Public Function GetFileVersion(ByVal path As String) As String
            Return If(FileVersionInfo.GetVersionInfo(path).FileVersion, "")
        End Function

    End Class

    Public Class Folder

        Private ReadOnly folderPath As String

        Public Sub New(ByVal path As String)
            folderPath = path
        End Sub

        ' Under MONO_IOMAP=all Mono lists "C:\a\b\" as the folder C:/a/b in the working folder.
        Public ReadOnly Property Files As FileInfo()
            Get
                Return New DirectoryInfo(folderPath).GetFiles()
            End Get
        End Property

    End Class

End Namespace
