' Stand-in for the COM class InternetExplorer.Application, which cannot be had here. FullName names
' this dll, whose file version (8.0.6001.18702, see ComStandIns.vbproj) stands for IE 8's; a shown
' window's address goes to the desktop's opener (xdg-open).
Namespace ComStandIns

    <ProgId("InternetExplorer.Application")>
    Public Class InternetExplorerApplication

        Private shown As Boolean
        Private address As String

        Public ReadOnly Property FullName As String
            Get
                Return GetType(InternetExplorerApplication).Assembly.Location
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Not shown AndAlso address IsNot Nothing Then Process.Start(address)
                shown = value
            End Set
        End Property

        Public Sub Navigate(ByVal url As String)
            address = url
            If shown Then Process.Start(url)
        End Sub

        Public Sub Quit()
            shown = False
        End Sub

    End Class

End Namespace
