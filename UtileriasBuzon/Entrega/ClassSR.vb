Namespace UtileriasBuzon
    ''' <summary>Entrega del XML al servicio de recepción de CFD de Soriana (rutas SORIANA / SORIANA_PRUEBAS).</summary>
    Public Class ClassSR
        Public Function EnviarArchivoWS(ByVal rutaXml As String, ByVal cfg As AddSRBE, ByVal idCFDFacturas As Integer, ByVal conexion As String) As String
            Return EntregaPortal.enviaXml("Soriana", EntregaPortal.urlDeRuta("SORIANA", cfg.EntregaProductivo, conexion), rutaXml, cfg.RutaAcuse, idCFDFacturas, conexion, New Specialized.NameValueCollection)
        End Function
    End Class
End Namespace
