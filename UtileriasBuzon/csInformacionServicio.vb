Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>
    ''' What the service hands to the library: its install folder setting, connections, application
    ''' folder and the schema, stylesheet and openssl paths.
    ''' </summary>
    Public Class csInformacionServicio
        Public ReadOnly Property MySettingsRuta As String
        Public ReadOnly Property ConexionBD As String
        Public ReadOnly Property ApplicationPath As String
        Public ReadOnly Property ConexionBDCatalogosSAT As String
        Public ReadOnly Property RutaXsdCfdi3_3 As String
        Public ReadOnly Property RutaXsltCfdi3_3 As String
        Public ReadOnly Property RutaOpenssl As String
        Public ReadOnly Property VersionServicio As String

        Public Sub New(ByVal ruta As String, ByVal conexion As String, ByVal appPath As String, ByVal conexionSAT As String, ByVal xsd33 As String,
                       ByVal xslt33 As String, ByVal openssl As String, ByVal versionServicio As String)
            MySettingsRuta = ruta
            ConexionBD = conexion
            ApplicationPath = appPath
            ConexionBDCatalogosSAT = conexionSAT
            RutaXsdCfdi3_3 = xsd33
            RutaXsltCfdi3_3 = xslt33
            RutaOpenssl = openssl
            Me.VersionServicio = versionServicio
        End Sub

        ''' <summary>The schema of the TimbreFiscalDigital 1.1 a stamp is checked against.</summary>
        Public ReadOnly Property RutaXsdTimbre As String
            Get
                Return Path.Combine(ApplicationPath, "CFDI", "Xsd", "TimbreFiscalDigitalv11.xsd")
            End Get
        End Property
    End Class
End Namespace
