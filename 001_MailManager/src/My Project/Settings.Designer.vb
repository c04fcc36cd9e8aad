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
        Public Property FolderOubo() As String
            Get
                Return CType(Me("FolderOubo"), String)
            End Get
            Set(ByVal value As String)
                Me("FolderOubo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FolderTousen() As String
            Get
                Return CType(Me("FolderTousen"), String)
            End Get
            Set(ByVal value As String)
                Me("FolderTousen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FolderOubo2() As String
            Get
                Return CType(Me("FolderOubo2"), String)
            End Get
            Set(ByVal value As String)
                Me("FolderOubo2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FolderTousen2() As String
            Get
                Return CType(Me("FolderTousen2"), String)
            End Get
            Set(ByVal value As String)
                Me("FolderTousen2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogDir() As String
            Get
                Return CType(Me("LogDir"), String)
            End Get
            Set(ByVal value As String)
                Me("LogDir") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Check_ML_Delete() As Boolean
            Get
                Return CType(Me("Check_ML_Delete"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Check_ML_Delete") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.MailManager.My.MySettings
            Get
                Return Global.MailManager.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
