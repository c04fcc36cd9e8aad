Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.VisualBasic.FileIO.TextFieldParser    'CSVを扱う場合に必要


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

End Class
