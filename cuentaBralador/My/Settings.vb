Namespace My
    ''' <summary>
    ''' The settings of the program that opens the wizard (confConnBralador): same group, so the
    ''' connection string and the Series proxy read what that program has saved.
    ''' </summary>
    <Global.System.Configuration.SettingsGroupName("confConnBralador.My.MySettings")> _
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default]() As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("127.0.0.1")> _
        Public ReadOnly Property Servidor() As String
            Get
                Return CStr(Me("Servidor"))
            End Get
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("connbralador")> _
        Public ReadOnly Property Usuario() As String
            Get
                Return CStr(Me("Usuario"))
            End Get
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("connbralador")> _
        Public ReadOnly Property Password() As String
            Get
                Return CStr(Me("Password"))
            End Get
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("3306")> _
        Public ReadOnly Property Puerto() As String
            Get
                Return CStr(Me("Puerto"))
            End Get
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("http://127.0.0.1:8090/cfdipac/server_WS/WSSerieCertif.php")> _
        Public ReadOnly Property confConnBralador_Series_WSseries_certificados() As String
            Get
                Return CStr(Me("confConnBralador_Series_WSseries_certificados"))
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
