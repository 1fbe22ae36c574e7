Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Activación del equipo ante el servidor de licencias (ruta ACTIVACION): en línea, con el
    ''' archivo de licencia fuera de línea, y el archivo de petición de series que se sube al portal.
    ''' Los mensajes van como formulario "xml=&lt;XML&gt;"; la respuesta trae en "errores" el motivo
    ''' del rechazo. "" = activado.
    ''' </summary>
    Public Class csActivacion

        ''' <summary>Días transcurridos desde el registro del equipo (la prueba vale 30).</summary>
        Public Shared Function getDiasRestantes(ByVal fechaRegistro As Date) As Integer
            Return (Date.Today - fechaRegistro.Date).Days
        End Function

        ''' <summary>Activa el equipo en línea y manda su historial de series y folios.</summary>
        Public Function activaOnline(ByVal conexion As String) As String
            Try
                Dim doc As XmlDocument = peticion(New equipoDAL().getEquipo(conexion), New serieDAL().getSeries(conexion, ""))
                Return enviaLicencias("activaOnline", doc, conexion)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Valida el archivo de licencia (IdEquipo, LicenciaActivacion, ClaveEquipo, DescripcionEquipo, RfcCont) con el servidor de licencias.</summary>
        Public Function verificaLicenciaOffLine(ByVal rutaXml As String, ByVal conexion As String) As String
            Try
                Dim doc As New XmlDocument
                doc.Load(rutaXml)
                For Each nodo As String In {"IdEquipo", "LicenciaActivacion", "ClaveEquipo", "DescripcionEquipo", "RfcCont"}
                    If doc.GetElementsByTagName(nodo).Count = 0 Then Return "El archivo no es un archivo de activación: le falta el dato " & nodo
                Next
                Return enviaLicencias("verificaLicencia", doc, conexion)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Archivo de petición de series del RFC para el portal: el equipo y las series que tiene. Nothing si falla.</summary>
        Public Function generaXmlPeticion(ByVal rfc As String, ByVal conexion As String) As XmlDocument
            Try
                Return peticion(New equipoDAL().getEquipo(conexion), New serieDAL().getSeriesByRfc(rfc, conexion, ""), rfc)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>&lt;Configuracion&gt; con el equipo (vacío si no hay) y, por RFC, sus series.</summary>
        Private Shared Function peticion(ByVal equipo As equipoBE, ByVal series As List(Of serieBE), Optional ByVal rfc As String = "") As XmlDocument
            Dim doc As New XmlDocument
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
            Dim raiz As XmlElement = doc.AppendChild(doc.CreateElement("Configuracion"))
            Dim eq As XmlElement = raiz.AppendChild(doc.CreateElement("Equipos"))
            agrega(eq, "DesEquipo", If(equipo Is Nothing, "", equipo.Descripcion))
            agrega(eq, "ClaveEquipo", If(equipo Is Nothing, "", equipo.Clave))
            agrega(raiz, "FechaPeticion", Date.Now.ToString("s"))
            Dim rfcs As List(Of String) = series.Select(Function(s) s.rfcCont).Distinct.ToList
            If rfc <> "" AndAlso Not rfcs.Contains(rfc) Then rfcs.Insert(0, rfc)
            For Each r As String In rfcs
                Dim cliente As XmlElement = raiz.AppendChild(doc.CreateElement("catclientescfd"))
                agrega(cliente, "RfcCont", r)
                For Each s As serieBE In series.Where(Function(x) x.rfcCont = r)
                    Dim nodo As XmlElement = cliente.AppendChild(doc.CreateElement("series"))
                    Dim campos As New Dictionary(Of String, Object) From {{"Idempresa", s.idEmpresa}, {"IdSerie", s.Id}, {"Rfc", s.rfcCont},
                        {"ModeloF", s.Esquema}, {"Serie", s.Serie}, {"FolIni", s.FolioInicial}, {"FolFin", s.FolioFinal}, {"FolSig", s.FolioSig},
                        {"Expedidos", s.Expedidos}, {"Cantidad", s.Cantidad}, {"noCertificado", s.noCertificado}}
                    For Each c As KeyValuePair(Of String, Object) In campos
                        agrega(nodo, c.Key, c.Value.ToString)
                    Next
                Next
            Next
            Return doc
        End Function

        Private Shared Sub agrega(ByVal padre As XmlElement, ByVal nombre As String, ByVal valor As String)
            padre.AppendChild(padre.OwnerDocument.CreateElement(nombre)).InnerText = valor
        End Sub

        ''' <summary>Manda el XML a la operación del servidor de licencias; "" si no trae errores, si no el motivo.</summary>
        Private Shared Function enviaLicencias(ByVal operacion As String, ByVal doc As XmlDocument, ByVal conexion As String) As String
            Dim ruta As RutasBE = New RutaDAL().getRutaByNombre("ACTIVACION", conexion)
            If ruta Is Nothing Then Return "No está configurada la dirección del servidor de licencias (ruta ACTIVACION)."
            Dim respuesta As String
            Using cliente As New WebClient
                cliente.Encoding = Encoding.UTF8
                cliente.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                respuesta = cliente.UploadString(ruta.Url.TrimEnd("/"c) & "/" & operacion, "xml=" & Uri.EscapeDataString(doc.OuterXml))
            End Using
            Dim xml As New XmlDocument
            xml.LoadXml(respuesta)
            Dim errores As XmlNodeList = xml.GetElementsByTagName("errores")
            If errores.Count > 0 Then Return errores(0).InnerText
            Return ""
        End Function
    End Class
End Namespace
