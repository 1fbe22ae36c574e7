Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>
    ''' Corre openssl (el openssl.exe dado o el de la carpeta del programa, si existe; si no el del
    ''' sistema) para leer la llave privada del CSD (.key PKCS#8 DER cifrada) y firmar.
    ''' </summary>
    Friend NotInheritable Class csOpenssl
        Private Sub New()
        End Sub

        Friend Shared Function local(ByVal ruta As String) As String
            Return ruta.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>Salida estándar de openssl, o Nothing si termina con error (el error va en msg).</summary>
        Friend Shared Function corre(ByVal exe As String, ByVal pwd As String, ByRef msg As String, ByVal ParamArray argumentos() As String) As String
            If String.IsNullOrEmpty(exe) OrElse Not File.Exists(local(exe)) Then exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "openssl.exe")
            Dim info As New ProcessStartInfo(If(File.Exists(exe), exe, "openssl")) With {
                .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardError = True, .RedirectStandardOutput = True,
                .Arguments = String.Join(" ", argumentos.Select(Function(a) If(a.StartsWith("-"), a, """" & local(a) & """")))}
            info.EnvironmentVariables("KEY_PASSIN") = If(pwd, "")
            Using p As Process = Process.Start(info)
                Dim salida As String = p.StandardOutput.ReadToEnd()
                Dim errores As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode = 0 Then Return salida
                msg = errores.Trim
                Return Nothing
            End Using
        End Function

        ''' <summary>La llave en PEM (archivo temporal que borra el llamador), o Nothing si la contraseña no la abre.</summary>
        Friend Shared Function llavePem(ByVal exe As String, ByVal rutaKey As String, ByVal pwd As String, ByRef msg As String) As String
            Dim pem As String = Path.GetTempFileName
            If corre(exe, pwd, msg, "pkcs8", "-inform", "DER", "-in", rutaKey, "-passin", "env:KEY_PASSIN", "-out", pem) Is Nothing Then
                File.Delete(pem)
                msg = "La contraseña no corresponde a la llave privada del certificado: " & msg
                Return Nothing
            End If
            Return pem
        End Function

        ''' <summary>Sello: firma RSA (SHA-1 para CFDI 3.2 y retenciones) de la cadena en UTF-8, en Base64; "" si falla.</summary>
        Friend Shared Function sella(ByVal cadena As String, ByVal rutaKey As String, ByVal pwd As String, ByVal exe As String, ByRef msg As String) As String
            Dim pem As String = llavePem(exe, rutaKey, pwd, msg)
            If pem Is Nothing Then Return ""
            Dim datos As String = Path.GetTempFileName, firma As String = Path.GetTempFileName
            Try
                File.WriteAllBytes(datos, Text.Encoding.UTF8.GetBytes(cadena))
                If corre(exe, "", msg, "dgst", "-sha1", "-sign", pem, "-out", firma, datos) Is Nothing Then Return ""
                Return Convert.ToBase64String(File.ReadAllBytes(firma))
            Finally
                File.Delete(pem)
                File.Delete(datos)
                File.Delete(firma)
            End Try
        End Function
    End Class
End Namespace
