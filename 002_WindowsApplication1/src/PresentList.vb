''' <summary>
''' Four public strings: present, shop, last clicked present and dummy-line flag.
''' </summary>
Public Class PresentList
    Public PresentName As String
    Public ShopName As String
    Public LastClickedPresent As String
    Public IsDummyLine As String
End Class
