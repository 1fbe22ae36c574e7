Imports System.IO
Imports System.Net

Namespace UtileriasBuzon
    ''' <summary>Entrega por FTP (servicio MASFACTURA) del XML de un CFDI, con la configuración ftpBE del RFC.</summary>
    Public Class Ftp
        ''' <summary>
        ''' Sube el archivo a cfg.URL (ftp://servidor[:puerto]/carpeta) con el usuario y la contraseña de la
        ''' configuración, y deja el estatus de entrega del CFDI en "E" (entregado) o "R" (rechazado).
        ''' Regresa el texto para la bitácora.
        ''' </summary>
        Public Shared Function EnviarArchivoFTP(ByVal rutaArchivo As String, ByVal nombreArchivo As String, ByVal cfg As ftpBE, ByVal idCFDFacturas As Integer, ByVal conexion As String) As String
            Dim dCfd As New cfdDAL
            Try
                Dim url As String = cfg.URL.Trim.TrimEnd("/"c) & "/" & nombreArchivo
                If Not url.ToLower.StartsWith("ftp://") Then url = "ftp://" & url
                Dim peticion As FtpWebRequest = CType(WebRequest.Create(url), FtpWebRequest)
                peticion.Method = WebRequestMethods.Ftp.UploadFile
                peticion.Credentials = New NetworkCredential(cfg.Usuario, RijndaelSimple.desencriptaDefault(cfg.Contrasena))
                Dim datos As Byte() = File.ReadAllBytes(rutaArchivo)
                Using flujo As Stream = peticion.GetRequestStream()
                    flujo.Write(datos, 0, datos.Length)
                End Using
                Using respuesta As FtpWebResponse = CType(peticion.GetResponse(), FtpWebResponse)
                    dCfd.actualizaEnvioReceptor("E", idCFDFacturas, conexion)
                    Return String.Format("Archivo {0} enviado por FTP a {1}: {2}", nombreArchivo, cfg.URL, respuesta.StatusDescription.Trim)
                End Using
            Catch ex As Exception
                dCfd.actualizaEnvioReceptor("R", idCFDFacturas, conexion)
                Return String.Format("No se pudo enviar el archivo {0} por FTP a {1}: {2}", nombreArchivo, cfg.URL, ex.Message)
            End Try
        End Function
    End Class
End Namespace
