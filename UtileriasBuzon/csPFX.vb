Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>Genera el PFX (PKCS#12) del CSD para la cancelación en línea.</summary>
    Public Class csPFX
        ''' <summary>
        ''' Arma ruta\Cert\&lt;RFC&gt;.pfx con el certificado (.cer DER), la llave privada (.key PKCS#8
        ''' DER cifrada, como la entrega el SAT) y su contraseña, que también protege el PFX. Usa
        ''' openssl (openssl.exe de la carpeta del programa, si no el del sistema). archivo regresa
        ''' la ruta del PFX.
        ''' </summary>
        Public Shared Function generaPFX(ByRef archivo As String, ByVal rutaKey As String, ByVal pwd As String, ByVal rutaCer As String,
                                         ByVal rfc As String, ByVal ruta As String) As Boolean
            Dim keyPem As String = Path.GetTempFileName
            Dim cerPem As String = Path.GetTempFileName
            Dim pfxTmp As String = Path.GetTempFileName
            archivo = ruta.TrimEnd("\"c, "/"c) & "\Cert\" & rfc & ".pfx"
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(csOpenssl.local(archivo)))
                If openssl(pwd, "pkcs8", "-inform", "DER", "-in", rutaKey, "-passin", "env:KEY_PASSIN", "-out", keyPem) AndAlso
                       openssl(pwd, "x509", "-inform", "DER", "-in", rutaCer, "-out", cerPem) AndAlso
                       openssl(pwd, "pkcs12", "-export", "-inkey", keyPem, "-in", cerPem, "-name", rfc, "-keypbe", "PBE-SHA1-3DES",
                               "-certpbe", "PBE-SHA1-3DES", "-macalg", "sha1", "-passout", "env:KEY_PASSIN", "-out", pfxTmp) Then
                    File.Copy(pfxTmp, csOpenssl.local(archivo), True)
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            Finally
                File.Delete(keyPem)
                File.Delete(cerPem)
                File.Delete(pfxTmp)
            End Try
        End Function

        ''' <summary>Corre openssl con la contraseña en KEY_PASSIN; True si termina sin error.</summary>
        Private Shared Function openssl(ByVal pwd As String, ByVal ParamArray argumentos() As String) As Boolean
            Return csOpenssl.corre(Nothing, pwd, "", argumentos) IsNot Nothing
        End Function
    End Class
End Namespace
