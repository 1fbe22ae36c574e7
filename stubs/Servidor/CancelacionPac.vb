' Stand-in for the PAC's cancellation operations (SOAP 1.1 document/literal, namespace
' http://MApeados/, the proxies Cancelacion.BRALADORService and CancelacionRetencion.BRALADORService
' of connBralador), on the stamping routes SIFEISERVICE, SIFEISERVICE_PREF and SIFEIRETENCIONES:
'   cancelaCFDI(usuarioBRALADOR, passUser, rfc, pfx, passPFX, UUIDS*)      -> the acuse XML (text)
'   cancelaRetencion(same)                                                  -> the acuse XML (text)
' The acuse is <Acuse Fecha RfcEmisor> with a <Folios><UUID/><EstatusUUID/></Folios> per UUID and a
' Signature (SignatureValue: the PAC's seal of the folios); a request refused as a whole carries
' CodEstatus instead of folios: 302 (the PFX does not open with its password), 303 (its certificate is
' not the issuer's), 304 (certificate out of force). Per UUID: 201 cancelled, 202 already cancelled,
' 203 not the issuer's, 205 unknown, where "known" is what the stamping stand-ins stamped (the CFDI they
' keep in datos/SIFEISERVICE, or datos/SIFEIRETENCIONES for retentions); retention codes are the
' same plus 1000 (1201, 1202, 1203, 1205, 1302...). Cancelled UUIDs are kept in datos/SIFEISERVICE/cancelados.
' Every other operation on these routes is handed to the other service of the route (the stamping
' stand-in): this file sorts before theirs, so the server gives this class the route.
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Linq

Public Class CancelacionPac
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"SIFEISERVICE", "SIFEISERVICE_PREF", "SIFEIRETENCIONES"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim nombre As String = ""
        Try
            nombre = New MensajeSoap(p.Cuerpo).Nombre
        Catch ex As Exception
        End Try
        If nombre = "cancelaCFDI" OrElse nombre = "cancelaRetencion" Then
            MyBase.Atiende(p)
            Return
        End If
        Dim ruta As String = p.Ruta.Split("/"c)(0)
        Dim servicios = CType(GetType(Programa).GetField("_servicios", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), List(Of Servicio))
        Dim otro = servicios.FirstOrDefault(Function(s) s IsNot Me AndAlso s.Rutas.Contains(ruta, StringComparer.OrdinalIgnoreCase))
        If otro Is Nothing Then
            p.Responde(MensajeSoap.Sobre(MensajeSoap.Soap11, MensajeSoap.Falla(MensajeSoap.Soap11, "Client", "Operación no soportada: " & nombre), False), 500)
        Else
            otro.Atiende(p)
        End If
    End Sub

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Dim retencion As Boolean = m.Nombre = "cancelaRetencion"
        Dim mas As Integer = If(retencion, 1000, 0)
        Dim rfc As String = m.Texto("rfc").Trim().ToUpper()
        Dim acuse As New XElement("Acuse", New XAttribute("Fecha", Date.Now.ToString("s")), New XAttribute("RfcEmisor", rfc))
        Dim rechazo As String = RevisaPfx(m.Texto("pfx"), m.Texto("passPFX"), rfc)
        If rechazo <> "" Then
            acuse.Add(New XAttribute("CodEstatus", CInt(rechazo) + mas))
        Else
            Dim cancelados = Path.Combine(Datos, "cancelados")
            Directory.CreateDirectory(cancelados)
            SyncLock Me
                For Each uuid In m.Operacion.Elements().Where(Function(e) e.Name.LocalName = "UUIDS").Select(Function(e) e.Value.Trim().ToUpper())
                    Dim emisor As String = EmisorTimbrado(Path.Combine(Path.GetDirectoryName(Datos), If(retencion, "SIFEIRETENCIONES", "SIFEISERVICE")), uuid)
                    Dim estatus As Integer
                    If emisor Is Nothing Then
                        estatus = 205
                    ElseIf emisor <> rfc Then
                        estatus = 203
                    ElseIf File.Exists(Path.Combine(cancelados, uuid)) Then
                        estatus = 202
                    Else
                        File.WriteAllText(Path.Combine(cancelados, uuid), Date.Now.ToString("s"))
                        estatus = 201
                    End If
                    acuse.Add(New XElement("Folios", New XElement("UUID", uuid), New XElement("EstatusUUID", estatus + mas)))
                Next
            End SyncLock
        End If
        acuse.Add(New XElement("Signature", New XElement("SignatureValue", Sello(Datos, acuse.ToString(SaveOptions.DisableFormatting)))))
        Return m.RespuestaLiteral(New XElement("return", acuse.ToString(SaveOptions.DisableFormatting)))
    End Function

    ''' <summary>"" when the PFX opens with its password and holds the issuer's certificate in force, else the code of the refusal.</summary>
    Public Shared Function RevisaPfx(ByVal pfx As String, ByVal password As String, ByVal rfc As String) As String
        Dim cer As X509Certificate2
        Try
            cer = New X509Certificate2(Convert.FromBase64String(pfx), password)
            If Not cer.HasPrivateKey Then Return "302"
        Catch ex As Exception
            Return "302"
        End Try
        If Not cer.Subject.ToUpper().Contains(rfc) Then Return "303"
        If Date.Now < cer.NotBefore OrElse Date.Now > cer.NotAfter Then Return "304"
        Return ""
    End Function

    ''' <summary>The issuer RFC of the document stamped with that UUID among the XML files of carpeta, or Nothing.</summary>
    Public Shared Function EmisorTimbrado(ByVal carpeta As String, ByVal uuid As String) As String
        Return CStr(DocumentoTimbrado(carpeta, uuid)?.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = "Emisor")?.Attributes().
                    FirstOrDefault(Function(a) a.Name.LocalName = "Rfc" OrElse a.Name.LocalName = "RFCEmisor"))?.ToUpper()
    End Function

    ''' <summary>The document stamped with that UUID (its TimbreFiscalDigital) among the XML files of carpeta, or Nothing.</summary>
    Public Shared Function DocumentoTimbrado(ByVal carpeta As String, ByVal uuid As String) As XDocument
        If Not Directory.Exists(carpeta) Then Return Nothing
        For Each archivo In Directory.GetFiles(carpeta, "*.xml")
            Dim texto = File.ReadAllText(archivo)
            If texto.IndexOf(uuid, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            Dim doc = XDocument.Parse(texto)
            If doc.Descendants().Any(Function(e) e.Name.LocalName = "TimbreFiscalDigital" AndAlso String.Equals(CStr(e.Attribute("UUID")), uuid, StringComparison.OrdinalIgnoreCase)) Then Return doc
        Next
        Return Nothing
    End Function

    ''' <summary>The PAC's seal (RSA SHA-256, Base64) with the key it keeps in datos/SIFEISERVICE/llave_pac.xml.</summary>
    Public Shared Function Sello(ByVal datos As String, ByVal texto As String) As String
        Dim ruta = Path.Combine(Path.GetDirectoryName(datos), "SIFEISERVICE", "llave_pac.xml")
        Dim rsa As New RSACryptoServiceProvider(2048)
        SyncLock GetType(CancelacionPac)
            Directory.CreateDirectory(Path.GetDirectoryName(ruta))
            If File.Exists(ruta) Then rsa.FromXmlString(File.ReadAllText(ruta)) Else File.WriteAllText(ruta, rsa.ToXmlString(True))
        End SyncLock
        Return Convert.ToBase64String(rsa.SignData(Text.Encoding.UTF8.GetBytes(texto), "SHA256"))
    End Function

End Class
