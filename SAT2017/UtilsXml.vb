Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Xsl

Namespace SAT2017

    ''' <summary>Resultado del sellado de un CFDI.</summary>
    Public Class ReturnXML
        Public Property EstaSellado As Boolean
        ''' <summary>El documento sellado.</summary>
        Public Property XML As XmlDocument
        Public Property CadenaOriginal As String = ""
        Public Property ErrorCodigo As String = ""
        Public Property ErrorDetalle As String = ""
    End Class

    Public Class UtilsXml

        ''' <summary>Pone el atributo en el primer elemento prefijo:elemento del documento; False si no existe.</summary>
        Public Shared Function actualizaAtributoEnCFDI(ByVal doc As XmlDocument, ByVal prefijo As String, ByVal elemento As String,
                                                       ByVal atributo As String, ByVal valor As String) As Boolean
            Dim nodos As XmlNodeList = doc.GetElementsByTagName(prefijo & ":" & elemento)
            If nodos.Count = 0 Then Return False
            CType(nodos(0), XmlElement).SetAttribute(atributo, valor)
            Return True
        End Function

        ''' <summary>
        ''' Sella el CFDI 3.3: pone NoCertificado y Certificado del CSD, obtiene la cadena original con
        ''' la hoja de transformación del SAT, la firma con SHA-256/RSA y la llave privada del CSD
        ''' (.key DER PKCS#8 cifrada con su contraseña, por medio de openssl), pone el Sello y valida el
        ''' resultado contra el esquema. sinValidarEsquema omite la validación.
        ''' </summary>
        Public Shared Function sellaComprobante33(ByVal doc As XmlDocument, ByVal rutaCer As String, ByVal rutaKey As String,
                                                  ByVal pwd As String, ByVal sinValidarEsquema As Boolean, ByVal rutaXsd As String,
                                                  ByVal rutaXslt As String, ByVal rutaOpenssl As String,
                                                  ByVal comp As Version3_3.Comprobante) As ReturnXML
            Dim ret As New ReturnXML With {.XML = doc}
            Try
                Dim cer As New X509Certificate2(File.ReadAllBytes(rutaCer))
                Dim noCertificado As String = numeroCertificado(cer)
                Dim certificado As String = Convert.ToBase64String(cer.RawData)
                Dim raiz As XmlElement = doc.DocumentElement
                raiz.SetAttribute("NoCertificado", noCertificado)
                raiz.SetAttribute("Certificado", certificado)

                ret.CadenaOriginal = cadenaOriginal(doc, rutaXslt)
                Dim sello As String = firmaSha256(ret.CadenaOriginal, rutaKey, pwd, rutaOpenssl)
                raiz.SetAttribute("Sello", sello)
                If comp IsNot Nothing Then
                    comp.NoCertificado = noCertificado
                    comp.Certificado = certificado
                    comp.Sello = sello
                End If

                If Not sinValidarEsquema Then
                    Dim errores As String = validaEsquema(doc, rutaXsd)
                    If errores <> "" Then
                        ret.ErrorCodigo = "XSD"
                        ret.ErrorDetalle = errores
                        Return ret
                    End If
                End If
                ret.EstaSellado = True
            Catch ex As Exception
                ret.ErrorCodigo = "SELLO"
                ret.ErrorDetalle = ex.Message
            End Try
            Return ret
        End Function

        ''' <summary>Número de certificado: el número de serie del CSD leído como texto (20 dígitos).</summary>
        Public Shared Function numeroCertificado(ByVal cer As X509Certificate2) As String
            Dim hex As String = cer.SerialNumber
            If hex.Length Mod 2 = 1 Then hex = "0" & hex
            Dim texto As New Text.StringBuilder
            For i As Integer = 0 To hex.Length - 2 Step 2
                Dim c As Integer = Convert.ToInt32(hex.Substring(i, 2), 16)
                If c < 32 OrElse c > 126 Then Return hex
                texto.Append(ChrW(c))
            Next
            Return texto.ToString()
        End Function

        ''' <summary>La cadena original del documento con la hoja XSLT dada.</summary>
        Public Shared Function cadenaOriginal(ByVal doc As XmlDocument, ByVal rutaXslt As String) As String
            Dim xslt As New XslCompiledTransform
            Using lector As XmlReader = XmlReader.Create(File.OpenRead(rutaXslt))
                xslt.Load(lector)
            End Using
            Using salida As New StringWriter
                xslt.Transform(New XmlNodeReader(doc), Nothing, salida)
                Return salida.ToString()
            End Using
        End Function

        ''' <summary>Errores de validación contra el esquema, "" si es válido.</summary>
        Public Shared Function validaEsquema(ByVal doc As XmlDocument, ByVal rutaXsd As String) As String
            Dim errores As New Text.StringBuilder
            Dim esquemas As New XmlSchemaSet
            Using lector As XmlReader = XmlReader.Create(File.OpenRead(rutaXsd))
                esquemas.Add(Nothing, lector)
            End Using
            Dim copia As New XmlDocument
            copia.LoadXml(doc.OuterXml)
            copia.Schemas = esquemas
            copia.Validate(Sub(o, e) errores.AppendLine(e.Message))
            Return errores.ToString().Trim()
        End Function

        ''' <summary>Ruta para un programa externo: en Unix las diagonales invertidas del código son "/".</summary>
        Public Shared Function rutaLocal(ByVal ruta As String) As String
            If Path.DirectorySeparatorChar = "/"c Then Return ruta.Replace("\"c, "/"c)
            Return ruta
        End Function

        ''' <summary>Sello SHA-256/RSA en base 64 de la cadena, con la llave .key (DER PKCS#8 cifrada).</summary>
        Private Shared Function firmaSha256(ByVal cadena As String, ByVal rutaKey As String, ByVal pwd As String, ByVal rutaOpenssl As String) As String
            Dim entrada As String = Path.GetTempFileName()
            Dim firma As String = Path.GetTempFileName()
            Try
                File.WriteAllBytes(entrada, Text.Encoding.UTF8.GetBytes(cadena))
                Dim programa As String = If(Not String.IsNullOrEmpty(rutaOpenssl) AndAlso File.Exists(rutaOpenssl), rutaLocal(rutaOpenssl), "openssl")
                Dim psi As New ProcessStartInfo(programa, String.Format("dgst -sha256 -sign ""{0}"" -keyform DER -passin env:CSD_PWD -out ""{1}"" ""{2}""", rutaLocal(rutaKey), firma, entrada))
                psi.UseShellExecute = False
                psi.RedirectStandardError = True
                psi.EnvironmentVariables("CSD_PWD") = pwd
                Using p As Process = Process.Start(psi)
                    Dim errorOpenssl As String = p.StandardError.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then Throw New Exception("No se pudo firmar con la llave del CSD: " & errorOpenssl.Trim())
                End Using
                Return Convert.ToBase64String(File.ReadAllBytes(firma))
            Finally
                File.Delete(entrada)
                File.Delete(firma)
            End Try
        End Function

    End Class

End Namespace
