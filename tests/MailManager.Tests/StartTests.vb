Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.PowerPacks

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The running MailManager, started once through its own start code with an identity and mail folder.</summary>
Public Module MailManagerRun
    ''' <summary>
    ''' Registry subkey name under HKCU\Identities, also used as a folder name in the mail path.
    ''' </summary>
    Public Const Identity As String = "{0a1b2c3d-1111-2222-3333-444455556666}"
    Public MailFolder As String
    ''' <summary>
    ''' Holds the form from the first Start, which makes later calls return at once.
    ''' </summary>
    Private started As Form

    ''' <summary>
    ''' The order matters. Identities are reset to one and its folder is filled, the database is
    ''' remade and seeded, and the site is started, which sets environment variables before the
    ''' program makes a WebBrowser. Only after all that is the program launched.
    ''' </summary>
    Public Function Start() As Form
        If started IsNot Nothing Then Return started
        RemoveIdentities()
        MailFolder = MailIdentity(Identity)
        For Each name As String In {"Inbox", "当選", "Folders", "Search Folder 1", "削除済みアイテム"}
            ' Zero-byte files; the start test expects only Inbox and 当選 of these five names in the
            ' folder list.
            File.WriteAllBytes(Path.Combine(MailFolder, name & ".dbx"), New Byte() {})
        Next
        ' FreshDatabase returns an open connection, and Using closes it once the seed rows are in.
        Using seed = FreshDatabase(ConnectionString())
            ' The two distinct addresses seeded here and on the next line are what the start test
            ' expects in the address list, beside 指定なし.
            Execute(seed, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP, PRESENT_NAME) VALUES (?, ?, ?)", "taro@example.jp", "ShopA", "Present A")
            Execute(seed, "INSERT INTO APPLY_DATA2 (MAIL_ADDRESS, SHOP, PRESENT_NAME) VALUES (?, ?, ?)", "hanako@example.jp", "ShopB", "Present B")
        End Using
        SiteRun.Start()
        started = UiHost.Start(GetType(MailManager.Form1).Assembly)
        Return started
    End Function

    ''' <summary>The program's own connection string (Form1.SetConnectionString), read from a form that is never shown.</summary>
    Public Function ConnectionString() As String
        ' Builds a Form1 that is never shown and calls its private SetConnectionString by
        ' reflection; Using disposes the form.
        Using f As New MailManager.Form1
            Return CStr(GetType(MailManager.Form1).GetMethod("SetConnectionString", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing))
        End Using
    End Function
End Module

''' <summary>
''' Sharing the "Program" collection gives these tests the ProgramEnd fixture and runs them one at a
''' time with the other test classes.
''' </summary>
<Collection("Program")>
Public Class StartTests
    <Fact>
    Public Sub StartListsMailFoldersAndAddresses()
        Dim form = MailManagerRun.Start()
        Assert.Null(FindForm("MessageBoxForm"))
        Dim folders = Control(Of ComboBox)(form, "Combo_ML_Folder3")
        Dim addresses = Control(Of ComboBox)(form, "Cb_MailAddress")
        OnUi(Sub() Control(Of TabControl)(form, "TabControl1").SelectedIndex = 1)
        ' Sorted ordinally so the order in which the program adds items does not matter.
        Assert.Equal({"Inbox", "当選"}, OnUi(Function() folders.Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()))
        Assert.Equal({"hanako@example.jp", "taro@example.jp", "指定なし"}, OnUi(Function() addresses.Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()))
        Assert.True(OnUi(Function() Control(Of Button)(form, "Button4").Enabled))
        Assert.Equal("C:\Documents and Settings\" & Environment.UserName & "\Junkai.log", OnUi(Function() Control(Of TextBox)(form, "LogDir").Text))
    End Sub

    <Fact>
    Public Sub StartWithoutMailProgramDisablesMailSearch()
        MailManagerRun.Start()
        ' The mail program never used: no HKCU\Identities key at all.
        RemoveIdentities()
        Dim second As MailManager.Form1 = Nothing
        Try
            ' Posted because the new form's Load opens a modal message box that would block an
            ' Invoke.
            Post(Sub()
                     second = New MailManager.Form1
                     second.Show()
                 End Sub)
            ' AnswerAll keeps answering OK until 1.5 s pass with no box, so exactly one message is
            ' asserted.
            Assert.Equal({"OutLookExpressを使用していないので当選メール検索機能はご利用になれません"}, AnswerAll())
            WaitFor(Function() second IsNot Nothing AndAlso Loaded(second))
            Assert.False(OnUi(Function() Control(Of Button)(second, "Button4").Enabled))
            Assert.False(OnUi(Function() Control(Of Button)(second, "Button5").Enabled))
            ' OvalShape2 is read through Field, which looks up a property or field of the form by
            ' reflection.
            Assert.True(OnUi(Function() CType(Field(second, "OvalShape2"), OvalShape).Visible))
        Finally
            ' Closing and answering any leftover boxes keeps a second form or dialog from stalling
            ' later tests.
            If second IsNot Nothing Then Post(Sub() second.Close())
            AnswerAll()
            ' Registers the identity again so later tests find the mail program set up.
            MailIdentity(MailManagerRun.Identity)
        End Try
    End Sub
End Class
