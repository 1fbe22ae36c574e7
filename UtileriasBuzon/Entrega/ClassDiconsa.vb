Namespace UtileriasBuzon
    ''' <summary>Entrega del XML al portal de Diconsa (rutas DICONSA / DICONSA_PRUEBAS) con el número de proveedor y su correo.</summary>
    Public Class ClassDiconsa
        Public Function EnviarArchivoWS(ByVal rutaXml As String, ByVal cfg As addDicoBE, ByVal idCFDFacturas As Integer, ByVal conexion As String) As String
            Dim datos As New Specialized.NameValueCollection
            datos("Proveedor") = cfg.Proveedor
            datos("Correo") = cfg.Mail
            Return EntregaPortal.enviaXml("Diconsa", EntregaPortal.urlDeRuta("DICONSA", cfg.EntregaProductivo, conexion), rutaXml, cfg.RutaAcuse, idCFDFacturas, conexion, datos)
        End Function
    End Class
End Namespace
