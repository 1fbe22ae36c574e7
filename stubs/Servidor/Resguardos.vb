' Stand-in for the document-backup web service WS_Backup_Documents (SOAP 1.1 RPC/encoded, the
' Resguardos/Reference.vb proxies of confConnBralador and connBralador), route RESGUARDOS:
'   validaServicio(request{rfc, tipo})            -> response{id, status, description}
'   agregaPdf(request{rfc, password, uuid, hash, pdf}) -> response; the PDF (Base64, hash = SHA-1 hex
'     of that Base64 text) is kept as datos/RESGUARDOS/<rfc>/<uuid>.pdf
' It serves only the RFCs in datos/RESGUARDOS/rfcs.txt (one a line); tests change that list with
'   POST /control/RESGUARDOS/alta   and   POST /control/RESGUARDOS/baja   (body: RFCs, one a line).
' The other operations of the proxy are not called by the programs and answer a Fault.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Linq

Public Class Resguardos
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"RESGUARDOS"}

    Private ReadOnly Property ArchivoRfcs As String
        Get
            Return Path.Combine(Datos, "rfcs.txt")
        End Get
    End Property

    Private Function Servidos() As List(Of String)
        If Not File.Exists(ArchivoRfcs) Then Return New List(Of String)
        Return File.ReadAllLines(ArchivoRfcs).Where(Function(l) l.Trim() <> "").Select(Function(l) l.Trim().ToUpper()).ToList()
    End Function

    Public Overrides Sub Control(ByVal p As Peticion)
        Dim rfcs = p.Cuerpo.Split({vbCr, vbLf, ","}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Trim().ToUpper())
        SyncLock Me
            Dim lista = Servidos()
            Select Case p.Resto.ToLower()
                Case "alta" : lista.AddRange(rfcs.Except(lista))
                Case "baja" : lista.RemoveAll(Function(r) rfcs.Contains(r))
                Case Else
                    MyBase.Control(p)
                    Return
            End Select
            File.WriteAllLines(ArchivoRfcs, lista)
        End SyncLock
        p.Responde("ok", 200, "text/plain; charset=utf-8")
    End Sub

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Dim rfc As String = m.Texto("request", "rfc").Trim().ToUpper()
        Select Case m.Nombre
            Case "validaServicio"
                Dim tipo = m.Texto("request", "tipo")
                If Not Servidos().Contains(rfc) Then
                    Return Respuesta(m, "", False, "El RFC " & rfc & " no tiene contratado el servicio de resguardo de documentos " & tipo & ".")
                End If
                Return Respuesta(m, rfc, True, "Servicio de resguardo de documentos " & tipo & " activo para " & rfc & ".")
            Case "agregaPdf"
                If Not Servidos().Contains(rfc) Then
                    Return Respuesta(m, "", False, "El RFC " & rfc & " no tiene contratado el servicio de resguardo de documentos.")
                End If
                Dim uuid = m.Texto("request", "uuid").Trim().ToUpper(), pdf = m.Texto("request", "pdf")
                Dim hash As String
                Using sha As SHA1 = SHA1.Create()
                    hash = String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(pdf)).Select(Function(b) b.ToString("x2")))
                End Using
                Dim g As Guid
                If Not Guid.TryParse(uuid, g) Then Return Respuesta(m, "", False, "El UUID '" & uuid & "' no es válido.")
                If Not hash.Equals(m.Texto("request", "hash").Trim(), StringComparison.OrdinalIgnoreCase) Then
                    Return Respuesta(m, "", False, "El hash no corresponde al PDF recibido.")
                End If
                Dim bytes As Byte()
                Try
                    bytes = Convert.FromBase64String(pdf)
                Catch ex As FormatException
                    bytes = {}
                End Try
                If bytes.Length < 5 OrElse Encoding.ASCII.GetString(bytes, 0, 5) <> "%PDF-" Then
                    Return Respuesta(m, "", False, "El documento recibido no es un PDF.")
                End If
                Directory.CreateDirectory(Path.Combine(Datos, rfc))
                File.WriteAllBytes(Path.Combine(Datos, rfc, uuid & ".pdf"), bytes)
                Return Respuesta(m, rfc & "/" & uuid, True, "PDF resguardado: " & uuid)
            Case Else
                Throw New FallaSoap("Operación no disponible: " & m.Nombre)
        End Select
    End Function

    Private Shared Function Respuesta(ByVal m As MensajeSoap, ByVal id As String, ByVal status As Boolean, ByVal descripcion As String) As XElement
        Return m.RespuestaRpc(MensajeSoap.Estructura("response", XName.Get("response", m.Operacion.Name.NamespaceName),
                                                     MensajeSoap.Valor("id", id), MensajeSoap.Valor("status", status), MensajeSoap.Valor("description", descripcion)))
    End Function

End Class
