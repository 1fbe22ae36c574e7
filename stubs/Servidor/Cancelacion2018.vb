' Stand-in for the 2018 cancellation before the SAT through the PAC (UtileriasBuzon.csCancelacionNe;
' SOAP 1.1 document/literal, namespace http://cancelacion2018/), route CANCELACION2018:
'   solicitaCancelacion(usuario, password, rfcEmisor, pfx, passwordPfx, Folio*{UUID, RfcReceptor, Total})
'       -> Folios*{UUID, EstatusUUID, Mensaje}, Fecha, SelloSAT; or CodEstatus + Mensaje when the
'          request is refused as a whole (302/303/304, the PFX checks of CancelacionPac.vb)
'   consultaEstatus(usuario, password, rfcEmisor, rfcReceptor, total, uuid)
'       -> CodigoEstatus, Estado, EsCancelable, EstatusCancelacion
' A UUID is known when the stamping stand-in stamped it (datos/SIFEISERVICE): 203 when it is another
' issuer's, 205 when unknown, 202 when cancelled before, else 201. An income invoice (type I) of
' 5,000.00 or more needs the receiver's acceptance: it stays "En proceso" until the receiver answers;
' any other is cancelled at once ("Cancelado sin aceptación"). The state of each UUID is kept as
' datos/CANCELACION2018/<UUID>.txt (Estado|EsCancelable|EstatusCancelacion).
' The query answers "N - 602" when the receiver or the total do not match the stamped document.
' The receiver's answer is given with POST /control/CANCELACION2018/respuesta, body "UUID|acepta" or
' "UUID|rechaza".
Imports System.IO
Imports System.Xml.Linq

Public Class Cancelacion2018
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"CANCELACION2018"}

    Private Const Limite As Decimal = 5000D

    Public Overrides Sub Control(ByVal p As Peticion)
        Dim partes = p.Cuerpo.Trim().Split("|"c)
        If p.Resto.ToLower() <> "respuesta" OrElse partes.Length <> 2 Then
            MyBase.Control(p)
            Return
        End If
        Dim uuid = partes(0).Trim().ToUpper()
        SyncLock Me
            Dim estado = Lee(uuid)
            If estado Is Nothing OrElse estado(2) <> "En proceso" Then
                p.Responde("El UUID " & uuid & " no está en espera de la respuesta del receptor", 409, "text/plain; charset=utf-8")
                Return
            End If
            If partes(1).Trim().ToLower() = "acepta" Then
                Guarda(uuid, "Cancelado", estado(1), "Cancelado con aceptación")
            Else
                Guarda(uuid, "Vigente", estado(1), "Solicitud rechazada")
            End If
        End SyncLock
        p.Responde("ok", 200, "text/plain; charset=utf-8")
    End Sub

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Dim rfc = m.Texto("rfcEmisor").Trim().ToUpper()
        SyncLock Me
            Select Case m.Nombre
                Case "solicitaCancelacion"
                    Dim rechazo = CancelacionPac.RevisaPfx(m.Texto("pfx"), m.Texto("passwordPfx"), rfc)
                    If rechazo <> "" Then Return m.RespuestaLiteral(New XElement("CodEstatus", rechazo), New XElement("Mensaje", "El certificado no es válido para cancelar"))
                    Dim folios As New List(Of XElement)
                    For Each f In m.Operacion.Elements().Where(Function(e) e.Name.LocalName = "Folio")
                        Dim uuid = f.Elements().First(Function(e) e.Name.LocalName = "UUID").Value.Trim().ToUpper()
                        Dim doc = Timbrado(uuid)
                        Dim estatus As String, mensaje As String
                        If doc Is Nothing Then
                            estatus = "205" : mensaje = "UUID NO EXISTE"
                        ElseIf Emisor(doc) <> rfc Then
                            estatus = "203" : mensaje = "UUID NO CORRESPONDE A EMISOR"
                        ElseIf Lee(uuid) IsNot Nothing AndAlso Lee(uuid)(0) = "Cancelado" Then
                            estatus = "202" : mensaje = "PREVIAMENTE CANCELADO"
                        ElseIf Lee(uuid) IsNot Nothing AndAlso Lee(uuid)(2) = "En proceso" Then
                            estatus = "201" : mensaje = "SOLICITUD EN PROCESO"
                        Else
                            estatus = "201" : mensaje = "SOLICITUD DE CANCELACIÓN RECIBIDA"
                            If ConAceptacion(doc) Then
                                Guarda(uuid, "Vigente", "Cancelable con aceptación", "En proceso")
                            Else
                                Guarda(uuid, "Cancelado", "Cancelable sin aceptación", "Cancelado sin aceptación")
                            End If
                        End If
                        folios.Add(New XElement("Folios", New XElement("UUID", uuid), New XElement("EstatusUUID", estatus), New XElement("Mensaje", mensaje)))
                    Next
                    Dim fecha = Date.Now.ToString("s")
                    Return m.RespuestaLiteral(folios.Concat({New XElement("Fecha", fecha),
                                              New XElement("SelloSAT", CancelacionPac.Sello(Datos, rfc & fecha & String.Concat(folios.Select(Function(x) x.ToString()))))}).ToArray())
                Case "consultaEstatus"
                    Dim uuid = m.Texto("uuid").Trim().ToUpper()
                    Dim doc = Timbrado(uuid)
                    Dim importe As Decimal
                    If doc Is Nothing OrElse Emisor(doc) <> rfc OrElse Atributo(doc, "Receptor", "Rfc").ToUpper() <> m.Texto("rfcReceptor").Trim().ToUpper() OrElse
                       Not Decimal.TryParse(m.Texto("total"), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, importe) OrElse
                       Math.Abs(importe - Total(doc)) > 0.01D Then
                        Return m.RespuestaLiteral(New XElement("CodigoEstatus", "N - 602: Comprobante no encontrado."), New XElement("Estado", "No Encontrado"),
                                                  New XElement("EsCancelable", ""), New XElement("EstatusCancelacion", ""))
                    End If
                    Dim estado = If(Lee(uuid), {"Vigente", If(ConAceptacion(doc), "Cancelable con aceptación", "Cancelable sin aceptación"), ""})
                    Return m.RespuestaLiteral(New XElement("CodigoEstatus", "S - Comprobante obtenido satisfactoriamente."), New XElement("Estado", estado(0)),
                                              New XElement("EsCancelable", estado(1)), New XElement("EstatusCancelacion", estado(2)))
                Case Else
                    Throw New FallaSoap("Operación no soportada: " & m.Nombre)
            End Select
        End SyncLock
    End Function

    Private Function Timbrado(ByVal uuid As String) As XDocument
        Return CancelacionPac.DocumentoTimbrado(Path.Combine(Path.GetDirectoryName(Datos), "SIFEISERVICE"), uuid)
    End Function

    Private Shared Function Atributo(ByVal doc As XDocument, ByVal elemento As String, ByVal nombre As String) As String
        Dim e = If(elemento = "", doc.Root, doc.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = elemento))
        Return If(CStr(e?.Attribute(nombre)), "")
    End Function

    Private Shared Function Emisor(ByVal doc As XDocument) As String
        Return Atributo(doc, "Emisor", "Rfc").ToUpper()
    End Function

    Private Shared Function Total(ByVal doc As XDocument) As Decimal
        Return Decimal.Parse(Atributo(doc, "", "Total"), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ConAceptacion(ByVal doc As XDocument) As Boolean
        Return Atributo(doc, "", "TipoDeComprobante") = "I" AndAlso Total(doc) >= Limite
    End Function

    Private Function Lee(ByVal uuid As String) As String()
        Dim ruta = Path.Combine(Datos, uuid & ".txt")
        Return If(File.Exists(ruta), File.ReadAllText(ruta).Split("|"c), Nothing)
    End Function

    Private Sub Guarda(ByVal uuid As String, ByVal estado As String, ByVal esCancelable As String, ByVal estatusCancelacion As String)
        File.WriteAllText(Path.Combine(Datos, uuid & ".txt"), String.Join("|", estado, esCancelable, estatusCancelacion))
    End Sub

End Class
