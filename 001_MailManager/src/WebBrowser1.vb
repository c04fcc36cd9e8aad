Public Class WebBrowser1

    ''' <summary>
    ''' Disposing the control always throws, so closing the browser window surfaces as an error.
    ''' </summary>
    Private Sub WebBrowser2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser2.Disposed
        Throw New ApplicationException("メルマガ画面が閉じられました")
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        Form1.hehe1 = 888
    End Sub
End Class
