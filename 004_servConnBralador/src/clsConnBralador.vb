' Runs as a Windows service that routes invoice and cancellation layouts through folder mailboxes
' and hands them to a stamping service. On start it reads its configuration from the database in
' up to three attempts, picks the stamping backend and its endpoints, and sorts any .txt files
' left in the output mailbox into the pending or error mailbox. Files are sorted by the version
' string read from each file. It then starts a timer whose handler, EnviaLayout, dispatches each
' pending file by version. That handler relies on the fields filled earlier by obtenDatosConexion
' and timbraWSBralador, so this call order must be kept.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.ServiceProcess
Imports System.Threading
Imports WSFacturadorService
Imports System.Xml
Imports System.Globalization
Imports System.IO
Imports UtileriasBuzon
Imports connBralador
Imports servConnBralador.csServicio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

#Region " Windows Generado por el Diseñador de componentes "

    ' El método Dispose reemplaza al método de la clase base Dispose
    ' para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even when disposing the designer components
        ' throws.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Punto de entrada principal del proceso
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ' Only one service instance is registered, and ServiceBase.Run blocks until the service
        ' control manager stops it.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New clsConnBralador}
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' El Diseñador de componentes requiere el siguiente procedimiento
    Private components As System.ComponentModel.IContainer

    ' Nota: el Diseñador de componentes requiere el siguiente procedimiento
    ' Se puede modificar utilizando el Diseñador de componentes. 
    ' No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.fswBzSalida = New System.IO.FileSystemWatcher()
        CType(Me.fswBzSalida, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'fswBzSalida
        '
        Me.fswBzSalida.EnableRaisingEvents = True
        '
        'clsConnBralador
        '
        Me.CanPauseAndContinue = True
        Me.CanShutdown = True
        Me.ServiceName = "Service1"
        CType(Me.fswBzSalida, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    Friend WithEvents fswBzSalida As System.IO.FileSystemWatcher

    ''' <summary>
    ''' This field is set when the object is built in Main, before OnStart, so every DAL call in
    ''' this class gets the same connection string from ConnString.getConnString.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString()
    ''' <summary>
    ''' The timer is created after configuration loads and raises EnviaLayout every intTiempo
    ''' milliseconds.
    ''' </summary>
    Private DBTimer As System.Timers.Timer
    ''' <summary>
    ''' This value comes from the configuration's tiempo column and is used directly as a timer
    ''' interval in milliseconds; a value of zero or less makes the System.Timers.Timer constructor
    ''' throw, which OnStart catches and logs.
    ''' </summary>
    Private intTiempo As Integer
    ''' <summary>
    ''' The mailbox folders come from configuration: Salida is scanned for leftover .txt layouts,
    ''' Pendientes receives layouts that pass the version check, and Erroneos receives rejected
    ''' ones.
    ''' </summary>
    Private strBzSalida As String
    Private strBzPendientes As String
    Private strBzErroneos As String
    Private strBzEntrada As String
    ''' <summary>
    ''' EnviaLayout checks this before each pending file; while it is False, every file is skipped
    ''' and observaciones is logged instead.
    ''' </summary>
    Private continuaProcesando As Boolean
    Private observaciones As String

    ''' <summary>
    ''' These subfolder names are filled from the configuration record by obtenDatosConexion.
    ''' </summary>
    Private subFactura As String
    Private subRArrend As String
    Private subRHonor As String
    Private subNCargo As String
    Private subNCredit As String
    Private subCartaPorte As String
    Private subRNomina As String
    Private subRRetencion As String

    ''' <summary>
    ''' Only timbraWSBralador sets this flag; when it is True, EnviaLayout selects
    ''' enTimbrador.Bralador and runs the csServicio sequence instead of enviaPendientes.
    ''' </summary>
    Private procesaWSBralador As Boolean
    Private rutaWSBralador As String
    ''' <summary>
    ''' This endpoint is left as an empty string when no route with that name exists.
    ''' </summary>
    Private rutaWsBralador_pref As String
    Private rutaWSRetencion As String
    Private CrearCarpertaRfc As Boolean
    Private CrearCarpetaSerie As Boolean
    Private UsaBitacora As Boolean

    Private procesaFacturadorWeb As Boolean
    ''' <summary>
    ''' Every call to mueveLayoutABuzon in this class passes this value through.
    ''' </summary>
    Private ControlaBralador As String
    Private CancelaOtros As Boolean
    ''' <summary>
    ''' EnviaLayout turns this into a Boolean by comparing it to "S", so any other value, including
    ''' Nothing, means False.
    ''' </summary>
    Private MuestraPorMes As String
    ''' <summary>
    ''' This rounding mode is passed to the 3.3 processing and timbrado verification calls.
    ''' </summary>
    Private tipoRedondeo As MidpointRounding

    ''' <summary>
    ''' This value serves as the Select Case label for version 3.2, so a layout whose version reads
    ''' exactly "3.2" takes the 3.2 date checks.
    ''' </summary>
    Private versionCFDI As String = "3.2"
    Private fechaInicio As DateTime
    ''' <summary>
    ''' EnviaLayout stores the version of the file being processed here for its log lines.
    ''' </summary>
    Private verGlobal As String
    Private ver As String

    Private LimpiaBd As DateTime
    Private _meses As Integer
    Private _dia As Integer
    Private _hora As Integer
    Private _limpieza As String
    Private _inserta As String
    Private _elimina As String

    Private rutaXmlResultado As String
    Private rutaPdfResultado As String
    Private rutaTxtResultado As String
    Private RutaResp As String
    Private creaTxtResp As Boolean
    Private idConfig As Integer

    Private demos As New RFCsDEMO

    Private FolioLayout As String
    Private Serie As String
    Private nombreComprobanteEnviado As String
    ''' <summary>
    ''' My.Settings is read when the object is built, not when OnStart runs.
    ''' </summary>
    Private ruta As String = My.Settings.ruta
    Private rut As String

    ''' <summary>
    ''' These six properties pass straight through to their backing fields without any validation.
    ''' </summary>
    Property Meses() As Integer
        Get
            Return _meses
        End Get
        Set(ByVal value As Integer)
            _meses = value
        End Set
    End Property
    Property Dia() As Integer
        Get
            Return _dia
        End Get
        Set(ByVal value As Integer)
            _dia = value
        End Set
    End Property
    Property Hora() As Integer
        Get
            Return _hora
        End Get
        Set(ByVal value As Integer)
            _hora = value
        End Set
    End Property


    Property Limpieza() As String
        Get
            Return _limpieza
        End Get
        Set(ByVal value As String)
            _limpieza = value
        End Set
    End Property
    Property Inserta() As String
        Get
            Return _inserta
        End Get
        Set(ByVal value As String)
            _inserta = value
        End Set
    End Property
    Property Elimina() As String
        Get
            Return _elimina
        End Get
        Set(ByVal value As String)
            _elimina = value
        End Set
    End Property
    Protected Overrides Sub OnStart(ByVal args As String())
        Try

            writeLog("culture info: " & System.Threading.Thread.CurrentThread.CurrentCulture.ToString)
            ' Passing False for useUserOverride gives the stock es-MX formats, whatever the
            ' account's regional overrides are. This applies only to the thread running OnStart;
            ' the timer raises EnviaLayout on other threads.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-MX", False)
            writeLog("new culture info: " & System.Threading.Thread.CurrentThread.CurrentCulture.ToString)

            Dim datosConexionObtenidos As Boolean
            Dim intento As Int16
            intento = 1
            datosConexionObtenidos = False
            ' The loop tries at most three times (intento 1, 2, 3) with no delay between tries,
            ' and it stops at the first success.
            While Not datosConexionObtenidos AndAlso intento < 4
                writeLog(String.Format("Intento: {0}", intento))
                datosConexionObtenidos = obtenDatosConexion()

                intento += 1
            End While

            If datosConexionObtenidos Then

                ' The order matters. timbraWSBralador must set the backend flags and endpoints
                ' before the timer can fire, and leftover output files are sorted before the first
                ' tick.
                timbraWSBralador()
                procesaBuzonSalidaResiduales()


                writeLog("procesa buzon residuales")
                writeLog("configura filesystemwatcher")

                ' Enabling the timer starts the interval count; EnviaLayout turns it off while it
                ' runs and back on in its Finally block, so runs do not overlap.
                DBTimer = New System.Timers.Timer(intTiempo)
                DBTimer.Enabled = True
                AddHandler DBTimer.Elapsed, AddressOf EnviaLayout
                writeLog("agregar timer")
            Else
                writeLog("No se obtuvieron datos de conexion")
            End If

        Catch ex As Exception
            ' The exception is only logged, so OnStart returns normally and the service shows as
            ' started; if the exception came before the timer was created, no layouts are
            ' processed afterward.
            writeLog(ex.Message & " " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same startup sequence as OnStart but makes only one configuration attempt, and it
    ''' has no Try block, so exceptions reach the caller.
    ''' </summary>
    Private Sub Execute()
        writeLog("culture info: " & System.Threading.Thread.CurrentThread.CurrentCulture.ToString)
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-MX", False)
        writeLog("new culture info: " & System.Threading.Thread.CurrentThread.CurrentCulture.ToString)

        If obtenDatosConexion() Then
            timbraWSBralador()
            procesaBuzonSalidaResiduales()
            writeLog("procesa buzon residuales")
            writeLog("configura filesystemwatcher")

            DBTimer = New System.Timers.Timer(intTiempo)
            DBTimer.Enabled = True
            AddHandler DBTimer.Elapsed, AddressOf EnviaLayout
            writeLog("agregar timer")
        Else
            writeLog("No se obtuvieron datos de conexion")
        End If
    End Sub
    Protected Overrides Sub OnStop()
    End Sub
    ''' <summary>
    ''' Returns True only when getConfiguracion yields a record. A missing record or any exception
    ''' yields False, which drives the retry loop in OnStart.
    ''' </summary>
    Private Function obtenDatosConexion() As Boolean
        Try
            Dim datosConexion As New configBE
            Dim db As New configDAL
            db.select1(conexion)
            datosConexion = db.getConfiguracion(conexion)
            writeLog("obteniendo datos de confconnsifei")
            If Not datosConexion Is Nothing Then
                idConfig = datosConexion.FolderId
                intTiempo = datosConexion.tiempo
                strBzSalida = datosConexion.bznSalida
                strBzPendientes = datosConexion.bznPendientes
                strBzErroneos = datosConexion.bznErroneos
                strBzEntrada = datosConexion.bznEntrada
                continuaProcesando = datosConexion.Continuar
                observaciones = datosConexion.Observaciones
                subCartaPorte = datosConexion.subCartaPorte
                subFactura = datosConexion.subFacturas
                subNCargo = datosConexion.subNotaCargo
                subNCredit = datosConexion.subNotaCred
                subRArrend = datosConexion.subRecArrend
                subRHonor = datosConexion.subRecHonorar
                subRNomina = datosConexion.subRecNomina
                subRRetencion = datosConexion.subRetencion
                CrearCarpertaRfc = datosConexion.CrearCarpetaRfc
                CrearCarpetaSerie = datosConexion.CrearCarpetaSerie
                UsaBitacora = datosConexion.UsaBitacora
                CancelaOtros = datosConexion.CancelaOtros
                ' MuestraPorMes comes from csUtilsNotificaciones rather than from the
                ' configuration record.
                Dim su As New csUtilsNotificaciones
                MuestraPorMes = su.MostrarMes

                ' A usuario of "E" selects banker's rounding. For example, 2.5 rounds to 2 under
                ' ToEven, while AwayFromZero, used for every other value, gives 3.
                If datosConexion.usuario = "E" Then
                    tipoRedondeo = MidpointRounding.ToEven
                Else
                    tipoRedondeo = MidpointRounding.AwayFromZero
                End If

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            writeLog(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Chooses the backend from the Clave of the timbrado record, and each endpoint is looked up by
    ''' route name. When a route lookup returns Nothing, a built-in default address is used and a
    ''' log line is written. If an exception occurs, it is logged and the flags keep whatever values
    ''' they already had.
    ''' </summary>
    Public Sub timbraWSBralador()
        Dim datos As New timbreBE
        Dim dt As New timbradorDAL
        Dim rut As New RutasBE
        Dim dbRut As New RutaDAL

        Try
            datos = dt.getWs(conexion)
            If Not datos Is Nothing Then
                ' The first branch is the only one that sets procesaWSBralador to True, and it
                ' also loads the preferred and retention endpoints used by csServicio.
                If datos.Clave = "SIFEIPAC" Then
                    procesaWSBralador = True
                    writeLog("Procesa BRALADOR SERVICE")
                    rut = dbRut.getRutaByNombre("SIFEISERVICE", conexion)
                    If Not rut Is Nothing Then
                        rutaWSBralador = rut.Url
                    Else
                        writeLog("No se obtuvo direccion de timbrado, se va hacia produccion")
                        rutaWSBralador = "https://sat.bralador.com.mx:8443/BRALADOR/BRALADOR?wsdl"
                    End If

                    rut = dbRut.getRutaByNombre("SIFEISERVICE_PREF", conexion)
                    If Not rut Is Nothing Then
                        rutaWsBralador_pref = rut.Url
                    Else
                        writeLog("No se obtuvo direccion de timbrado preferente...")
                        rutaWsBralador_pref = ""
                    End If

                    rut = dbRut.getRutaByNombre("SIFEIRETENCIONES", conexion)
                    If Not rut Is Nothing Then
                        rutaWSRetencion = rut.Url
                    Else
                        writeLog("No se obtuvo direccion de timbrado retenciones, se va hacia produccion")
                        rutaWSRetencion = "https://sat.bralador.com.mx:8443/BRALADOR/BRALADOR?wsdl"
                    End If

                ElseIf datos.Clave = "FACTURADORWEB" Then
                    ' procesaFacturadorWeb is set only in this branch. EnviaLayout tests
                    ' procesaWSBralador first, so that flag takes priority.
                    procesaWSBralador = False
                    procesaFacturadorWeb = True
                    rut = dbRut.getRutaByNombre("FACTURADORWEB", conexion)
                    If Not rut Is Nothing Then
                        rutaWSBralador = rut.Url
                    Else
                        writeLog("No se obtuvo direccion de timbrado, se va hacia produccion")
                        rutaWSBralador = "https://sat.bralador.com.mx:8443/BRALADOR/BRALADOR?wsdl"
                    End If
                Else
                    ' Any other Clave value falls to this branch and uses the EDICOM route.
                    writeLog("Procesa EDICOM")
                    procesaWSBralador = False
                    rut = dbRut.getRutaByNombre("EDICOM", conexion)
                    If Not rut Is Nothing Then
                        rutaWSBralador = rut.Url
                    Else
                        writeLog("No se obtuvo direccion de timbrado, se va hacia produccion")
                        rutaWSBralador = "http://cfd01.bralador.com.mx/cfd/webservices/server.php?wsdl"
                    End If
                End If
            Else
                ' With no record, both flags keep their default of False. EnviaLayout then selects
                ' Edicom, and rutaWSBralador is left unassigned.
                writeLog("No se encuentra la información para saber a donde dirigir el timbrado")
            End If
        Catch ex As Exception
            writeLog("Ocurrió el siguiente error al recuperar la informacion del timbrador: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only .txt files in the top level of the output mailbox are considered, and a missing folder
    ''' is skipped without logging. An exception stops the remaining files for that call.
    ''' </summary>
    Private Sub procesaBuzonSalidaResiduales()
        'Si se quedo algo en la salida lo va a procesar...
        Try
            If Directory.Exists(strBzSalida) Then
                For Each archivo In My.Computer.FileSystem.GetFiles( _
                                         strBzSalida, FileIO.SearchOption.SearchTopLevelOnly, "*.txt")
                    ' Each file can hold this loop for about a minute while
                    ' analizaLayoutDeBuzonSalida waits for it to be released.
                    analizaLayoutDeBuzonSalida(archivo)
                Next
            End If
        Catch ex As Exception
            writeLog("Ocurrio un error en metodo procesaBuzonSalidaResiduales: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Polls every 3 seconds until csUtilsArchivo reports the file complete, then moves it
    ''' according to its version. If the file stays busy for more than one minute from fini, roughly
    ''' 20 checks in all, the method gives up and leaves the file where it is.
    ''' </summary>
    Private Sub analizaLayoutDeBuzonSalida(ByVal pRutaArchivo As String)
        Try
            Dim fini As DateTime = DateTime.Now

            While True
                If csUtilsArchivo.archivoCreadoCompleto(pRutaArchivo) Then
                    Dim vs As New csUtilsVersion
                    Dim versionDocumento As String
                    versionDocumento = vs.sacaVersion(pRutaArchivo)
                    Select Case versionDocumento
                        Case versionCFDI
                            ' The start is compared as a full timestamp but the end only by date,
                            ' so the whole final day passes. EnviaLayout checks the window again,
                            ' so a file accepted here can still be rejected there if the window
                            ' has closed meanwhile.
                            If Now < constants.cfdi3_2VigenciaIni Or Now.Date > constants.cfdi3_2VigenciaFin.Date Then
                                mueveLayoutABuzon(pRutaArchivo, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, _
                                                  "El layout no es correcto, la fecha para la versión 3.2 no es válida (" & _
                                                  constants.cfdi3_2VigenciaIni.ToShortDateString & " - " & _
                                                  constants.cfdi3_2VigenciaFin.ToShortDateString & ")")
                                ' Exit Select skips the move to Pendientes below, so a rejected
                                ' file is moved only once.
                                Exit Select
                            End If
                            writeLog("El archivo en la ruta " & pRutaArchivo & " es CFDI")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, False, "El Layout es válido")
                        Case "3.3"
                            If Now < constants.cfdi3_3VigenciaIni Or Now.Date > constants.cfdi3_3VigenciaFin.Date Then
                                mueveLayoutABuzon(pRutaArchivo, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, _
                                                  String.Format("El layout no es correcto, la fecha para la versión 3.3 no es válida ({0:dd/MM/yyyy}-{1:dd/MM/yyyy})", constants.cfdi3_3VigenciaIni, constants.cfdi3_3VigenciaFin))
                                Exit Select
                            End If
                            writeLog("El archivo en la ruta " & pRutaArchivo & " es CFDI 3.3")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, False, "El Layout es válido")
                        ' The non-CFDI layouts below go to Pendientes with True as the eighth
                        ' argument, while the 3.2, 3.3 and rejected cases pass False.
                        Case "1.0"
                            writeLog("El archivo es Layout de CANCELACION")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")
                        Case "CANC_FE"
                            writeLog("El archivo es Layout de CANCELACION NUEVO ESQUEMA")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")
                        Case "CANC_FE_VR"
                            writeLog("El archivo es Layout de CANCELACION NUEVO ESQUEMA (Verificar Respuestas)")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")
                        Case "R"
                            writeLog("El archivo es Layout de RETENCION")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")
                        Case "RC"
                            writeLog("El archivo es Layout de CANCELACION de Retención.")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")
                        Case "VER_TIMB"
                            writeLog("El archivo es Layout de Verificación de Timbrado.")
                            mueveLayoutABuzon(pRutaArchivo, strBzPendientes, "Pendientes", "", "", "", ControlaBralador, True, "El Layout es válido")

                        ' Any unrecognized version lands here and is moved to Erroneos, including
                        ' Nothing, which VB compares as an empty string.
                        Case Else
                            mueveLayoutABuzon(pRutaArchivo, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, _
                                              "El Layout no cumple con la estructura requerida")
                            writeLog("Error, la version del documento no es  3.2 ni es un layout de cancelación 1.0, por lo que no puede ser evaluado")
                            Exit Select
                    End Select
                    versionDocumento = Nothing
                    vs = Nothing
                    ' The loop runs only once after the file is ready; the Sleep below is reached
                    ' only while waiting.
                    Exit While
                Else
                    Dim tmp As TimeSpan = DateTime.Now - fini

                    If tmp.TotalMinutes > 1 Then
                        writeLog("El archivo " & pRutaArchivo & " no pudo procesarse, está siendo ocupado por otro proceso")

                        Exit While
                    End If
                End If
                System.Threading.Thread.Sleep(3000)
            End While

        Catch ex As Exception
            writeLog("Ocurrio un error en el metodo analizaLayoutDeBuzonSalida: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Timer handler that processes one batch. It picks the backend enum by flag priority and
    ''' builds a new csServicio on every tick. It sorts leftover output files, then either calls
    ''' enviaPendientes or runs the csServicio sequence. Finally it dispatches each pending .txt by
    ''' version and each pending .xml as payroll.
    ''' </summary>
    Private Sub EnviaLayout(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Disabling the timer first and re-enabling it in Finally restarts the interval count
        ' after each run, even when the run fails.
        DBTimer.Enabled = False
        writeLog("deshabilita timer")
        Dim servicio As csServicio
        Dim dbRuta As New RutaDAL
        Try
            Dim timbrador As enTimbrador
            If procesaWSBralador Then
                timbrador = enTimbrador.Bralador
            ElseIf procesaFacturadorWeb Then
                timbrador = enTimbrador.FacturadorWeb
            Else
                timbrador = enTimbrador.Edicom
            End If

            ' Here `MuestraPorMes = "S"` is a comparison, not an assignment. The XSD, XSLT and
            ' openssl paths are all built under ApplicationPath.
            servicio = New csServicio(MuestraPorMes = "S", timbrador, rutaWSBralador, rutaWSRetencion, ApplicationPath() & "\CFDI\Xsd\cfdv33.xsd", ApplicationPath() & "\CFDI\XsltSat\3_3\cadenaoriginal_3_3.xslt", ApplicationPath() & "\openssl.exe", getCurrentVersion, rutaWsBralador_pref)

            procesaBuzonSalidaResiduales()    'Antes de procesar el buzon de entrada hay que procesar el buzon de salida de
            'lo que se haya quedado pendiente...
            If Not procesaWSBralador Then
                enviaPendientes()
            Else
                servicio.enviaCfdisPendientes()
                enviaPendientesWsBRALADOR(servicio)
                enviaPendientesWsRETENCIONES()
                'Se verifican las facturas Globales que se enviaron y se emitió el depósito
                servicio.procesaRespuestasFacturasGlobalesDepositadas()
                servicio.procesaPeticionesPendientesCancelacion(CancelaOtros)
            End If

            ' If the pending folder is missing, GetFiles throws, the outer Catch logs it, and the
            ' .xml pass is skipped for this tick.
            If existenArchivosPorEnviar(strBzPendientes, "*.txt") Then
                writeLog("inicia recorrido pendientes")
                ' A "*.txt" filter in Directory.GetFiles also matches longer extensions that begin
                ' with txt, such as ".txtx".
                For Each archivo As String In Directory.GetFiles(strBzPendientes, "*.txt", SearchOption.TopDirectoryOnly)
                    If continuaProcesando Then
                        ' A file that is still locked is only logged and stays in Pendientes, so
                        ' it is tried again on the next tick.
                        If csUtilsArchivo.archivoListoParaUsar(archivo) Then
                            writeLog("encuentra pendiente " & archivo)
                            Dim vs As New csUtilsVersion
                            Dim versionDocumento As String = ""
                            versionDocumento = vs.sacaVersion(archivo)
                            verGlobal = versionDocumento

                            ' VB string equality treats Nothing and "" alike, so both an empty and
                            ' a missing version land in the Else branch and only log an error.
                            If Not versionDocumento = Nothing Then
                                ' Unlike analizaLayoutDeBuzonSalida, this Select has no Case Else,
                                ' so a file with an unlisted version stays in Pendientes with no
                                ' log entry.
                                Select Case versionDocumento
                                    Case "1.0"
                                        writeLog("El archivo es Layout de CANCELACION")
                                        CancelaFacturas(archivo)
                                    Case "CANC_FE"
                                        writeLog("El archivo es Layout de CANCELACIÓN NUEVO ESQUEMA")
                                        servicio.ProcesaLayoutCancelacionCFDI_2018(archivo, CancelaOtros, csCancelacionNe.tipoProcesamientoCancelacion.Tradicional, Nothing)
                                    Case "CANC_FE_VR"
                                        writeLog("El archivo es Layout de CANCELACIÓN NUEVO ESQUEMA (Verificar Respuestas)")
                                        servicio.verificaRespuestaPeticionCancelacion(CancelaOtros, archivo)
                                    ' Version 3.2 layouts go to procesaLayoutLocal_CFDI_3_2, while
                                    ' 3.3 layouts go to csServicio.procesaLayoutCfdi3_3 after the
                                    ' same kind of date-window check.
                                    Case versionCFDI
                                        ' The check compares dates only, so the whole final day is
                                        ' accepted.
                                        If Now < constants.cfdi3_2VigenciaIni Or Now.Date > constants.cfdi3_2VigenciaFin.Date Then
                                            mueveLayoutABuzon(archivo, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, _
                                           "El layout no es correcto, la fecha para la versión 3.2 no es vigente")
                                            Exit Select
                                        End If
                                        writeLog("El archivo es CFDI Version " & verGlobal)
                                        procesaLayoutLocal_CFDI_3_2(archivo, versionDocumento)

                                    Case "3.3"
                                        If Now < constants.cfdi3_3VigenciaIni Or Now.Date > constants.cfdi3_3VigenciaFin.Date Then
                                            mueveLayoutABuzon(archivo, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, _
                                           String.Format("El layout no es correcto, la fecha para la versión 3.3 no es vigente ({0:dd/MM/yyyy}-{1:dd/MM/yyyy})", constants.cfdi3_3VigenciaIni, constants.cfdi3_3VigenciaFin))
                                            Exit Select
                                        End If
                                        writeLog("El archivo es CFDI Version " & verGlobal)
                                        servicio.procesaLayoutCfdi3_3(archivo, continuaProcesando, observaciones, tipoRedondeo)
                                    Case "R"
                                        writeLog("El archivo es Comprobante de Retención")
                                        ' Retention layouts are processed with the fixed version
                                        ' string "1.0".
                                        procesaLayoutLocal_Retencion(archivo, "1.0")
                                    Case "RC"
                                        writeLog("El archivo es Layout de CANCELACION de Retención.")
                                        CancelaRetenciones(archivo)
                                    Case "VER_TIMB"
                                        writeLog("El archivo es Layout de Verificación de Timbrado.")
                                        servicio.verificaTimbrado(archivo, continuaProcesando, observaciones, tipoRedondeo)
                                End Select
                            Else
                                writeLog("Se detectó un error al comprobar la version, la version no es correcta en:" & archivo)
                            End If

                            versionDocumento = Nothing
                            vs = Nothing
                        Else
                            writeLog("El archivo " & archivo & " está siendo utilizado por otro proceso. No es posible continuar procesandolo")
                        End If
                    Else
                        writeLog("Deteniendo procesamiento de layouts: " & observaciones)
                    End If
                Next
            End If

            'Procesamiento para la prueba de XML de NOMINA
            If existenArchivosPorEnviar(strBzPendientes, "*.xml") Then
                ' Every top-level .xml file in Pendientes is treated as a payroll XML with no
                ' version check, and ver is set to "XML" before each one.
                For Each archivo As String In Directory.GetFiles(strBzPendientes, "*.xml", SearchOption.TopDirectoryOnly)
                    If continuaProcesando Then
                        If csUtilsArchivo.archivoListoParaUsar(archivo) Then
                            writeLog("encuentra pendiente " & archivo & vbCrLf & "El archivo es XML de Nomina.")
                            ver = "XML"
                            procesaLayoutLocal_CFDI_XML_NOMINA(archivo, "XML")
                        Else
                            writeLog("El archivo " & archivo & " está siendo utilizado por otro proceso. No es posible continuar procesandolo")
                        End If
                    Else
                        writeLog("Deteniendo procesamiento de layouts: " & observaciones)
                    End If
                Next
            End If

        Catch ex As Exception
            ' An exception ends the whole tick, and the remaining files wait for the next run.
            writeLog("Hubo un error en método EnviaLayout: " & ex.Message & ex.StackTrace)
        Finally
            DBTimer.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when at least one file matching the filter exists in the top level of pRuta. If
    ''' the folder does not exist, GetFiles throws, and that exception reaches the caller.
    ''' </summary>
    Private Function existenArchivosPorEnviar(ByVal pRuta As String, ByVal pFiltro As String) As Boolean
        Dim hayPendientes As Boolean
        Dim tmp() As String = System.IO.Directory.GetFiles(pRuta, pFiltro, SearchOption.TopDirectoryOnly)
        If tmp.Length > 0 Then
            hayPendientes = True
        End If

        Return hayPendientes
    End Function
End Class
