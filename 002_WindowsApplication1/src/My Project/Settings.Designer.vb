' The application's user settings (My.Settings), written in the form the settings designer generates.
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Pi() As String
            Get
                Return CType(Me("Pi"), String)
            End Get
            Set(ByVal value As String)
                Me("Pi") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UserID() As String
            Get
                Return CType(Me("UserID"), String)
            End Get
            Set(ByVal value As String)
                Me("UserID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UserPW() As String
            Get
                Return CType(Me("UserPW"), String)
            End Get
            Set(ByVal value As String)
                Me("UserPW") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Guru2Pw() As String
            Get
                Return CType(Me("Guru2Pw"), String)
            End Get
            Set(ByVal value As String)
                Me("Guru2Pw") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Initial() As String
            Get
                Return CType(Me("Initial"), String)
            End Get
            Set(ByVal value As String)
                Me("Initial") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Ken() As String
            Get
                Return CType(Me("Ken"), String)
            End Get
            Set(ByVal value As String)
                Me("Ken") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MailFrom() As String
            Get
                Return CType(Me("MailFrom"), String)
            End Get
            Set(ByVal value As String)
                Me("MailFrom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MailDest() As String
            Get
                Return CType(Me("MailDest"), String)
            End Get
            Set(ByVal value As String)
                Me("MailDest") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SMTP() As String
            Get
                Return CType(Me("SMTP"), String)
            End Get
            Set(ByVal value As String)
                Me("SMTP") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MailPw() As String
            Get
                Return CType(Me("MailPw"), String)
            End Get
            Set(ByVal value As String)
                Me("MailPw") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("25")> _
        Public Property MailPort() As String
            Get
                Return CType(Me("MailPort"), String)
            End Get
            Set(ByVal value As String)
                Me("MailPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MailNotify() As String
            Get
                Return CType(Me("MailNotify"), String)
            End Get
            Set(ByVal value As String)
                Me("MailNotify") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")> _
        Public ReadOnly Property NtpServer() As String
            Get
                Return CType(Me("NtpServer"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.WindowsApplication1.My.MySettings
            Get
                Return Global.WindowsApplication1.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
