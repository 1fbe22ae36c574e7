Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>
    ''' Logo por RFC (tabla logo). RutaLogo se guarda como ruta completa o solo como nombre de archivo;
    ''' al leerlo, un nombre sin carpeta se completa con la carpeta de logos.
    ''' </summary>
    Public Class logoDAL
        Private Shared Function rutaCompleta(ByVal carpetaLogos As String, ByVal rutaLogo As String) As String
            If rutaLogo = "" OrElse rutaLogo.Contains("\") OrElse rutaLogo.Contains("/") Then Return rutaLogo
            Return carpetaLogos.TrimEnd("\"c, "/"c) & "\" & rutaLogo
        End Function

        ''' <summary>Una entrada por cada RFC (de la tabla rfc o con logo), con su logo si lo tiene.</summary>
        Public Function getListaLogos(ByVal carpetaLogos As String, ByVal conexion As String) As List(Of logoBE)
            Dim lista As List(Of logoBE) = csConexionBD.lista(Of logoBE)(conexion,
                "SELECT r.RFCCont, IFNULL(l.RutaLogo, '') AS RutaLogo FROM (SELECT Rfc AS RFCCont FROM rfc WHERE Activo=1 UNION SELECT RFCCont FROM logo) r " &
                "LEFT JOIN logo l ON l.RFCCont = r.RFCCont ORDER BY r.RFCCont")
            For Each logo As logoBE In lista
                logo.RutaLogo = rutaCompleta(carpetaLogos, logo.RutaLogo)
            Next
            Return lista
        End Function

        ''' <summary>Ruta completa del logo del RFC, "" si no tiene. ruta es la carpeta de datos (la de Logos\).</summary>
        Public Function getRutaLogoByRFC(ByVal rfc As String, ByVal ruta As String, ByVal conexion As String) As String
            Dim rutaLogo As Object = csConexionBD.escalar(conexion, "SELECT RutaLogo FROM logo WHERE RFCCont=@rfc", "@rfc", rfc)
            If rutaLogo Is Nothing Then Return ""
            Return rutaCompleta(ruta.TrimEnd("\"c, "/"c) & "\Logos", rutaLogo.ToString)
        End Function

        ''' <summary>Alta o cambio del logo del RFC.</summary>
        Public Function registraLogo(ByVal logo As logoBE, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "INSERT INTO logo (RFCCont, RutaLogo) VALUES (@RFCCont, @RutaLogo) ON DUPLICATE KEY UPDATE RutaLogo=VALUES(RutaLogo)", logo) > 0
        End Function
    End Class
End Namespace
