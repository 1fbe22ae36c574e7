Imports System.IO
Imports System.Reflection
Imports servConnBralador
Imports UtileriasBuzon

''' <summary>
''' The service servConnBralador as it runs: its start, the triage of Salida and the tick, called by
''' reflection. The service needs its exe as the process's entry assembly (its folder holds Logs and
''' CFDI\), so each test runs in an application domain that executed servConnBralador.exe. It works
''' on the database connBralador_servicio (UtileriasBuzon/sql/90_pruebas_servicio.sql), whose one
''' configuration row points at mailboxes of the test's own; its equipo table stays empty.
''' </summary>
Public Class ServicioTests
    Private Shared dominio As AppDomain

    ''' <summary>Runs the CasoServicio method of the caller's name in the service's domain.</summary>
    Private Shared Sub enServicio(<Runtime.CompilerServices.CallerMemberName> Optional ByVal prueba As String = "")
        If dominio Is Nothing Then
            ' ApplicationBase is the test's own output folder, so the new domain loads
            ' servConnBralador.exe and these test assemblies from one place. ExecuteAssembly runs
            ' the exe's entry point, which makes it the entry assembly of that domain.
            dominio = AppDomain.CreateDomain("servConnBralador", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
            dominio.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "servConnBralador.exe"))
        End If
        ' DoCallBack only takes a parameterless delegate, so the test's name travels through the
        ' domain's data slot, and Corre reads it back on the other side.
        dominio.SetData("prueba", prueba)
        ' Corre runs inside the service's domain, and an exception raised there is marshalled
        ' back, which fails the calling test.
        dominio.DoCallBack(AddressOf CasoServicio.Corre)
    End Sub

    ''' <summary>
    ''' Each Fact only forwards to the CasoServicio method of the same name, and the assertions live
    ''' there.
    ''' </summary>
    <Fact>
    Public Sub ArrancaConSuConfiguracionYSuPrimerTickCreaLosBuzones()
        enServicio()
    End Sub

    <Fact>
    Public Sub CadaLayoutDeSalidaVaAPendientesOAErroneosSegunSuTipo()
        enServicio()
    End Sub

    <Fact>
    Public Sub UnLayoutQueNoTerminaDeEscribirseSeQuedaEnSalida()
        enServicio()
    End Sub

    <Fact>
    Public Sub UnaRetencionPendienteSeRechazaPorLicenciaConBitacoraYRespuesta()
        enServicio()
    End Sub

    <Fact>
    Public Sub LosDemasLayoutsPendientesLleganASuRutina()
        enServicio()
    End Sub
End Class

''' <summary>One service with its own mailboxes, inside the service's domain.</summary>
Friend Class CasoServicio
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder under the temp path for each case holds all its mailboxes, for example "srv"
    ''' followed by eight hex digits. Dispose deletes it.
    ''' </summary>
    Private ReadOnly raiz As String = Path.Combine(Path.GetTempPath(), "srv" & Guid.NewGuid.ToString("N").Substring(0, 8))
    ''' <summary>
    ''' Each case gets a twelve-character value of "S" plus eleven uppercase hex digits, so layouts
    ''' and database rows from different cases never share an RFC.
    ''' </summary>
    Private ReadOnly rfc As String = "S" & Guid.NewGuid.ToString("N").Substring(0, 11).ToUpper
    Private ReadOnly conexion As String
    Private ReadOnly servicio As clsConnBralador
    ''' <summary>
    ''' This is the length of today's log before the case starts. log() reads only from this offset,
    ''' so lines written by earlier cases in the same domain cannot satisfy an assertion.
    ''' </summary>
    Private ReadOnly inicioLog As Long

    Public Shared Sub Corre()
        Using c As New CasoServicio
            Try
                ' Only a public instance method whose name matches the Fact is found. Invoke wraps
                ' any failure in TargetInvocationException.
                GetType(CasoServicio).GetMethod(CStr(AppDomain.CurrentDomain.GetData("prueba"))).Invoke(c, Nothing)
            Catch ex As TargetInvocationException
                ' The inner exception is rethrown with its original stack trace, so the test
                ' reports the failing assertion and not the reflection wrapper.
                Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Using
    End Sub

    Public Sub New()
        ' The server setting comes first so that the connection string read next, and every DAL
        ' call after it, works against connBralador_servicio.
        PonSetting(GetType(clsConnBralador), "Servidor", "127.0.0.1|connBralador_servicio")
        conexion = ConnString.getConnString()
        Dim dal As New configDAL
        ' When no configuration row comes back, a new configBE is filled in, and the save below
        ' inserts it if its FolderId is 0.
        Dim cfg As configBE = If(dal.getConfiguracion(conexion), New configBE)
        cfg.bznEntrada = buzon("Entrada") : cfg.bznSalida = buzon("Salida") : cfg.bznErroneos = buzon("Erroneos")
        cfg.bznPendientes = buzon("Pendientes") : cfg.bznProcesados = buzon("Procesados")
        cfg.tiempo = 3600000 : cfg.Continuar = True : cfg.UsaBitacora = True : cfg.CrearCarpetaRfc = False : cfg.CrearCarpetaSerie = False
        ' An existing row is updated in place, so the database's single configuration row always
        ' points at this case's mailboxes.
        If cfg.FolderId = 0 Then dal.registraConfiguracion(cfg, conexion) Else dal.modificaConfiguracion(cfg, conexion)
        servicio = New clsConnBralador
        ' A log file that does not exist yet means reading starts at offset 0.
        inicioLog = If(File.Exists(archivoLog), New FileInfo(archivoLog).Length, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The private DBTimer field is read by reflection so that any timer the service created
        ' stops before the next case runs in the same domain.
        Dim timer = CType(GetType(clsConnBralador).GetField("DBTimer", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(servicio), Timers.Timer)
        If timer IsNot Nothing Then timer.Dispose()
        ' Recursive delete removes the mailboxes and the certificate files written under raiz.
        If Directory.Exists(raiz) Then Directory.Delete(raiz, True)
    End Sub

    Private Function buzon(ByVal nombre As String) As String
        Return Path.Combine(raiz, "Buzones", nombre)
    End Function

    Private Sub llama(ByVal metodo As String, ByVal ParamArray args() As Object)
        ' Only non-public instance methods are looked up, and the arguments are passed to them
        ' unchanged.
        GetType(clsConnBralador).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(servicio, args)
    End Sub

    Private Sub arranca()
        ' OnStart receives an empty argument array, as with a start that has no parameters.
        llama("OnStart", New Object() {New String() {}})
    End Sub

    Private Sub tick()
        ' The tick is called with two arguments, both Nothing.
        llama("EnviaLayout", Nothing, Nothing)
    End Sub

    Friend Shared ReadOnly Property archivoLog As String
        Get
            ' The path follows today's date, so a case that crosses midnight would read a
            ' different file from the one inicioLog was measured on.
            Return Path.Combine(csUtilsServicio.ApplicationPath(), "Logs", "log" & Date.Now.ToString("yyyyMMdd") & ".txt")
        End Get
    End Property

    ''' <summary>What the service logged since the test began.</summary>
    Private Function log() As String
        ' FileShare.ReadWrite allows the log to be read while the service may still hold it open
        ' for writing.
        Using lector As New FileStream(archivoLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            lector.Seek(inicioLog, SeekOrigin.Begin)
            Return New StreamReader(lector).ReadToEnd()
        End Using
    End Function

    ''' <summary>Writes a layout: one "01" header stating its kind, then the lines given.</summary>
    Private Sub layout(ByVal carpeta As String, ByVal nombre As String, ByVal ParamArray lineas() As String)
        ' The folder is created here because cases write layouts before arranca, and nothing has
        ' made the mailbox yet.
        Directory.CreateDirectory(buzon(carpeta))
        File.WriteAllLines(Path.Combine(buzon(carpeta), nombre), lineas)
    End Sub

    Public Sub ArrancaConSuConfiguracionYSuPrimerTickCreaLosBuzones()
        arranca()
        Assert.Contains("obteniendo datos de confconnsifei", log())
        Assert.Contains("Procesa BRALADOR SERVICE", log())
        Assert.Contains("agregar timer", log())
        tick()
        ' These are the folders checked after the first tick. Pendientes_globales and the three
        ' Entrada subfolders must exist even though no file was written to them.
        For Each carpeta In {"Salida", "Pendientes", "Pendientes_globales", "Erroneos", "Procesados", "Entrada/OTROS", "Entrada/XML_PARCIAL", "Entrada/TXT_PARCIAL"}
            Assert.True(Directory.Exists(buzon(carpeta)), carpeta)
        Next
    End Sub

    Public Sub CadaLayoutDeSalidaVaAPendientesOAErroneosSegunSuTipo()
        ' Layouts with kind FA and versions 3.2, 3.3 and 4.0 are expected in Erroneos. RE and the
        ' five codes in the third field are expected in Pendientes.
        layout("Salida", "c32.txt", "01|FA|3.2|A|15||1|||||||||EMISOR|" & rfc)
        layout("Salida", "c33.txt", "01|FA|3.3|A|16")
        layout("Salida", "ret.txt", "01|RE|R||A|17|1", "02|EMISOR|" & rfc)
        For Each tipo In {"1.0", "RC", "CANC_FE", "CANC_FE_VR", "VER_TIMB"}
            layout("Salida", tipo & ".txt", "01|" & rfc & "|" & tipo)
        Next
        ' With no lines the file is empty, and it is expected in Erroneos for its structure.
        layout("Salida", "vacio.txt")
        layout("Salida", "otro.txt", "01|FA|4.0|A|18")
        ' The triage is checked right after OnStart, with no tick.
        arranca()
        ' Ordinal order places "1.0.txt" first and the uppercase names before "ret.txt", which
        ' matches the expected array.
        Assert.Equal({"1.0.txt", "CANC_FE.txt", "CANC_FE_VR.txt", "RC.txt", "VER_TIMB.txt", "ret.txt"},
                     Directory.GetFiles(buzon("Pendientes")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Equal({"c32.txt", "c33.txt", "otro.txt", "vacio.txt"},
                     Directory.GetFiles(buzon("Erroneos")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Contains("Moviendo archivo c32.txt al Buzón de Erroneos. El layout no es correcto, la fecha para la versión 3.2 no es válida", log())
        Assert.Contains("Moviendo archivo c33.txt al Buzón de Erroneos. El layout no es correcto, la fecha para la versión 3.3 no es válida (01/07/2017-31/03/2023)", log())
        Assert.Contains("Moviendo archivo vacio.txt al Buzón de Erroneos. El Layout no cumple con la estructura requerida", log())
    End Sub

    Public Sub UnLayoutQueNoTerminaDeEscribirseSeQuedaEnSalida()
        layout("Salida", "ocupado.txt", "01|FA|3.3|A|19")
        Dim ruta = Path.Combine(buzon("Salida"), "ocupado.txt")
        ' The stream is held with FileShare.None during the call, so the service cannot open the
        ' file and must take its busy path.
        Using New FileStream(ruta, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            llama("analizaLayoutDeBuzonSalida", ruta)
        End Using
        Assert.Contains("El archivo " & ruta & " no pudo procesarse, está siendo ocupado por otro proceso", log())
        Assert.True(File.Exists(ruta))
    End Sub

    Public Sub UnaRetencionPendienteSeRechazaPorLicenciaConBitacoraYRespuesta()
        ' The series is "R" plus six hex digits, so the response file name and the bitacora query
        ' are unique to this run.
        Dim serie As String = "R" & Guid.NewGuid.ToString("N").Substring(0, 6).ToUpper
        Directory.CreateDirectory(raiz)
        ' The first two entries Csd returns are used as the certificate and key paths, which are
        ' written under raiz and removed with it.
        Dim csdRfc = Csd(rfc, "12345678a", raiz, "30001000000300023708"), cer = csdRfc(0), key = csdRfc(1)
        Try
            Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = rfc, .CreaTxtResp = True, .ProcesaUTF8 = True}, conexion)
            Call New serieDAL().registraSerie(New serieBE With {.rfcCont = rfc, .Serie = serie, .Cantidad = 10, .FolioSig = 1, .noCertificado = "30001000000300023708",
                                                           .rutaCert = cer, .rutaKey = key, .pwd = "12345678a", .Esquema = "CFDI32"}, conexion)
            ' Folio 15 reappears in the response file name serie_15_R.txt and in the bitacora
            ' query below.
            layout("Pendientes", "ret.txt", "01|RE|R||" & serie & "|15|30001000000300023708", "02|EMISOR|" & rfc)
            arranca()
            tick()
            ' The equipo table stays empty, so the rejection about missing equipo information is
            ' the expected outcome.
            Assert.Contains("Moviendo archivo ret.txt al Buzón de Erroneos. Información incoherente, no se cuenta con información del equipo", log())
            Assert.True(File.Exists(Path.Combine(buzon("Erroneos"), "ret.txt")))
            Assert.True(File.Exists(Path.Combine(raiz, "Buzones", "Eliminados", "ret.txt")))
            ' The response file is expected to hold ERROR, the message, the series, the folio, and
            ' a final empty line.
            Assert.Equal({"ERROR", "Información incoherente, no se cuenta con información del equipo", serie, "15", ""},
                         File.ReadAllLines(Path.Combine(buzon("Entrada"), "TXTRESPUESTA", serie & "_15_R.txt")))
            Assert.Equal("No timbrado", csConexionBD.escalar(conexion, "SELECT Estado FROM bitacora WHERE Serie = @s AND Folio = '15'", "@s", serie))
        Finally
            ' Cleanup runs in Finally so the rows go away even when an assertion fails, with the
            ' series removed before its RFC.
            Call New serieDAL().EliminaSerie(rfc, conexion)
            Call New rfcDAL().eliminaRfc(rfc, conexion)
        End Try
    End Sub

    Public Sub LosDemasLayoutsPendientesLleganASuRutina()
        For Each tipo In {"1.0", "RC", "CANC_FE", "CANC_FE_VR", "VER_TIMB"}
            layout("Pendientes", tipo & ".txt", "01|" & rfc & "|" & tipo)
        Next
        arranca()
        tick()
        For Each rutina In {"CANCELACION", "CANCELACION de Retención.", "CANCELACIÓN NUEVO ESQUEMA", "CANCELACIÓN NUEVO ESQUEMA (Verificar Respuestas)", "Verificación de Timbrado."}
            ' Appending NewLine forces each phrase to end its log line, so "CANCELACIÓN NUEVO
            ' ESQUEMA" cannot match inside its longer "(Verificar Respuestas)" form.
            Assert.Contains(" - El archivo es Layout de " & rutina & Environment.NewLine, log())
        Next
        ' After one tick, every pending layout must have left Pendientes.
        Assert.Empty(Directory.GetFiles(buzon("Pendientes")))
    End Sub
End Class
