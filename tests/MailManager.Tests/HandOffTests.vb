Imports System.Reflection
Imports System.Windows.Forms

''' <summary>MailManager's hand-offs to the desktop (M12, M13), as the xdg-open stand-in records them.</summary>
<Collection("Program")>
Public Class HandOffTests
    <Fact>
    Public Sub ContactMailGoesToTheMailProgram()
        Dim form = MailManagerRun.Start()
        OnUi(Sub() Control(Of TabControl)(form, "TabControl1").SelectedIndex = 0)
        OnUi(Sub() Control(Of Button)(form, "Button2").PerformClick())
        ' Opened finds the hand-off by the text given; the mailto has no recipient, only the body.
        Assert.Equal("mailto:?body=＜ぐるぐる君について＞", Opened("ぐるぐる君について"))
    End Sub

    <Fact>
    Public Sub SamplePageLinkGoesToTheBrowser()
        Dim form = MailManagerRun.Start()
        Dim link = Control(Of LinkLabel)(form, "LinkLabel1")
        ' Tab 1 is selected before the click, so the link's tab is showing.
        OnUi(Sub() Control(Of TabControl)(form, "TabControl1").SelectedIndex = 1)
        ' What a click on the link raises.
        OnUi(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))}))
        Assert.Equal("http://site.example/tosen_sample.htm", Opened("tosen_sample"))
        ' The handler also marks the link as visited.
        Assert.True(OnUi(Function() link.LinkVisited))
    End Sub
End Class
