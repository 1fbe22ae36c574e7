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

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/cfdipac/server_WS/WSSerieCertif.php")> _
        Public Property confConnBralador_Series_WSseries_certificados() As String
            Get
                Return CType(Me("confConnBralador_Series_WSseries_certificados"), String)
            End Get
            Set
                Me("confConnBralador_Series_WSseries_certificados") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/cfdipac/server_WS/util/WS_Backup_Documents.php")> _
        Public Property confConnBralador_Resguardos_WS_Backup_Documents() As String
            Get
                Return CType(Me("confConnBralador_Resguardos_WS_Backup_Documents"), String)
            End Get
            Set
                Me("confConnBralador_Resguardos_WS_Backup_Documents") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/cfdipac/server_WS/WS_Cuentas_Oportunidades.php")> _
        Public Property confConnBralador_ActivaCred_WS_Cuentas_Oportunidades() As String
            Get
                Return CType(Me("confConnBralador_ActivaCred_WS_Cuentas_Oportunidades"), String)
            End Get
            Set
                Me("confConnBralador_ActivaCred_WS_Cuentas_Oportunidades") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/")> _
        Public Property UrlInternet() As String
            Get
                Return CType(Me("UrlInternet"), String)
            End Get
            Set
                Me("UrlInternet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/LICENCIAS")> _
        Public Property UrlLicencias() As String
            Get
                Return CType(Me("UrlLicencias"), String)
            End Get
            Set
                Me("UrlLicencias") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.confConnBralador.My.MySettings
            Get
                Return Global.confConnBralador.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
