' Stand-in for the retention stamping service (route SIFEIRETENCIONES, client
' WSBraladorRetencion.conectaWS; SOAP 1.1 document/literal, namespace http://MApeados/ as the
' CancelacionRetencion proxy of connBralador):
'   getRetencion(Usuario, Password, archivoXMLZip, Serie, IdEquipo) -> return: ZIP (Base64) with the
'     retention stamped (TFD 1.0, see Timbre10.vb); Faults "300/301/302/307|detalle"
'   getXML(rfc, pass, hash) -> return: the TFD of the retention stamped with that hash (SHA-1 of its
'     original chain); Fault "1006|..." when none
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.Linq

Public Class Retenciones
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"SIFEIRETENCIONES"}

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Select Case m.Nombre
            Case "getRetencion"
                Timbre10.Autentica(m.Texto("Usuario"), m.Texto("Password"))
                Dim doc As New XmlDocument
                Dim nombre As String
                Try
                    Using z As New ZipArchive(New MemoryStream(Convert.FromBase64String(m.Texto("archivoXMLZip"))), ZipArchiveMode.Read)
                        nombre = z.Entries(0).Name
                        Using e = z.Entries(0).Open()
                            doc.Load(e)
                        End Using
                    End Using
                Catch ex As Exception
                    Throw New FallaSoap("301|XML mal formado: " & ex.Message)
                End Try
                If doc.DocumentElement.LocalName <> "Retenciones" Then Throw New FallaSoap("301|XML mal formado: no es una retención")
                Timbre10.Timbra(doc, "retenciones.xslt", Datos)
                Using ms As New MemoryStream
                    Using z As New ZipArchive(ms, ZipArchiveMode.Create, True)
                        Using e = z.CreateEntry(nombre).Open()
                            doc.Save(e)
                        End Using
                    End Using
                    Return m.RespuestaLiteral(New XElement("return", Convert.ToBase64String(ms.ToArray())))
                End Using
            Case "getXML"
                Timbre10.Autentica(m.Texto("rfc"), m.Texto("pass"))
                Return m.RespuestaLiteral(New XElement("return", Timbre10.Recupera(m.Texto("hash"), Datos)))
            Case Else
                Throw New FallaSoap("Operación desconocida: " & m.Nombre)
        End Select
    End Function
End Class
