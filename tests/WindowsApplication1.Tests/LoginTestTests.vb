Imports System.Windows.Forms

''' <summary>W4: the login test logs out and in on the site stand-in through the program's WebBrowser form.</summary>
<Collection("Program")>
Public Class LoginTestTests
    Private Function LoginTest(ByVal form As Form, ByVal password As String, Optional ByVal whileRunning As Action = Nothing) As String
        OnUi(Sub()
                 Control(Of ComboBox)(form, "IdInfo2").Text = SiteRun.Account
                 Control(Of TextBox)(form, "PwInfo").Text = password
             End Sub)
        Post(Sub() Control(Of Button)(form, "Bt_Login_Test1").PerformClick())
        If whileRunning IsNot Nothing Then whileRunning()
        Dim message As String = Answer(timeoutMs:=150000)
        WaitFor(Function() OnUi(Function() Control(Of Button)(form, "Bt_Login_Test1").Enabled)) ' the click handler has ended
        Return message
    End Function

    <Fact>
    Public Sub LoginTestShowsOkForTheAccountAndNgForAWrongPassword()
        Dim form = ProgramRun.Start()
        Dim label = Control(Of Label)(form, "Lbl_LoginChk1")

        Assert.Equal("ログインできないIDです " & SiteRun.Account, LoginTest(form, "wrong-pass"))
        Assert.Equal({"NG", Drawing.Color.Red.Name}, OnUi(Function() {label.Text, label.ForeColor.Name}))

        Assert.Equal("ログインできるIDです " & SiteRun.Account, LoginTest(form, SiteRun.Password))
        Assert.Equal({"OK", Drawing.Color.Black.Name}, OnUi(Function() {label.Text, label.ForeColor.Name}))

        ' A login page without its next-step link is given up after a minute: NG.
        Assert.Equal("ログインできないIDです " & SiteRun.Account, LoginTest(form, SiteRun.Password, Sub() DropNextStepLink("WebBrowser", "WebBrowser1")))
        Assert.Equal("NG", OnUi(Function() label.Text))
    End Sub
End Class
