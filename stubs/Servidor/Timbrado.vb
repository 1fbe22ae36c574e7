' Stand-in for the Bralador CFDI 3.3 stamping web service (SOAP 1.1 document/literal, namespace
' http://MApeados/, the client WSBralador.conectaWS), routes SIFEISERVICE and SIFEISERVICE_PREF:
'   getCFDI(Usuario, Password, archivoXMLZip, Serie, IdEquipo) -> the stamped CFDI, zipped
'   getXML(rfc, pass, hash)                                    -> the TFD of a CFDI it stamped
'   depositaFacturaGlobal(Usuario, Password, archivoXMLZip, Serie, IdEquipo) -> idPeticion
'   obtenTimbreFacturaGlobal(Usuario, Password, idPeticion)    -> {timbre, foliosConsumidos}
' It checks the CFDI as the PAC does: well-formed 3.3 (301), the seal against the certificate it
' carries (302), certificate of the issuer (303), date within the last 72 hours (401), certificate in force at
' the date (305), not stamped before (307), at most MaxConceptos concepts for a normal invoice
' (1011, "...:MaxConceptos"). It stamps with a TimbreFiscalDigital 1.1 (new UUID, the date, SelloCFD,
' its own seal and certificate number) and keeps each stamped CFDI as datos/SIFEISERVICE/<hash>.xml
' (hash = SHA-256 of the original chain; SHA-1 for a CFDI 3.2), so getXML answers from it. A deposited global invoice is
' kept as FG_<idPeticion>.xml: its first query answers 1013 (not ready), later ones stamp it; an
' unknown one answers 1006. Rejections are Faults whose faultstring is "code|detail".
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.Linq

Public Class Timbrado
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"SIFEISERVICE", "SIFEISERVICE_PREF"}

    Private Const NsCfdi As String = "http://www.sat.gob.mx/cfd/3"
    Private Const NsTfd As String = "http://www.sat.gob.mx/TimbreFiscalDigital"
    Private Const NoCertificadoPac As String = "20001000000300022323"
    Private Const RfcPac As String = "SAT970701NN3"
    ''' <summary>Concepts of a normal invoice at most; one folio of a global invoice covers as many.</summary>
    Private Const MaxConceptos As Integer = 10

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        SyncLock Me
            Select Case m.Nombre
                Case "getCFDI"
                    Dim doc As XmlDocument = Nothing, hash As String = ""
                    Dim texto As String = Descomprime(m.Texto("archivoXMLZip"))
                    If texto.Contains("version=""3.2""") Then
                        ' A CFDI 3.2 is stamped with a TFD 1.0 (Timbre10.vb), kept by the SHA-1 of its chain.
                        doc = Carga(texto)
                        Timbre10.Timbra(doc, "cadenaoriginal_3_2.xslt", Datos)
                        Return m.RespuestaLiteral(New XElement("return", Convert.ToBase64String(Comprime(doc.OuterXml, "cfdi.xml"))))
                    End If
                    Revisa(texto, doc, hash, True)
                    Timbra(doc, hash)
                    Return m.RespuestaLiteral(New XElement("return", Convert.ToBase64String(Comprime(doc.OuterXml, "cfdi.xml"))))
                Case "getXML"
                    Dim ruta = Path.Combine(Datos, Path.GetFileName(m.Texto("hash").ToLower()) & ".xml")
                    If Not File.Exists(ruta) Then Throw New FallaSoap("1006|Comprobante no encontrado")
                    Return m.RespuestaLiteral(New XElement("return", TimbreDe(Carga(File.ReadAllText(ruta)))))
                Case "depositaFacturaGlobal"
                    Dim doc As XmlDocument = Nothing, hash As String = ""
                    Revisa(Descomprime(m.Texto("archivoXMLZip")), doc, hash, False)
                    Dim id = Guid.NewGuid().ToString("N")
                    File.WriteAllText(Path.Combine(Datos, "FG_" & id & ".xml"), doc.OuterXml)
                    Return m.RespuestaLiteral(New XElement("return", id))
                Case "obtenTimbreFacturaGlobal"
                    Dim ruta = Path.Combine(Datos, "FG_" & Path.GetFileName(m.Texto("idPeticion")) & ".xml")
                    If Not File.Exists(ruta) Then Throw New FallaSoap("1006|Comprobante no encontrado")
                    If Not File.Exists(ruta & ".consultado") Then
                        File.WriteAllText(ruta & ".consultado", Date.Now.ToString("s"))
                        Throw New FallaSoap("1013|La factura global aún no se ha timbrado")
                    End If
                    Dim doc = Carga(File.ReadAllText(ruta))
                    If doc.GetElementsByTagName("TimbreFiscalDigital", NsTfd).Count = 0 Then
                        Timbra(doc, HashDe(SAT2017.UtilsXml.cadenaOriginal(doc, Xslt)))
                        File.WriteAllText(ruta, doc.OuterXml)
                    End If
                    Dim conceptos = doc.GetElementsByTagName("Concepto", NsCfdi).Count
                    Return m.RespuestaLiteral(New XElement("return", New XElement("timbre", TimbreDe(doc)),
                                                           New XElement("foliosConsumidos", (conceptos + MaxConceptos - 1) \ MaxConceptos)))
                Case Else
                    Throw New FallaSoap("Operación no soportada: " & m.Nombre)
            End Select
        End SyncLock
    End Function

    Private Shared ReadOnly Property Xslt As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CFDI", "XsltSat", "3_3", "cadenaoriginal_3_3.xslt")
        End Get
    End Property

    Private Shared Function Carga(ByVal texto As String) As XmlDocument
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.LoadXml(texto)
        Return doc
    End Function

    ''' <summary>The PAC's checks; doc and hash (of the original chain) for a CFDI that passes.</summary>
    Private Sub Revisa(ByVal texto As String, ByRef doc As XmlDocument, ByRef hash As String, ByVal normal As Boolean)
        Dim raiz As XmlElement
        Try
            doc = Carga(texto)
            raiz = doc.DocumentElement
            If raiz.LocalName <> "Comprobante" OrElse raiz.NamespaceURI <> NsCfdi OrElse raiz.GetAttribute("Version") <> "3.3" Then Throw New Exception("no es un CFDI 3.3")
        Catch ex As Exception
            Throw New FallaSoap("301|XML mal formado: " & ex.Message)
        End Try
        Dim cadena = SAT2017.UtilsXml.cadenaOriginal(doc, Xslt)
        hash = HashDe(cadena)
        Dim cer As X509Certificate2
        Try
            cer = New X509Certificate2(Convert.FromBase64String(raiz.GetAttribute("Certificado")))
            Dim verificador As New RSAPKCS1SignatureDeformatter(cer.PublicKey.Key)
            verificador.SetHashAlgorithm("SHA256")
            If SAT2017.UtilsXml.numeroCertificado(cer) <> raiz.GetAttribute("NoCertificado") OrElse
               Not verificador.VerifySignature(SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(cadena)), Convert.FromBase64String(raiz.GetAttribute("Sello"))) Then
                Throw New Exception("el sello no corresponde a la cadena original y al certificado")
            End If
        Catch ex As Exception
            Throw New FallaSoap("302|Sello mal formado o inválido: " & ex.Message)
        End Try
        Dim emisor = CType(raiz.GetElementsByTagName("Emisor", NsCfdi)(0), XmlElement).GetAttribute("Rfc")
        If Not cer.Subject.Contains(emisor) Then Throw New FallaSoap("303|Sello no corresponde a emisor")
        Dim fecha = Date.Parse(raiz.GetAttribute("Fecha"), Globalization.CultureInfo.InvariantCulture)
        If fecha < Date.Now.AddHours(-72) OrElse fecha > Date.Now.AddMinutes(10) Then Throw New FallaSoap("401|Fecha y hora de generación fuera de rango")
        If fecha < cer.NotBefore OrElse fecha > cer.NotAfter Then Throw New FallaSoap("305|La fecha de emisión no está dentro de la vigencia del CSD del Emisor")
        If File.Exists(Path.Combine(Datos, hash & ".xml")) Then Throw New FallaSoap("307|Comprobante timbrado previamente")
        If normal AndAlso raiz.GetElementsByTagName("Concepto", NsCfdi).Count > MaxConceptos Then
            Throw New FallaSoap("1011|Excede el máximo de conceptos para una factura normal, máximo:" & MaxConceptos)
        End If
    End Sub

    ''' <summary>Adds the TFD 1.1 (before the Addenda) and keeps the stamped CFDI by hash.</summary>
    Private Sub Timbra(ByVal doc As XmlDocument, ByVal hash As String)
        Dim tfd = doc.CreateElement("tfd", "TimbreFiscalDigital", NsTfd)
        tfd.SetAttribute("xmlns:tfd", NsTfd)
        tfd.SetAttribute("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance", NsTfd & " http://www.sat.gob.mx/sitio_internet/cfd/TimbreFiscalDigital/TimbreFiscalDigitalv11.xsd")
        tfd.SetAttribute("Version", "1.1")
        tfd.SetAttribute("UUID", Guid.NewGuid().ToString().ToUpper())
        tfd.SetAttribute("FechaTimbrado", Date.Now.ToString("yyyy-MM-ddTHH:mm:ss"))
        tfd.SetAttribute("RfcProvCertif", RfcPac)
        tfd.SetAttribute("SelloCFD", doc.DocumentElement.GetAttribute("Sello"))
        tfd.SetAttribute("NoCertificadoSAT", NoCertificadoPac)
        Dim cadena = String.Format("||1.1|{0}|{1}|{2}|{3}|{4}||", tfd.GetAttribute("UUID"), tfd.GetAttribute("FechaTimbrado"), RfcPac,
                                   tfd.GetAttribute("SelloCFD"), NoCertificadoPac)
        tfd.SetAttribute("SelloSAT", Convert.ToBase64String(Llave().SignData(Text.Encoding.UTF8.GetBytes(cadena), "SHA256")))
        Dim complemento = doc.DocumentElement.GetElementsByTagName("Complemento", NsCfdi).Cast(Of XmlElement).FirstOrDefault()
        If complemento Is Nothing Then
            complemento = doc.CreateElement("cfdi", "Complemento", NsCfdi)
            Dim addenda = doc.DocumentElement.GetElementsByTagName("Addenda", NsCfdi).Cast(Of XmlElement).FirstOrDefault()
            doc.DocumentElement.InsertBefore(complemento, addenda)
        End If
        complemento.AppendChild(tfd)
        File.WriteAllText(Path.Combine(Datos, hash & ".xml"), doc.OuterXml)
    End Sub

    ''' <summary>The stand-in PAC's own key, made on first use and kept in its data folder.</summary>
    Private Function Llave() As RSACryptoServiceProvider
        Dim ruta = Path.Combine(Datos, "llave_pac.xml")
        Dim rsa As New RSACryptoServiceProvider(2048)
        If File.Exists(ruta) Then rsa.FromXmlString(File.ReadAllText(ruta)) Else File.WriteAllText(ruta, rsa.ToXmlString(True))
        Return rsa
    End Function

    Private Shared Function HashDe(ByVal cadena As String) As String
        Return String.Concat(SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(cadena)).Select(Function(b) b.ToString("x2")))
    End Function

    Private Shared Function TimbreDe(ByVal doc As XmlDocument) As String
        Return doc.GetElementsByTagName("TimbreFiscalDigital", NsTfd)(0).OuterXml
    End Function

    Private Shared Function Descomprime(ByVal base64 As String) As String
        Using zip As New ZipArchive(New MemoryStream(Convert.FromBase64String(base64)), ZipArchiveMode.Read)
            Using lector As New StreamReader(zip.Entries(0).Open(), Text.Encoding.UTF8)
                Return lector.ReadToEnd()
            End Using
        End Using
    End Function

    Private Shared Function Comprime(ByVal texto As String, ByVal nombre As String) As Byte()
        Using salida As New MemoryStream
            Using zip As New ZipArchive(salida, ZipArchiveMode.Create, True)
                Using w As New StreamWriter(zip.CreateEntry(nombre).Open(), New Text.UTF8Encoding(False))
                    w.Write(texto)
                End Using
            End Using
            Return salida.ToArray()
        End Using
    End Function

End Class
