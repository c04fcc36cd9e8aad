''' <summary>
''' Browser form that throws ApplicationException when its control is disposed while Form1.CloseFlg
''' reads "0", and sets Form1.PageLoadState to 888 whenever a page finishes loading.
''' </summary>
Public Class WebBrowser

    Private Sub WebBrowser1_Disposed(sender As Object, e As EventArgs) Handles WebBrowser1.Disposed
        Debug.Print("disposed")
        If Form1.CloseFlg.Text = "0" Then
            Throw New ApplicationException("懸賞応募画面が閉じられました")
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Form1.PageLoadState = 888
    End Sub
End Class
