Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace UtileriasBuzon
    Namespace XML
        Public Class csCriptografia
            ''' <summary>
            ''' Checks a serie's CSD: the certificate is in force, its number (the serial number read as
            ''' ASCII digits, as the SAT issues them) is noCertificado, its subject carries the RFC, and
            ''' the password opens the private key, which belongs to the certificate. The key is read with
            ''' openssl (rutaOpenssl, or the one on the PATH when that file does not exist).
            ''' </summary>
            Public Function validaCertificado(ByVal rutaCer As String, ByVal rutaKey As String, ByVal rutaOpenssl As String, ByVal pwd As String,
                                              ByVal noCertificado As String, ByVal rfc As String, ByRef msg As String) As Boolean
                Try
                    Dim cert As New X509Certificate2(rutaCer)
                    If Date.Now < cert.NotBefore OrElse Date.Now > cert.NotAfter Then
                        Throw New Exception(String.Format("El certificado no está vigente ({0:dd/MM/yyyy} - {1:dd/MM/yyyy}).", cert.NotBefore, cert.NotAfter))
                    End If
                    Dim serie As String = cert.GetSerialNumberString()
                    Dim numero As String = ""
                    For i As Integer = 0 To serie.Length - 2 Step 2
                        numero &= ChrW(Convert.ToInt32(serie.Substring(i, 2), 16))
                    Next
                    If numero <> noCertificado Then
                        Throw New Exception(String.Format("El número del certificado ({0}) no corresponde al registrado ({1}).", numero, noCertificado))
                    End If
                    If cert.Subject.IndexOf(rfc, StringComparison.OrdinalIgnoreCase) < 0 Then
                        Throw New Exception("El certificado no pertenece al RFC " & rfc & ".")
                    End If
                    Dim modulo As String = BitConverter.ToString(CType(cert.PublicKey.Key, RSA).ExportParameters(False).Modulus).Replace("-", "")
                    Dim salida As String = csOpenssl.corre(rutaOpenssl, pwd, "", "rsa", "-inform", "DER", "-in", rutaKey, "-passin", "env:KEY_PASSIN", "-modulus", "-noout")
                    If salida Is Nothing Then
                        Throw New Exception("No fue posible abrir la llave privada con la contraseña registrada.")
                    End If
                    If Not salida.Trim().Equals("Modulus=" & modulo, StringComparison.OrdinalIgnoreCase) Then
                        Throw New Exception("La llave privada no corresponde al certificado.")
                    End If
                    msg = ""
                    Return True
                Catch ex As Exception
                    msg = ex.Message
                    Return False
                End Try
            End Function
        End Class
    End Namespace
End Namespace
