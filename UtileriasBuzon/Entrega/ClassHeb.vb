Imports System.Text

Namespace UtileriasBuzon
    ''' <summary>
    ''' Entrega del XML al portal de HEB con el usuario y la contraseña que HEB asignó (autenticación
    ''' básica): a UrlProd cuando la entrega es a productivo, si no a la ruta HEB_PRUEBAS.
    ''' </summary>
    Public Class ClassHeb
        Public Function EnviarArchivoWS(ByVal rutaXml As String, ByVal cfg As addHebBE, ByVal idCFDFacturas As Integer, ByVal conexion As String) As String
            Dim datos As New Specialized.NameValueCollection
            datos("Authorization") = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(cfg.Usuario & ":" & cfg.Password))
            Dim url As String = If(cfg.EntregaProductivo, cfg.UrlProd, EntregaPortal.urlDeRuta("HEB", False, conexion))
            Return EntregaPortal.enviaXml("HEB", url, rutaXml, cfg.RutaAcuse, idCFDFacturas, conexion, datos)
        End Function
    End Class
End Namespace
