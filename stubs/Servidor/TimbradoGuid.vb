' Stand-in for the GUID stamping back end (timbrador other than SIFEIPAC/FACTURADORWEB, route
' EDICOM, client commBraladorWS.csComunicacion; SOAP 1.1 document/literal, namespace http://MApeados/):
'   login(rfc, password, idEquipo, serie) -> return: a new session GUID (kept in datos/EDICOM/<guid>.sesion)
'   enviaCFD(guid, xml) -> return "ok": the CFDI 3.2 (Base64) is kept for that GUID
'   pideTimbre(guid) -> return: the TFD 1.0 of that CFDI (stamped on the first request, see Timbre10.vb)
' Unknown GUIDs answer Fault "1006|...".
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq

Public Class TimbradoGuid
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"EDICOM"}

    Private Function Archivo(ByVal guid As String, ByVal ext As String) As String
        Dim g As String = Path.GetFileName(guid.Trim())
        If g = "" OrElse Not File.Exists(Path.Combine(Datos, g & ".sesion")) Then Throw New FallaSoap("1006|Sesión (GUID) desconocida: " & guid)
        Return Path.Combine(Datos, g & ext)
    End Function

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Select Case m.Nombre
            Case "login"
                Timbre10.Autentica(m.Texto("rfc"), m.Texto("password"))
                Dim guid As String = System.Guid.NewGuid().ToString()
                File.WriteAllText(Path.Combine(Datos, guid & ".sesion"), m.Texto("rfc") & "|" & m.Texto("serie") & "|" & m.Texto("idEquipo"))
                Return m.RespuestaLiteral(New XElement("return", guid))
            Case "enviaCFD"
                Dim doc As New XmlDocument
                Try
                    doc.Load(New MemoryStream(Convert.FromBase64String(m.Texto("xml"))))
                Catch ex As Exception
                    Throw New FallaSoap("301|XML mal formado: " & ex.Message)
                End Try
                doc.Save(Archivo(m.Texto("guid"), ".xml"))
                Return m.RespuestaLiteral(New XElement("return", "ok"))
            Case "pideTimbre"
                Dim xml As String = Archivo(m.Texto("guid"), ".xml"), timbrado As String = Archivo(m.Texto("guid"), ".timbrado.xml")
                If Not File.Exists(xml) Then Throw New FallaSoap("1006|No se ha recibido un CFDI para este GUID")
                Dim doc As New XmlDocument
                If File.Exists(timbrado) Then
                    doc.Load(timbrado)
                    Return m.RespuestaLiteral(New XElement("return", doc.GetElementsByTagName("TimbreFiscalDigital", Timbre10.NsTfd)(0).OuterXml))
                End If
                doc.Load(xml)
                Dim tfd = Timbre10.Timbra(doc, "cadenaoriginal_3_2.xslt", Datos)
                doc.Save(timbrado)
                Return m.RespuestaLiteral(New XElement("return", tfd.OuterXml))
            Case Else
                Throw New FallaSoap("Operación desconocida: " & m.Nombre)
        End Select
    End Function
End Class
