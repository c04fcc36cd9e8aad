''' <summary>
''' Declares the public class Opening; this file gives it no members.
''' </summary>
Public Class Opening

End Class
