Imports System.IO
Imports UtileriasBuzon

''' <summary>
''' Helpers of the CFDI 3.3 stamping tests: an issuer RFC and serie registered with a test CSD made
''' with openssl (RFC in the subject, key with password; made in a temporary folder, never kept),
''' and 3.3 layouts for it.
''' </summary>
Public Module TimbradoComun

    Public ReadOnly Conexion As String = connBralador.ConnString.getConnString()
    Public ReadOnly ConexionSAT As String = connBralador.ConnString.getConnStringCatSAT()
    Public Const NoCertificado As String = "30001000000300023708"
    Private ReadOnly azar As New Random()

    Public Class Emisor
        Public Rfc As String
        Public Serie As String = "T"
        Public Carpeta As String
    End Class

    ''' <summary>An RFC that fits the CFDI schema and no other test uses.</summary>
    Public Function RfcUnico() As String
        Const letras As String = "ABCDEFGHJKLMNPRSTUVWXYZ"
        Return String.Concat(Enumerable.Range(0, 3).Select(Function(i) letras(azar.Next(letras.Length)))) & "010101" &
               letras(azar.Next(letras.Length)) & azar.Next(10).ToString() & azar.Next(10).ToString()
    End Function

    Private Sub Openssl(ByVal carpeta As String, ByVal argumentos As String)
        Using p = Process.Start(New ProcessStartInfo("openssl", argumentos) With {.WorkingDirectory = carpeta, .UseShellExecute = False, .RedirectStandardError = True})
            p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & argumentos)
        End Using
    End Sub

    ''' <summary>Registers an RFC (folios assigned by the service) and its serie "T" with a new test CSD.</summary>
    Public Function RegistraEmisor() As Emisor
        Dim e As New Emisor With {.Rfc = RfcUnico()}
        e.Carpeta = Path.Combine(Path.GetTempPath(), "timbrado_" & e.Rfc)
        Directory.CreateDirectory(e.Carpeta)
        Openssl(e.Carpeta, "req -x509 -newkey rsa:2048 -nodes -keyout k.pem -days 30 -subj /CN=PRUEBA/x500UniqueIdentifier=" & e.Rfc &
                " -set_serial 0x" & String.Concat(NoCertificado.Select(Function(c) AscW(c).ToString("x2"))) & " -outform DER -out csd.cer")
        Openssl(e.Carpeta, "pkcs8 -topk8 -in k.pem -outform DER -out csd.key -passout pass:12345678a")
        File.Delete(Path.Combine(e.Carpeta, "k.pem"))
        Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = e.Rfc, .Contrasena = RijndaelSimple.encriptaDefault("contrasena"), .Series = True, .CreaTxtResp = True}, Conexion)
        Call New serieDAL().registraSerie(New serieBE With {.rfcCont = e.Rfc, .Serie = e.Serie, .FolioInicial = 1, .FolioFinal = 100, .FolioSig = 1, .Cantidad = 100,
                                                            .noCertificado = NoCertificado, .rutaCert = Path.Combine(e.Carpeta, "csd.cer"),
                                                            .rutaKey = Path.Combine(e.Carpeta, "csd.key"), .pwd = "12345678a", .Esquema = "CFDI33"}, Conexion)
        Return e
    End Function

    ''' <summary>Deletes what the test left of the issuer: its CFDI, stamps, concepts, serie, RFC and CSD folder.</summary>
    Public Sub BorraEmisor(ByVal e As Emisor)
        Const suyos As String = "(SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont = @rfc)"
        For Each sentencia As String In {"DELETE FROM timbre WHERE IdCFDFacturas IN " & suyos, "DELETE FROM conceptos WHERE IdCFDFacturas IN " & suyos,
                         "DELETE FROM cfdfacturas WHERE RfcCont = @rfc", "DELETE FROM serie WHERE rfcCont = @rfc", "DELETE FROM rfc WHERE Rfc = @rfc"}
            csConexionBD.ejecuta(Conexion, sentencia, "@rfc", e.Rfc)
        Next
        If Directory.Exists(e.Carpeta) Then Directory.Delete(e.Carpeta, True)
    End Sub

    ''' <summary>A 3.3 layout of an invoice for the issuer with the concepts given (each with IVA 16%), written in carpeta.</summary>
    Public Function EscribeLayout(ByVal carpeta As String, ByVal e As Emisor, ByVal conceptos As Integer, Optional ByVal fecha As Date = Nothing,
                                  Optional ByVal addenda As String = "") As String
        Dim lineas As New List(Of String) From {
            String.Format("01|FA|3.3|{0}||{1}|01|PUE||MXN||I|06600|||N", e.Serie, If(fecha = Nothing, Date.Now, fecha).ToString("yyyy-MM-ddTHH:mm:ss")),
            "02|EMISOR|" & e.Rfc & "|Emisor de prueba|601|Calle 1, Ciudad de México|",
            "03|RECEPTOR|XAXX010101000|Público en general|G03|||"}
        For i As Integer = 1 To conceptos
            lineas.Add(String.Format("04|CONCEPTO|84111506|SKU{0}|{0}|E48|Servicio|Servicio de prueba {0}|100.50|", i))
            lineas.Add("05|TRASLADO|002|Tasa|0.16")
        Next
        If addenda <> "" Then lineas.Add("08|ADDENDA|" & addenda)
        Directory.CreateDirectory(carpeta)
        Dim ruta = Path.Combine(carpeta, e.Rfc & "_" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt")
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

End Module
