Imports System.IO
Imports UtileriasBuzon

''' <summary>
''' For the CFDI 3.2 and retention tests: a test CSD (SeriesAyudas.Csd), the issuer and serie rows that use it, and the layouts.
''' </summary>
Public Module Version32Csd
    Public Const Pwd As String = "12345678a"

    ''' <summary>Writes carpeta/&lt;rfc&gt;.cer and .key (password Pwd) and registers rfc, régimen and a CFDI32 serie with 10 folios.</summary>
    Public Function RegistraEmisor32(ByVal carpeta As String, ByVal rfc As String, ByVal serie As String, Optional ByVal series As Boolean = True,
                                     Optional ByVal conexion As String = Nothing) As serieBE
        If conexion Is Nothing Then conexion = SeriesAyudas.Conexion
        Directory.CreateDirectory(carpeta)
        Dim noCert As String = "3000" & New Random().Next(10000000, 99999999).ToString & "00001234"
        Dim csdSerie As String() = Csd(rfc, Pwd, carpeta, noCert)
        Call New regimenDAL().InsertaRegimen(conexion, "Regimen General de Ley Personas Morales")
        Dim idRegimen As Integer = New regimenDAL().getRegimen(conexion).Last.IdRegimen
        Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("pass"), .Series = series, .Regimen = idRegimen, .ProcesaUTF8 = True, .CreaTxtResp = True}, conexion)
        Dim s As New serieBE With {.rfcCont = rfc, .Serie = serie, .FolioInicial = 1, .FolioFinal = 10, .FolioSig = 1, .Cantidad = 10, .StatusAutoriza = "A",
                                   .noCertificado = noCert, .rutaCert = csdSerie(0), .rutaKey = csdSerie(1), .pwd = Pwd, .Esquema = "CFDI32"}
        Call New serieDAL().registraSerieCFDI(s, conexion, "")
        Return New serieDAL().getSerieByName(conexion, serie, rfc, "")
    End Function

    ''' <summary>A 3.2 layout (format in the README): header, two concepts, IVA.</summary>
    Public Function Layout32(ByVal rfc As String, ByVal s As serieBE, Optional ByVal folio As String = "") As String
        Dim h(66) As String
        For i = 0 To 66 : h(i) = "" : Next
        h(0) = "01" : h(1) = "FA" : h(2) = "3.2" : h(3) = s.Serie : h(4) = folio : h(6) = s.noCertificado
        h(9) = "Transferencia" : h(10) = "Monterrey, Nuevo León" : h(12) = "MXN"
        h(16) = "EMISOR" : h(17) = rfc : h(18) = "Emisor de prueba" : h(26) = "México"
        h(28) = "RECEPTOR" : h(29) = "XAXX010101000" : h(30) = "Público en general"
        Return String.Join("|", h) & vbLf & "02|2|pieza|A-1|Tornillo|10.50" & vbLf & "02|1|servicio||Instalación|100" & vbLf & "03|IVA|16.00|19.36" & vbLf
    End Function

    ''' <summary>A retention layout (format in the README): header, issuer, receiver, totals, one withholding.</summary>
    Public Function LayoutRetencion(ByVal rfc As String, ByVal s As serieBE, Optional ByVal folio As String = "") As String
        Return $"01|RE|R||{s.Serie}|{folio}|{s.noCertificado}|14|Dividendos|1|12|2026" & vbLf & $"02|EMISOR|{rfc}|Emisor de prueba|" & vbLf &
               "03|RECEPTOR|Nacional|XAXX010101000|Socio|" & vbLf & "04|1000|1000|0" & vbLf & "05|1000|01|100|Pago definitivo" & vbLf
    End Function

    ''' <summary>
    ''' URL of a stand-in service: the shared server (Sustitutos, port 8090), or, when SUSTITUTOS_PUERTO
    ''' is set, this checkout's own server on that port (started here when it does not answer).
    ''' </summary>
    Public Function UrlSustituto(ByVal ruta As String) As String
        Dim puerto As String = Environment.GetEnvironmentVariable("SUSTITUTOS_PUERTO")
        If String.IsNullOrEmpty(puerto) Then
            ArrancaServidor()
            Return Servidor & ruta
        End If
        Dim url As String = "http://127.0.0.1:" & puerto & "/"
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", CInt(puerto))
            End Using
        Catch ex As Net.Sockets.SocketException
            Dim exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Servidor", "bin", "Debug", "net48", "Servidor.exe"))
            Process.Start(New ProcessStartInfo("mono", $"""{exe}"" {url} ""{Path.Combine(Path.GetTempPath, "sustitutos-" & puerto)}""") With {.UseShellExecute = False})
            Threading.Thread.Sleep(3000)
        End Try
        Return url & ruta
    End Function

End Module

''' <summary>
''' Runs a CFDI 3.2 / retention job (a method of CasoCfdi32 named as the test) in an application
''' domain that executed servConnBralador.exe, whose folder holds CFDI\, Reportes\ and Logs\, on the
''' database connBralador_servicio (its equipo table stays empty: the jobs call the routines the
''' licence check guards, with an equipoBE of their own).
''' </summary>
Public Module EnServicio32
    Private dominio As AppDomain

    Public Sub Corre(<Runtime.CompilerServices.CallerMemberName> Optional ByVal prueba As String = "")
        If dominio Is Nothing Then
            dominio = AppDomain.CreateDomain("servConnBralador32", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
            dominio.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "servConnBralador.exe"))
        End If
        dominio.SetData("prueba", prueba)
        dominio.DoCallBack(AddressOf CasoCfdi32.Corre)
    End Sub
End Module
