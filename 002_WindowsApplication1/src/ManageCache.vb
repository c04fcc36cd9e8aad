Imports System.IO

''' <summary>
''' Clears the browser's temporary internet files.
''' </summary>
Module ManageCache
    ''' <summary>
    ''' Deletes every file under the temporary internet files folder; a file in use is left.
    ''' Where the system names no such folder, the same folder under the local application data.
    ''' </summary>
    Public Sub MainD()
        Dim cacheDir As String = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
        If cacheDir = "" Then
            cacheDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Windows", "Temporary Internet Files")
        End If
        If Not Directory.Exists(cacheDir) Then Return
        For Each f As String In Directory.GetFiles(cacheDir, "*", SearchOption.AllDirectories)
            Try
                File.Delete(f)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        Next
    End Sub
End Module
