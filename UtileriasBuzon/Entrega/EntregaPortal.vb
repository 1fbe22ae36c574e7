Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Lo común de ClassSR, ClassDiconsa y ClassHeb: el XML va por POST (text/xml, nombre del archivo en
    ''' el encabezado Archivo) a la dirección del portal, que responde un acuse
    ''' &lt;Acuse Estatus="ACEPTADO|RECHAZADO" Mensaje=".."/&gt;. El acuse se guarda en la carpeta de acuses
    ''' de la configuración y el estatus de entrega del CFDI queda en "E" (entregado) o "R" (rechazado).
    ''' </summary>
    Friend Module EntregaPortal
        Friend Function enviaXml(ByVal portal As String, ByVal url As String, ByVal rutaXml As String, ByVal rutaAcuse As String,
                                 ByVal idCFD As Integer, ByVal conexion As String, ByVal encabezados As Specialized.NameValueCollection) As String
            Dim dCfd As New cfdDAL
            Dim nombre As String = Path.GetFileName(rutaXml)
            Try
                If url = "" Then Throw New Exception("no hay dirección del servicio configurada")
                Dim respuesta As String
                Using cliente As New WebClient
                    cliente.Headers.Add(encabezados)
                    cliente.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                    cliente.Headers("Archivo") = nombre
                    respuesta = Encoding.UTF8.GetString(cliente.UploadData(url, "POST", File.ReadAllBytes(rutaXml)))
                End Using
                Dim acuse As New XmlDocument
                acuse.LoadXml(respuesta)
                If rutaAcuse <> "" Then
                    Directory.CreateDirectory(rutaAcuse)
                    acuse.Save(Path.Combine(rutaAcuse, "Acuse_" & nombre))
                End If
                If acuse.DocumentElement.GetAttribute("Estatus") = "ACEPTADO" Then
                    dCfd.actualizaEnvioReceptor("E", idCFD, conexion)
                    Return String.Format("XML {0} entregado a {1}", nombre, portal)
                End If
                dCfd.actualizaEnvioReceptor("R", idCFD, conexion)
                Return String.Format("{0} rechazó el XML {1}: {2}", portal, nombre, acuse.DocumentElement.GetAttribute("Mensaje"))
            Catch ex As Exception
                dCfd.actualizaEnvioReceptor("R", idCFD, conexion)
                Return String.Format("No se pudo entregar el XML {0} a {1}: {2}", nombre, portal, ex.Message)
            End Try
        End Function

        ''' <summary>Dirección guardada en la tabla de rutas: nombre, o nombre_PRUEBAS cuando la entrega no es a productivo.</summary>
        Friend Function urlDeRuta(ByVal nombre As String, ByVal productivo As Boolean, ByVal conexion As String) As String
            Dim ruta As RutasBE = New RutaDAL().getRutaByNombre(If(productivo, nombre, nombre & "_PRUEBAS"), conexion)
            Return If(ruta Is Nothing, "", ruta.Url)
        End Function
    End Module
End Namespace
