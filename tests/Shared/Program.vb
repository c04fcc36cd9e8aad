' Test helper: a fresh exa1.db made from the shipped schema with the program's own connection
' string, and the Outlook Express identity and mail folder laid out for a run.
Imports System.Data.SQLite
Imports System.IO
Imports Microsoft.Win32

Public Module ProgramSetup
    ''' <summary>Deletes the program's exa1.db and makes it anew from exa1.sql; returns the open connection.</summary>
    Public Function FreshDatabase(ByVal connectionString As String) As SQLiteConnection
        File.Delete(New SQLiteConnectionStringBuilder(connectionString).DataSource)
        Dim c As New SQLiteConnection(connectionString)
        c.Open()
        For Each statement As String In File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "exa1.sql")).Split(";"c)
            If statement.Trim() <> "" Then Execute(c, statement)
        Next
        Return c
    End Function

    Public Sub Execute(ByVal c As SQLiteConnection, ByVal sql As String, ParamArray values As Object())
        Using cmd As SQLiteCommand = c.CreateCommand()
            cmd.CommandText = sql
            For Each v As Object In values
                cmd.Parameters.Add(New SQLiteParameter With {.Value = v})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The folder "C:\Documents and Settings\&lt;user&gt;\" as MONO_IOMAP maps it: under the working folder.</summary>
    Public Function UserFolder() As String
        Return Path.Combine(Environment.CurrentDirectory, "C:", "Documents and Settings", Environment.UserName)
    End Function

    ''' <summary>
    ''' Registers an identity under HKCU\Identities and makes its mail folder; returns the folder. Mono
    ''' maps backslashes when it opens a file but not in Directory.Exists, so the folder's Windows path
    ''' is also laid as a link of that literal name in the working folder (as README tells).
    ''' </summary>
    Public Function MailIdentity(ByVal identity As String) As String
        Registry.CurrentUser.CreateSubKey("Identities\" & identity).Close()
        Dim folder As String = Path.Combine(UserFolder(), "Local Settings", "Application Data", "Identities", identity, "Microsoft", "Outlook Express")
        Directory.CreateDirectory(folder)
        Dim windowsPath As String = "C:\Documents and Settings\" & Environment.UserName & "\Local Settings\Application Data\Identities\" & identity & "\Microsoft\Outlook Express\"
        If Not Directory.Exists(windowsPath) Then Process.Start("ln", "-s """ & folder & """ """ & windowsPath & "\""").WaitForExit()
        Return folder
    End Function

    Public Sub RemoveIdentities()
        Registry.CurrentUser.DeleteSubKeyTree("Identities", False)
    End Sub
End Module
