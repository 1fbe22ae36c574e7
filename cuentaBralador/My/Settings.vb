Namespace My
    ''' <summary>
    ''' The settings object of the program that opens the wizard (confConnBralador's My.Settings), as
    ''' that program holds it: the connection string and the Series proxy read its values.
    ''' </summary>
    Friend NotInheritable Class MySettings
        Public Shared ReadOnly Property [Default]() As Object = Type.GetType("confConnBralador.My.MySettings, confConnBralador").GetProperty("Default").GetValue(Nothing)
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Object
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
