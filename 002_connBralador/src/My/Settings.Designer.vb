Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings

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

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("/var/lib/connBralador/bd")> _
        Public Property ruta() As String
            Get
                Return CType(Me("ruta"), String)
            End Get
            Set
                Me("ruta") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/cancelacion")> _
        Public Property connBralador_Cancelacion_BRALADORService() As String
            Get
                Return CType(Me("connBralador_Cancelacion_BRALADORService"), String)
            End Get
            Set
                Me("connBralador_Cancelacion_BRALADORService") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8090/cancelacionRetencion")> _
        Public Property connBralador_CancelacionRetencion_BRALADORService() As String
            Get
                Return CType(Me("connBralador_CancelacionRetencion_BRALADORService"), String)
            End Get
            Set
                Me("connBralador_CancelacionRetencion_BRALADORService") = value
            End Set
        End Property
    End Class
End Namespace
