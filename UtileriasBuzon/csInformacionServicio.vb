Namespace UtileriasBuzon
    ''' <summary>Lo que el servicio sabe de sí mismo y pasa a la generación y el timbrado del CFDI 3.3.</summary>
    Public Class csInformacionServicio
        Public ReadOnly Property MySettingsRuta As String
        Public ReadOnly Property ConexionBD As String
        Public ReadOnly Property RutaAplicacion As String
        Public ReadOnly Property ConexionBDCatalogosSAT As String
        Public ReadOnly Property RutaXsdCfdi3_3 As String
        Public ReadOnly Property RutaXsltCfdi3_3 As String
        Public ReadOnly Property RutaOpenssl As String

        Public Sub New(ByVal ruta As String, ByVal conexion As String, ByVal rutaAplicacion As String, ByVal conexionCatalogosSAT As String,
                       ByVal rutaXsdCfdi3_3 As String, ByVal rutaXsltCfdi3_3 As String, ByVal rutaOpenssl As String, ByVal versionServicio As String)
            MySettingsRuta = If(ruta, "")
            ConexionBD = If(conexion, "")
            Me.RutaAplicacion = If(rutaAplicacion, "")
            ConexionBDCatalogosSAT = If(conexionCatalogosSAT, "")
            Me.RutaXsdCfdi3_3 = If(rutaXsdCfdi3_3, "")
            Me.RutaXsltCfdi3_3 = If(rutaXsltCfdi3_3, "")
            Me.RutaOpenssl = If(rutaOpenssl, "")
        End Sub

        ''' <summary>Esquema del Timbre Fiscal Digital 1.1, junto al del CFDI 3.3.</summary>
        Public ReadOnly Property RutaXsdTimbre As String
            Get
                Return IO.Path.Combine(RutaAplicacion, "CFDI\Xsd\TimbreFiscalDigitalv11.xsd")
            End Get
        End Property
    End Class
End Namespace
