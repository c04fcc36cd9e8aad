''' <summary>
''' Declares a class with no members, so it holds no data or behaviour.
''' </summary>
Public Class MailContent1

End Class
