Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>
''' Helpers of the series tests: test CSDs made with openssl, a taxpayer with a series, the
''' message boxes a form shows, and the controls of the program's forms by name.
''' </summary>
Public Module SeriesAyudas

    Public ReadOnly Conexion As String = confConnBralador.ConnString.getConnString()

    Private ReadOnly azar As New Random

    ''' <summary>A well-formed RFC of a company, new to the database: SE + letter + date + 3 characters.</summary>
    Public Function RfcPrueba() As String
        Dim letras = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Return "SE" & letras(azar.Next(26)) & New Date(2000, 1, 1).AddDays(azar.Next(9000)).ToString("yyMMdd") &
               letras(azar.Next(36)) & letras(azar.Next(36)) & letras(azar.Next(36))
    End Function

    ''' <summary>A fresh folder, also set as the program's ruta (certificate copies go to ruta\Cert).</summary>
    Public Function CarpetaRuta() As String
        Dim carpeta = Path.Combine(Path.GetTempPath(), "series-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(carpeta)
        PonSetting(GetType(confConnBralador.frmAgregaFolios), "ruta", carpeta)
        Return carpeta
    End Function

    Private Sub Openssl(ByVal argumentos As String)
        Using p = Process.Start(New ProcessStartInfo("openssl", argumentos) With {.UseShellExecute = False, .RedirectStandardError = True})
            Dim err = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & argumentos & ": " & err)
        End Using
    End Sub

    ''' <summary>
    ''' A CSD for the RFC: {.cer (DER, RFC in the subject, 20-digit number), .key (PKCS#8 DER, password pwd)};
    ''' extension adds one to the certificate (e.g. a FIEL's key usage).
    ''' </summary>
    Public Function Csd(ByVal rfc As String, ByVal pwd As String, ByVal carpeta As String, ByVal numero As String, Optional ByVal extension As String = "") As String()
        Dim base = Path.Combine(carpeta, rfc & numero.Substring(numero.Length - 4))
        Dim serie = String.Concat(numero.Select(Function(c) AscW(c).ToString("x2")))
        Openssl(String.Format("req -x509 -newkey rsa:2048 -keyout {0}.pem -passout pass:{1} -subj /CN=PRUEBA/x500UniqueIdentifier={2} -set_serial 0x{3} -days 365 -outform DER -out {0}.cer", base, pwd, rfc, serie) &
                If(extension = "", "", " -addext " & extension))
        Openssl(String.Format("pkcs8 -topk8 -in {0}.pem -passin pass:{1} -passout pass:{1} -outform DER -out {0}.key", base, pwd))
        File.Delete(base & ".pem")
        Return {base & ".cer", base & ".key"}
    End Function

    ''' <summary>Registers the taxpayer (password "cuenta") and, when serie is given, one CFDI32 series of it.</summary>
    Public Sub Contribuyente(ByVal rfc As String, Optional ByVal serie As String = "", Optional ByVal csdSerie As String() = Nothing)
        Call New rfcDAL().registraRfcBasico(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("cuenta"), .Series = True}, Conexion)
        If serie <> "" Then
            Call New serieDAL().registraSerieCFDI(New serieBE With {.rfcCont = rfc, .Serie = serie, .FolioInicial = 1, .FolioFinal = 100, .FolioSig = 1,
                .Cantidad = 100, .StatusAutoriza = "A", .noAprobacion = "0", .Esquema = "CFDI32", .pwd = "12345678a",
                .rutaCert = If(csdSerie Is Nothing, "", csdSerie(0)), .rutaKey = If(csdSerie Is Nothing, "", csdSerie(1))}, Conexion, "")
        End If
    End Sub

    ''' <summary>Removes the test's taxpayer, its series and its folder.</summary>
    Public Sub BorraContribuyente(ByVal rfc As String, ByVal carpeta As String)
        Call New serieDAL().EliminaSerie(rfc, Conexion)
        Call New rfcDAL().eliminaRfc(rfc, Conexion)
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
    End Sub

    ''' <summary>Sets the account paid in the Series stand-in that the SERIES route names.</summary>
    Public Sub Pagada(ByVal rfc As String)
        Dim url As New Uri(New RutaDAL().getRutaByNombre("SERIES", Conexion).Url)
        Using cliente As New Net.WebClient
            cliente.UploadString(url.GetLeftPart(UriPartial.Authority) & "/control/SERIES/pagado", rfc)
        End Using
    End Sub

    Public Function SerieDe(ByVal rfc As String, ByVal serie As String) As serieBE
        Return New serieDAL().getSerieByName(Conexion, serie, rfc, "")
    End Function

    ''' <summary>The control of the form with that name (the designers' controls are Friend).</summary>
    Public Function Campo(Of T As Control)(ByVal f As Form, ByVal nombre As String) As T
        Return CType(f.Controls.Find(nombre, True).First(), T)
    End Function

    Public Sub Escribe(ByVal f As Form, ByVal ParamArray pares() As String)
        For i = 0 To pares.Length - 2 Step 2
            Campo(Of Control)(f, pares(i)).Text = pares(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Runs the action (e.g. a button's PerformClick) and returns the texts of the message boxes it
    ''' showed, each answered with its first button (OK/Yes). The key checks run openssl.exe from the
    ''' program's folder, under the test host the host's own: the stand-in is put there meanwhile.
    ''' </summary>
    Public Function Mensajes(ByVal accion As Action) As List(Of String)
        Dim exe = Path.Combine(Application.StartupPath, "openssl.exe"), cert = Path.Combine(Application.StartupPath, "Cert")
        Dim habia = File.Exists(exe), habiaCert = Directory.Exists(cert)
        If Not habia Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "openssl.exe"), exe)
        Try
            Using d As New Dialogos
                accion()
                Return d.Mensajes.ToList()
            End Using
        Finally
            If Not habia Then File.Delete(exe)
            If Not habiaCert AndAlso Directory.Exists(cert) Then Directory.Delete(cert, True)
        End Try
    End Function

End Module
