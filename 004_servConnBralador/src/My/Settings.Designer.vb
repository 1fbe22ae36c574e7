Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")> _
        Public Property Servidor() As String
            Get
                Return CType(Me("Servidor"), String)
            End Get
            Set
                Me("Servidor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("connbralador")> _
        Public Property Usuario() As String
            Get
                Return CType(Me("Usuario"), String)
            End Get
            Set
                Me("Usuario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("connbralador")> _
        Public Property Password() As String
            Get
                Return CType(Me("Password"), String)
            End Get
            Set
                Me("Password") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3306")> _
        Public Property Puerto() As String
            Get
                Return CType(Me("Puerto"), String)
            End Get
            Set
                Me("Puerto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("/var/lib/connBralador")> _
        Public Property ruta() As String
            Get
                Return CType(Me("ruta"), String)
            End Get
            Set
                Me("ruta") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.servConnBralador.My.MySettings
            Get
                Return Global.servConnBralador.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
