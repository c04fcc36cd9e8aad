''' <summary>
''' When the hosted browser control finishes loading a document, its handler sets
''' Form1.PageLoadState to 888.
''' </summary>
Public Class WebBrowser1

    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        Form1.PageLoadState = 888
    End Sub
End Class
