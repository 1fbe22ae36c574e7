' Stand-in for Facturador Web (route FACTURADORWEB, client WSFacturadorService.Facturador; SOAP 1.1
' document/literal, namespace http://MApeados/):
'   generaTicket(xml, facturaInmediato) -> return: with facturaInmediato the CFDI 3.2 stamped (TFD 1.0,
'     see Timbre10.vb; the base XML may carry folio 0, so its seal is not checked), otherwise the
'     number of the ticket raised; the XML is kept as datos/FACTURADORWEB/ticket-<n>.xml.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq

Public Class FacturadorWeb
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"FACTURADORWEB"}

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        If m.Nombre <> "generaTicket" Then Throw New FallaSoap("Operación desconocida: " & m.Nombre)
        Dim doc As New XmlDocument
        Try
            doc.Load(New MemoryStream(Convert.FromBase64String(m.Texto("xml"))))
        Catch ex As Exception
            Throw New FallaSoap("301|XML mal formado: " & ex.Message)
        End Try
        If doc.DocumentElement.LocalName <> "Comprobante" Then Throw New FallaSoap("301|XML mal formado: no es un CFDI")
        Dim ticket As String
        SyncLock Me
            ticket = (Directory.GetFiles(Datos, "ticket-*.xml").Length + 1).ToString()
            doc.Save(Path.Combine(Datos, "ticket-" & ticket & ".xml"))
        End SyncLock
        If m.Texto("facturaInmediato") <> "true" Then Return m.RespuestaLiteral(New XElement("return", ticket))
        Timbre10.Timbra(doc, "cadenaoriginal_3_2.xslt", Datos, False)
        Return m.RespuestaLiteral(New XElement("return", doc.OuterXml))
    End Function
End Class
