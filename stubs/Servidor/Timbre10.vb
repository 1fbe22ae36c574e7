' Part of the stand-in server (see Programa.vb): the stamp of the CFDI 3.2 and retention stand-ins
' (Retenciones.vb, TimbradoGuid.vb, FacturadorWeb.vb). It checks the document's seal against the
' certificate the document carries (original chain by the SAT stylesheet in xslt/), adds a
' TimbreFiscalDigital 1.0 (new UUID, date, selloCFD, its own seal and certificate number) in the
' document's Complemento, and keeps what it stamped (datos/<route>/<SHA-1 of the original chain>.xml)
' so that a second send answers 307 and getXML(hash) answers the stamp.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl

Public NotInheritable Class Timbre10
    Public Const NsTfd As String = "http://www.sat.gob.mx/TimbreFiscalDigital"
    Public Const NoCertificadoSAT As String = "20001000000300022815"
    Private Shared ReadOnly _llave As New RSACryptoServiceProvider(2048)

    Private Sub New()
    End Sub

    Public Shared Function Hash(ByVal texto As String) As String
        Using h As New SHA1Managed
            Return BitConverter.ToString(h.ComputeHash(Encoding.UTF8.GetBytes(texto))).Replace("-", "").ToLower()
        End Using
    End Function

    ''' <summary>Original chain of the document by xslt/&lt;hoja&gt;.</summary>
    Public Shared Function Cadena(ByVal doc As XmlDocument, ByVal hoja As String) As String
        Dim xslt As New XslCompiledTransform
        xslt.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xslt", hoja))
        Using sw As New StringWriter
            xslt.Transform(doc, Nothing, sw)
            Return sw.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Stamps the document (CFDI 3.2: atributos sello/certificado; retención: Sello/Cert) and keeps
    ''' it in carpeta. verificaSello False only for a base XML that the service seals itself.
    ''' Throws FallaSoap 301/302/307 for what it rejects.
    ''' </summary>
    Public Shared Function Timbra(ByVal doc As XmlDocument, ByVal hoja As String, ByVal carpeta As String, Optional ByVal verificaSello As Boolean = True) As XmlElement
        Dim raiz As XmlElement = doc.DocumentElement
        Dim retencion As Boolean = raiz.LocalName = "Retenciones"
        Dim sello As String = raiz.GetAttribute(If(retencion, "Sello", "sello"))
        Dim co As String = Cadena(doc, hoja)
        If verificaSello Then
            Try
                Dim cer As New X509Certificate2(Convert.FromBase64String(raiz.GetAttribute(If(retencion, "Cert", "certificado"))))
                If Not CType(cer.PublicKey.Key, RSACryptoServiceProvider).VerifyData(Encoding.UTF8.GetBytes(co), "SHA1", Convert.FromBase64String(sello)) Then
                    Throw New FallaSoap("302|Sello mal formado o inválido")
                End If
            Catch ex As FormatException
                Throw New FallaSoap("301|XML mal formado: certificado o sello no son Base64")
            Catch ex As CryptographicException
                Throw New FallaSoap("302|Sello mal formado o inválido: " & ex.Message)
            End Try
        End If
        Dim archivo As String = Path.Combine(carpeta, Hash(co) & ".xml")
        SyncLock GetType(Timbre10)
            If File.Exists(archivo) Then Throw New FallaSoap("307|El comprobante contiene un timbre previo")
            Dim fecha As String = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss")
            Dim uuid As String = Guid.NewGuid().ToString().ToUpper()
            Dim tfd As XmlElement = doc.CreateElement("tfd", "TimbreFiscalDigital", NsTfd)
            tfd.SetAttribute("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance", NsTfd & " http://www.sat.gob.mx/sitio_internet/TimbreFiscalDigital/TimbreFiscalDigital.xsd")
            tfd.SetAttribute("version", "1.0")
            tfd.SetAttribute("UUID", uuid)
            tfd.SetAttribute("FechaTimbrado", fecha)
            tfd.SetAttribute("selloCFD", sello)
            tfd.SetAttribute("noCertificadoSAT", NoCertificadoSAT)
            Dim cadenaTfd As String = "||1.0|" & uuid & "|" & fecha & "|" & sello & "|" & NoCertificadoSAT & "||"
            tfd.SetAttribute("selloSAT", Convert.ToBase64String(_llave.SignData(Encoding.UTF8.GetBytes(cadenaTfd), "SHA1")))
            Dim complemento As XmlElement = raiz.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(Function(e) e.LocalName = "Complemento")
            If complemento Is Nothing Then
                complemento = doc.CreateElement(raiz.Prefix, "Complemento", raiz.NamespaceURI)
                Dim addenda = raiz.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(Function(e) e.LocalName = "Addenda")
                If addenda Is Nothing Then raiz.AppendChild(complemento) Else raiz.InsertBefore(complemento, addenda)
            End If
            complemento.AppendChild(tfd)
            doc.Save(archivo)
            Return tfd
        End SyncLock
    End Function

    ''' <summary>The stamp of the document kept under that hash; FallaSoap 1006 when there is none.</summary>
    Public Shared Function Recupera(ByVal hash As String, ByVal carpeta As String) As String
        Dim archivo As String = Path.Combine(carpeta, Path.GetFileName(hash.Trim().ToLower()) & ".xml")
        If hash.Trim() = "" OrElse Not File.Exists(archivo) Then Throw New FallaSoap("1006|No se encontró un comprobante timbrado con ese hash")
        Dim doc As New XmlDocument
        doc.Load(archivo)
        Return doc.GetElementsByTagName("TimbreFiscalDigital", NsTfd)(0).OuterXml
    End Function

    ''' <summary>Rejects empty credentials (code 300), as the real services do.</summary>
    Public Shared Sub Autentica(ByVal usuario As String, ByVal password As String)
        If usuario.Trim() = "" OrElse password.Trim() = "" Then Throw New FallaSoap("300|Usuario o contraseña inválidos")
    End Sub
End Class
