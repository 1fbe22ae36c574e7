Imports System.IO
Imports System.IO.Compression
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace WSBralador

    ''' <summary>Respuesta del timbrador Bralador.</summary>
    Public Class ReturnTimbre
        ''' <summary>
        ''' Stays False whenever llama catches an exception. Otherwise each operation sets it from
        ''' its own result.
        ''' </summary>
        Public Property IsTimbrado As Boolean
        ''' <summary>El CFDI timbrado (GetTimbre).</summary>
        Public Property Xml As XmlDocument
        ''' <summary>El nodo tfd:TimbreFiscalDigital como texto.</summary>
        Public Property Timbre As String = ""
        ''' <summary>
        ''' For a SOAP fault this is the text before the first "|". For any other failure it is the
        ''' whole exception message.
        ''' </summary>
        Public Property CodigoError As String = ""
        Public Property ErrorDetalle As String = ""
        ''' <summary>
        ''' Set only by DepositaFacturaGlobal, from whether the service returned a request id.
        ''' </summary>
        Public Property FacturaGlobalDepositada As Boolean
        Public Property IdPeticionFacturaGlobal As String = ""
    End Class

    ''' <summary>
    ''' Cliente del servicio de timbrado Bralador (SOAP 1.1 documento/literal, espacio http://MApeados/).
    ''' El CFDI viaja comprimido en zip con el nombre del archivo; un rechazo llega como Fault con
    ''' faultstring "código|detalle". Una falla de comunicación deja su texto en CodigoError y msg.
    ''' </summary>
    Public Class conectaWS
        ''' <summary>
        ''' One proxy per instance, bound to the URL given at construction and reused by every call.
        ''' </summary>
        Private ReadOnly servicio As BRALADORService

        Public Sub New(ByVal url As String)
            servicio = New BRALADORService With {.Url = url}
        End Sub

        ''' <summary>
        ''' The CFDI is zipped under nombreArchivo, sent with getCFDI, and the returned zip is
        ''' unpacked and loaded into Xml.
        ''' </summary>
        Public Function GetTimbre(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal xml As MemoryStream,
                                  ByVal nombreArchivo As String, ByVal serie As String, ByVal idEquipo As String, ByVal hash As String) As ReturnTimbre
            ' hash: el servicio obtiene el suyo de la cadena original del documento que recibe.
            Return llama(msg, Sub(r)
                                  ' PreserveWhitespace keeps the stamped document's whitespace
                                  ' nodes, so OuterXml and Save reproduce the text as received.
                                  r.Xml = New XmlDocument With {.PreserveWhitespace = True}
                                  ' If any step fails (zipping, the call, unzipping or parsing),
                                  ' llama records the error. Xml may then be left as an empty
                                  ' document, and IsTimbrado stays False.
                                  r.Xml.LoadXml(descomprime(servicio.getCFDI(usuario, password, comprime(xml, nombreArchivo), serie, idEquipo)))
                                  ' The lookup uses the namespace URI and local name, so the node
                                  ' is found whatever prefix the document uses.
                                  Dim tfd As XmlNodeList = r.Xml.GetElementsByTagName("TimbreFiscalDigital", "http://www.sat.gob.mx/TimbreFiscalDigital")
                                  ' Without a timbre node, Timbre stays "" but the result is still
                                  ' marked as stamped.
                                  If tfd.Count > 0 Then r.Timbre = tfd(0).OuterXml
                                  r.IsTimbrado = True
                              End Sub)
        End Function

        ''' <summary>El timbre de un CFDI ya timbrado, por el hash (SHA-256) de su cadena original.</summary>
        Public Function GetXML(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal hash As String) As ReturnTimbre
            Return llama(msg, Sub(r)
                                  ' The raw string from the service becomes Timbre, with no
                                  ' parsing.
                                  r.Timbre = servicio.getXML(usuario, password, hash)
                                  ' A Nothing reply compares equal to "" in Visual Basic, so an
                                  ' empty or missing reply gives IsTimbrado False with no error
                                  ' fields set.
                                  r.IsTimbrado = r.Timbre <> ""
                              End Sub)
        End Function

        ''' <summary>Deposita una factura global para timbrarse después; su id de petición en IdPeticionFacturaGlobal.</summary>
        Public Function DepositaFacturaGlobal(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal xml As MemoryStream,
                                              ByVal nombreArchivo As String, ByVal serie As String, ByVal idEquipo As String) As ReturnTimbre
            Return llama(msg, Sub(r)
                                  r.IdPeticionFacturaGlobal = servicio.depositaFacturaGlobal(usuario, password, comprime(xml, nombreArchivo), serie, idEquipo)
                                  r.FacturaGlobalDepositada = r.IdPeticionFacturaGlobal <> ""
                              End Sub)
        End Function

        ''' <summary>El timbre de una factura global depositada (código 1013 mientras no está lista).</summary>
        Public Function ObtenTimbreFacturaGlobalDepositada(ByVal usuario As String, ByVal password As String, ByRef msg As String,
                                                           ByVal idPeticion As String, ByRef foliosConsumidos As Integer) As ReturnTimbre
            ' A ByRef parameter cannot be used inside a lambda in Visual Basic, so the lambda
            ' writes this local and the value is copied out afterwards.
            Dim folios As Integer = 0
            Dim r As ReturnTimbre = llama(msg, Sub(x)
                                                   Dim resp As respuestaFacturaGlobal = servicio.obtenTimbreFacturaGlobal(usuario, password, idPeticion)
                                                   x.Timbre = resp.timbre
                                                   folios = resp.foliosConsumidos
                                                   x.IsTimbrado = x.Timbre <> ""
                                               End Sub)
            ' When the call fails, the caller receives 0.
            foliosConsumidos = folios
            Return r
        End Function

        ''' <summary>
        ''' Wraps every service call so that callers get a ReturnTimbre instead of an exception. msg
        ''' is written only on failure and otherwise keeps the caller's value.
        ''' </summary>
        Private Shared Function llama(ByRef msg As String, ByVal operacion As Action(Of ReturnTimbre)) As ReturnTimbre
            Dim r As New ReturnTimbre
            Try
                operacion(r)
            Catch ex As SoapException
                ' The split is limited to two parts so the detail may itself contain "|". For
                ' example, "E1|a|b" gives code "E1" and detail "a|b".
                Dim partes As String() = ex.Message.Split(New Char() {"|"c}, 2)
                r.CodigoError = partes(0).Trim()
                ' With no "|" in the message, both fields carry the whole message.
                r.ErrorDetalle = If(partes.Length > 1, partes(1).Trim(), ex.Message)
                msg = ex.Message
            Catch ex As Exception
                r.CodigoError = ex.Message
                r.ErrorDetalle = ex.Message
                msg = ex.Message
            End Try
            Return r
        End Function

        ''' <summary>
        ''' Builds an in-memory zip with a single entry holding the whole stream.
        ''' </summary>
        Private Shared Function comprime(ByVal xml As MemoryStream, ByVal nombreArchivo As String) As Byte()
            Using zip As New MemoryStream
                Using archivo As New ZipArchive(zip, ZipArchiveMode.Create, True)
                    Using entrada As Stream = archivo.CreateEntry(nombreArchivo).Open()
                        ' Rewinding lets a stream that was just written be sent whole. Without it,
                        ' CopyTo would copy only what follows the current position.
                        xml.Position = 0
                        xml.CopyTo(entrada)
                    End Using
                End Using
                ' ToArray runs only after the archive has been disposed, because the zip's central
                ' directory is written on dispose. leaveOpen True keeps this stream usable at that
                ' point.
                Return zip.ToArray()
            End Using
        End Function

        Private Shared Function descomprime(ByVal zip As Byte()) As String
            Using archivo As New ZipArchive(New MemoryStream(zip), ZipArchiveMode.Read)
                ' Only the first entry is read, decoded as UTF-8. An archive with no entries
                ' throws, and llama records that as an error.
                Using lector As New StreamReader(archivo.Entries(0).Open(), Text.Encoding.UTF8)
                    Return lector.ReadToEnd()
                End Using
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Deserialized from the obtenTimbreFacturaGlobal response. If the timbre element is absent,
    ''' its initializer keeps it "", which gives IsTimbrado False.
    ''' </summary>
    Public Class respuestaFacturaGlobal
        <XmlElement(Form:=XmlSchemaForm.Unqualified)> Public Property timbre As String = ""
        <XmlElement(Form:=XmlSchemaForm.Unqualified)> Public Property foliosConsumidos As Integer
    End Class

    <WebServiceBinding(Name:="BRALADORPortBinding", [Namespace]:="http://MApeados/")>
    Public Class BRALADORService
        Inherits SoapHttpClientProtocol

        <SoapDocumentMethod("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function getCFDI(<XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Usuario As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Password As String,
                                <XmlElement(Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary")> ByVal archivoXMLZip() As Byte,
                                <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Serie As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) _
                                As <XmlElement("return", Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary")> Byte()
            ' Invoke returns the response values in order. Index 0 is the "return" element,
            ' decoded from base64 into the zipped CFDI bytes.
            Return CType(Invoke("getCFDI", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})(0), Byte())
        End Function

        <SoapDocumentMethod("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function getXML(<XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal rfc As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal pass As String,
                               <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal hash As String) As <XmlElement("return", Form:=XmlSchemaForm.Unqualified)> String
            ' The wire names are rfc and pass; GetXML fills them with its usuario and password.
            Return CStr(Invoke("getXML", New Object() {rfc, pass, hash})(0))
        End Function

        <SoapDocumentMethod("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function depositaFacturaGlobal(<XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Usuario As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Password As String,
                                              <XmlElement(Form:=XmlSchemaForm.Unqualified, DataType:="base64Binary")> ByVal archivoXMLZip() As Byte,
                                              <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Serie As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal IdEquipo As String) _
                                              As <XmlElement("return", Form:=XmlSchemaForm.Unqualified)> String
            ' The reply is the request id, which is later passed to obtenTimbreFacturaGlobal.
            Return CStr(Invoke("depositaFacturaGlobal", New Object() {Usuario, Password, archivoXMLZip, Serie, IdEquipo})(0))
        End Function

        <SoapDocumentMethod("", RequestNamespace:="http://MApeados/", ResponseNamespace:="http://MApeados/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function obtenTimbreFacturaGlobal(<XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Usuario As String, <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal Password As String,
                                                 <XmlElement(Form:=XmlSchemaForm.Unqualified)> ByVal idPeticion As String) _
                                                 As <XmlElement("return", Form:=XmlSchemaForm.Unqualified)> respuestaFacturaGlobal
            ' The whole response object is returned; foliosConsumidos is read from it by the
            ' caller.
            Return CType(Invoke("obtenTimbreFacturaGlobal", New Object() {Usuario, Password, idPeticion})(0), respuestaFacturaGlobal)
        End Function
    End Class

End Namespace
