' Stand-in for the MAPI ActiveX controls MSMAPI.MAPISession and MSMAPI.MAPIMessages (msmapi32.ocx),
' which cannot be had here. Send hands the composed message to the desktop's mail program as a
' mailto: address (to, subject, body, attach) through xdg-open.
Namespace MSMAPI

    Public Class MAPISession

        Public Property DownLoadMail As Boolean
        Public Property SessionID As Integer

        Public Sub SignOn()
            SessionID = 1
        End Sub

        Public Sub SignOff()
            SessionID = 0
        End Sub

    End Class

    Public Class MAPIMessages

        Public Property SessionID As Integer
        Public Property RecipType As Integer
        Public Property RecipAddress As String = ""
        Public Property MsgSubject As String = ""
        Public Property MsgNoteText As String = ""
        Public Property AttachmentPathName As String = ""

        Public Sub Compose()
            RecipAddress = ""
            MsgSubject = ""
            MsgNoteText = ""
            AttachmentPathName = ""
        End Sub

        Public Sub Send(Optional ByVal vDialog As Boolean = False)
            Process.Start("mailto:" & RecipAddress &
                "?subject=" & Uri.EscapeDataString(MsgSubject) &
                "&body=" & Uri.EscapeDataString(MsgNoteText) &
                "&attach=" & Uri.EscapeDataString(AttachmentPathName))
        End Sub

    End Class

End Namespace
