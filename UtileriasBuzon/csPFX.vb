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
                Directory.CreateDirectory(Path.GetDirectoryName(rutaLocal(archivo)))
                If openssl(pwd, "pkcs8", "-inform", "DER", "-in", rutaKey, "-passin", "env:KEY_PASSIN", "-out", keyPem) AndAlso
                       openssl(pwd, "x509", "-inform", "DER", "-in", rutaCer, "-out", cerPem) AndAlso
                       openssl(pwd, "pkcs12", "-export", "-inkey", keyPem, "-in", cerPem, "-name", rfc, "-keypbe", "PBE-SHA1-3DES",
                               "-certpbe", "PBE-SHA1-3DES", "-macalg", "sha1", "-passout", "env:KEY_PASSIN", "-out", pfxTmp) Then
                    File.Copy(pfxTmp, rutaLocal(archivo), True)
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

        ''' <summary>La ruta con el separador del sistema, para pasarla a openssl.</summary>
        Private Shared Function rutaLocal(ByVal ruta As String) As String
            Return ruta.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>Corre openssl con la contraseña en KEY_PASSIN; True si termina sin error.</summary>
        Private Shared Function openssl(ByVal pwd As String, ByVal ParamArray argumentos() As String) As Boolean
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "openssl.exe")
            Dim info As New ProcessStartInfo(If(File.Exists(exe), exe, "openssl")) With {
                .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardError = True, .RedirectStandardOutput = True,
                .Arguments = String.Join(" ", argumentos.Select(Function(a) If(a.StartsWith("-"), a, """" & rutaLocal(a) & """")))}
            info.EnvironmentVariables("KEY_PASSIN") = pwd
            Using p As Process = Process.Start(info)
                p.StandardOutput.ReadToEnd()
                p.StandardError.ReadToEnd()
                p.WaitForExit()
                Return p.ExitCode = 0
            End Using
        End Function
    End Class
End Namespace
