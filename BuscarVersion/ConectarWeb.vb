Imports System.Net

Namespace BuscarVersion

    ''' <summary>
    ''' Update check run by the programs at start-up: asks the update service (its address is the
    ''' setting UrlActualizacion) whether a version newer than the running one exists.
    ''' </summary>
    Public Class ConectarWeb

        ''' <summary>
        ''' Returns the newer version the service offers, or "" when there is none or no service
        ''' answers. It never throws: a failed check must not stop the program.
        ''' </summary>
        Public Shared Function ObtenerActualizacion(ByVal clave As String, ByVal versionActual As String, ByVal tipo As String, ByVal carpetaApp As String, ByVal servidor As String, ByVal puerto As String, ByVal usuario As String, ByVal password As String) As String
            Try
                Dim url As String = My.MySettings.Default.UrlActualizacion & "?clave=" & Uri.EscapeDataString(clave & "") & "&version=" & Uri.EscapeDataString(versionActual & "") & "&tipo=" & Uri.EscapeDataString(tipo & "")
                Dim peticion As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                peticion.Timeout = 5000
                Dim respuesta As String
                Using r As WebResponse = peticion.GetResponse(), lector As New IO.StreamReader(r.GetResponseStream())
                    respuesta = lector.ReadToEnd().Trim()
                End Using
                ' The service answers the newest version it has; only a higher one counts.
                Dim nueva As Version = Nothing, actual As Version = Nothing
                If Version.TryParse(respuesta, nueva) AndAlso Version.TryParse(versionActual, actual) AndAlso nueva > actual Then
                    Return respuesta
                End If
                Return ""
            Catch ex As Exception
                Return ""
            End Try
        End Function

    End Class

End Namespace

Namespace BuscarVersion.My

    ''' <summary>Settings of the update check (section BuscarVersion.My.MySettings of the program's .config).</summary>
    Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <System.Configuration.UserScopedSetting(), System.Configuration.DefaultSettingValue("http://127.0.0.1:8090/ACTUALIZACION")>
        Public Property UrlActualizacion() As String
            Get
                Return CStr(Me("UrlActualizacion"))
            End Get
            Set(ByVal value As String)
                Me("UrlActualizacion") = value
            End Set
        End Property
    End Class

End Namespace
