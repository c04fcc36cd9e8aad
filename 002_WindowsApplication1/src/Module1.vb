''' <summary>
''' The program's start: the Opening splash, then the main window (Form1 hides the splash).
''' </summary>
Module Module1
    Sub Main()
        Opening.Show()
        Application.Run(Form1)
    End Sub

End Module
