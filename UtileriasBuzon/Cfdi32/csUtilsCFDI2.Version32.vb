Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports UtileriasBuzon.XML

Namespace UtileriasBuzon
    ''' <summary>
    ''' Timbre fiscal digital 1.0 de CFDI 3.2 y retenciones: validación, correspondencia de sellos,
    ''' integración al XML parcial, guardado (tablas timbre y timbreret) y petición por GUID.
    ''' </summary>
    Partial Public Class csUtilsCFDI2
        Public Const NsTfd As String = "http://www.sat.gob.mx/TimbreFiscalDigital"

        ''' <summary>El TFD 1.0 (texto XML) cumple TimbreFiscalDigital.xsd.</summary>
        Public Function IsTimbreValido(ByVal timbre As String, ByVal xsd As String) As Boolean
            Try
                Dim doc As New XmlDocument
                doc.LoadXml(timbre)
                Return doc.DocumentElement.GetAttribute("version") = "1.0" AndAlso csValidaXML.esValido(doc, "", xsd)
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>El selloCFD del timbre es el sello del comprobante (o de la retención).</summary>
        Public Function validaCorrespondenciaSellosBD_XML_Timbre(ByVal timbre As String, ByVal xml As XmlDocument) As Boolean
            Dim tfd As XmlElement = leeTimbre(timbre)
            Dim sello As String = xml.DocumentElement.GetAttribute(If(xml.DocumentElement.HasAttribute("sello"), "sello", "Sello"))
            Return sello <> "" AndAlso sello = tfd.GetAttribute("selloCFD")
        End Function

        ''' <summary>Guarda el timbre del comprobante y lo deja timbrado (status A).</summary>
        Public Function insertaTimbreEnBD(ByVal timbre As String, ByRef msg As String, ByVal id As Integer, ByVal xml As XmlDocument, ByVal conexion As String) As Boolean
            Return guardaTimbre("timbre", "IdCFDFacturas", timbre, msg, id, conexion) AndAlso New cfdDAL().cambiaStatus(id, conexion, "A")
        End Function

        Public Function insertaTimbreEnBDRet(ByVal timbre As String, ByRef msg As String, ByVal id As Integer, ByVal xml As XmlDocument, ByVal conexion As String) As Boolean
            Return guardaTimbre("timbreret", "IdRetenciones", timbre, msg, id, conexion)
        End Function

        Private Function guardaTimbre(ByVal tabla As String, ByVal llave As String, ByVal timbre As String, ByRef msg As String, ByVal id As Integer, ByVal conexion As String) As Boolean
            Try
                Dim t As XmlElement = leeTimbre(timbre)
                csConexionBD.ejecuta(conexion, "INSERT INTO " & tabla & " (" & llave & ", UUID, Version, FechaTimbrado, SelloCFD, NoCertificadoSAT, SelloSAT, Timbre) " &
                                     "VALUES (@id, @uuid, @v, @f, @sc, @nc, @ss, @t)", "@id", id, "@uuid", t.GetAttribute("UUID"), "@v", t.GetAttribute("version"),
                                     "@f", Date.Parse(t.GetAttribute("FechaTimbrado"), CultureInfo.InvariantCulture), "@sc", t.GetAttribute("selloCFD"),
                                     "@nc", t.GetAttribute("noCertificadoSAT"), "@ss", t.GetAttribute("selloSAT"), "@t", timbre)
                Return True
            Catch ex As Exception
                msg = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Agrega la addenda (texto de un elemento Addenda) al comprobante, si trae contenido.</summary>
        Public Sub integraAddenda(ByRef msg As String, ByRef xml As XmlDocument, ByVal addendaXml As String)
            Try
                If String.IsNullOrEmpty(addendaXml) Then Return
                Dim addenda As New XmlDocument
                addenda.LoadXml(addendaXml)
                If Not addenda.DocumentElement.HasChildNodes Then Return
                Dim existente As XmlElement = csUtilsCFDxml.hijo(xml.DocumentElement, "Addenda")
                If existente IsNot Nothing Then xml.DocumentElement.RemoveChild(existente)
                xml.DocumentElement.AppendChild(xml.ImportNode(addenda.DocumentElement, True))
            Catch ex As Exception
                msg = "No se pudo integrar la addenda: " & ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' Carga &lt;rutaEntrada&gt;\XML_PARCIAL\&lt;id&gt;.xml, le pone el timbre en cfdi:Complemento y
        ''' la addenda, y con guardaTimbre guarda el timbre (insertaTimbreEnBD; si no se guarda, el motivo en msg); Nothing si
        ''' no se integra (motivo en msg).
        ''' </summary>
        Public Function integraTimbre(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal addenda As String,
                                      ByVal conexion As String, ByVal guardaTimbre As Boolean) As XmlDocument
            Dim xml As XmlDocument = integra(timbre, rutaEntrada, id, msg, addenda, "cfdi", version3_2.Comprobante.Ns)
            If xml IsNot Nothing AndAlso guardaTimbre Then insertaTimbreEnBD(timbre, msg, CInt(id), xml, conexion)
            Return xml
        End Function

        ''' <summary>Lo mismo con un TFD 1.1 (CFDI 3.3, recuperado por hash); la addenda ya está en el XML parcial.</summary>
        Public Function integraTimbre11(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal conexion As String,
                                        ByVal guardaTimbre As Boolean) As XmlDocument
            Return integra(timbre, rutaEntrada, id, msg, "", "cfdi", version3_2.Comprobante.Ns)
        End Function

        ''' <summary>Lo mismo para una retención (retenciones:Complemento).</summary>
        Public Function integraTimbreRet(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal addenda As String,
                                         ByVal conexion As String, ByVal guardaTimbre As Boolean) As XmlDocument
            Return integra(timbre, rutaEntrada, id, msg, addenda, "retenciones", Retenciones.Ns)
        End Function

        Private Function integra(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal addenda As String,
                                 ByVal prefijo As String, ByVal ns As String) As XmlDocument
            Try
                Dim xml As New XmlDocument
                xml.Load(csOpenssl.local(rutaEntrada & "\XML_PARCIAL\" & id & ".xml"))
                Dim complemento As XmlElement = csUtilsCFDxml.hijo(xml.DocumentElement, "Complemento")
                If complemento Is Nothing Then
                    complemento = xml.CreateElement(prefijo, "Complemento", ns)
                    Dim addendaActual As XmlElement = csUtilsCFDxml.hijo(xml.DocumentElement, "Addenda")
                    If addendaActual Is Nothing Then xml.DocumentElement.AppendChild(complemento) Else xml.DocumentElement.InsertBefore(complemento, addendaActual)
                End If
                complemento.AppendChild(xml.ImportNode(leeTimbre(timbre), True))
                integraAddenda(msg, xml, addenda)
                Return xml
            Catch ex As Exception
                msg = "No se pudo integrar el timbre: " & ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>Pide al servicio del GUID el timbre del CFDI enviado con ese GUID; msg distinto de "" si falla.</summary>
        Public Function pedirTimbrado(ByVal guid As String, ByRef msg As String, ByVal url As String) As String
            Return New commBraladorWS.csComunicacion(url).pideTimbre(guid, msg)
        End Function

        Private Shared Function leeTimbre(ByVal timbre As String) As XmlElement
            Dim doc As New XmlDocument
            doc.LoadXml(timbre)
            Return doc.DocumentElement
        End Function
    End Class
End Namespace
