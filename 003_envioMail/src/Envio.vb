' Runs as a Windows service that polls the database on a timer and sends the invoice and retention
' documents (PDF plus XML) by e-mail, pushes certain XML files to receptor FTP or web-service
' endpoints, and e-mails cancellation-status notifications. OnStart loads the configuration
' through obtenDatosConexion and only then starts the timer, whose Elapsed handler EnviaMails runs
' one full pass: EnviaReceptor, then invoices, then EnviaRetenciones, then
' EnviaNotificacionesCancelacion2018. The fields set at startup (folder paths, folder-layout
' flags, Buzon) are shared by every pass. Each document's outcome is written back as an "S" or "E"
' mail status, and failures also go to the daily log and to a per-document error file.
Imports System.ServiceProcess
Imports System.Text
Imports System.IO
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Net
Imports System.Convert
Imports System.Net.Mail
Imports System.Xml
Imports System.Text.RegularExpressions

''' <summary>
''' The class holds the configuration loaded at startup in fields, and every pass reads those
''' fields, so obtenDatosConexion must succeed before any sending method runs.
''' </summary>
Public Class Envio
    Inherits System.ServiceProcess.ServiceBase

    ' The main entry point for the process
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Shared Sub Main()
        ' ServiceBase.Run blocks for the life of the process and dispatches the service control
        ' manager's start and stop requests to the Envio instance.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Envio}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Los datos para la conexion se obtienen desde la clase ConnString
    Private conexion As String = ConnString.getConnString()
    Private DBTimer As Timers.Timer
    ''' <summary>
    ''' The timer interval is in milliseconds. The 5000 default is replaced by the configured value
    ''' in obtenDatosConexion, and that happens before the timer is created.
    ''' </summary>
    Private intTiempo As Int32 = 5000
    ''' <summary>
    ''' These are the mailbox folders read from configuration. strBzErroneos receives the
    ''' per-document error files, and strBzEntrada is the base folder where PDFs, XMLs and
    ''' notification templates are looked up.
    ''' </summary>
    Private strBzSalida, strBzPendientes, strBzErroneos, strBzEntrada, strBzProcesados As String
    Dim CrearCarpetaRFC As Boolean = False
    Dim CrearCarpetaSeries As Boolean = False
    ''' <summary>
    ''' GeneraBuzon treats only the exact value "S" as enabling monthly folders. Any other value
    ''' uses the flat layout.
    ''' </summary>
    Dim MuestraPorMes As String = "N"
    ''' <summary>
    ''' This is the search folder handed to frmCFDPreview. GeneraBuzon rewrites it before each
    ''' document, so it carries the previous row's value until it is overwritten.
    ''' </summary>
    Dim Buzon As String = ""

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)

        Try
            ' The loop makes at most three attempts (intRepeat 1, 2 and 3) with no pause between
            ' them. If all three fail, no timer is created and the service stays running but does
            ' nothing.
            Dim intRepeat As Int16 = 1
            Dim DBConn As Boolean = False
            While Not DBConn AndAlso intRepeat < 4
                writeLog(String.Format("Intento: {0}", intRepeat))
                DBConn = obtenDatosConexion()
                intRepeat = intRepeat + 1
            End While

            If DBConn Then
                ' The timer is created only after a successful configuration load, so intTiempo
                ' already holds the configured interval here. Elapsed fires on a thread-pool
                ' thread, not the service thread.
                DBTimer = New Timers.Timer(intTiempo)
                DBTimer.Enabled = True
                AddHandler DBTimer.Elapsed, AddressOf EnviaMails
            End If


        Catch

        Finally

        End Try

    End Sub

    Private Sub EnviaMails()
        ' The timer is stopped for the whole pass so that a long pass cannot overlap with the next
        ' tick. The Finally block restarts it even after an exception, and the next pass begins
        ' one full interval later.
        DBTimer.Enabled = False
        Dim tblCfdis As New DataTable
        Dim mCfdi As New UtileriasBuzon.cfdDAL
        Dim files() As String
        Dim file As String
        Dim file2, xmlFile, RfcCont As String
        Dim rfc As New UtileriasBuzon.rfcDAL
        Dim objRfc As New UtileriasBuzon.rfcBE
        file = ""
        file2 = ""
        RfcCont = ""
        xmlFile = ""
        ReDim files(2)
        Dim versionCFD As Xml.XmlDocument
        Try
            EnviaReceptor()

            ' This waits two seconds after the receptor deliveries and before the invoice query.
            System.Threading.Thread.Sleep(2000)
            tblCfdis = mCfdi.getCFDIsForMailNuevoEnvio(conexion)

            For Each row As DataRow In tblCfdis.Rows
                files(0) = ""
                files(1) = ""
                ' The RFC configuration is re-read only when the row's RFC differs from the last
                ' RFC whose mail settings were complete. An RFC with incomplete settings is
                ' therefore looked up again for each of its rows.
                If Not RfcCont = row.Item("RfcCont").ToString Then
                    objRfc = rfc.getRFCByRFC(row.Item("RfcCont"), conexion)
                End If
                If Not objRfc Is Nothing Then
                    ' Each Not applies to the whole comparison after it, so the last test means
                    ' Puerto > 0. And does not short-circuit, so all four tests run. For example,
                    ' a port of 0 makes the condition false, and the row is marked "E" without
                    ' sending.
                    If Not objRfc.Mail = "" And Not objRfc.MailPassword = "" And Not objRfc.SMTP = "" And Not objRfc.Puerto <= 0 Then
                        RfcCont = objRfc.Rfc
                    Else
                        writeLog(String.Format("RFC '{0}', no cuenta con configuración de correo", row.Item("RfcCont")))
                        EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), String.Format("RFC '{0}', no cuenta con configuración de correo", row.Item("RfcCont")))
                        mCfdi.actualizaMailEnviado("E", row.Item("IdCFDFacturas"), conexion)
                        ' Only this row is skipped: the remaining rows, EnviaRetenciones and the
                        ' cancellation notifications still run in this pass.
                        Continue For
                    End If
                Else
                    writeLog(String.Format("RFC '{0}' no encontrado en la Base de datos", row.Item("RfcCont").ToString))
                    EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), String.Format("RFC '{0}' no encontrado en la Base de datos", row.Item("RfcCont").ToString))
                    mCfdi.actualizaMailEnviado("E", row.Item("IdCFDFacturas"), conexion)
                    Continue For
                End If

                ' The search folder is recomputed from this row's RFC and series before the file
                ' names are resolved.
                GeneraBuzon(Buzon, row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)

                ' An empty name means no PDF is available yet for this RFC, series, folio and date
                ' (yyyyMMdd). Such a row is not sent in this pass.
                file = objFact.calculaNombrePDF(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If Not file = "" Then
                    file2 = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                    ' If the XML cannot be resolved, the mail still goes out with the PDF, and
                    ' enviaCorreo substitutes a one-byte placeholder attachment.
                    If Not file2 = "" Then
                        xmlFile = file2
                        versionCFD = New Xml.XmlDocument
                        ' The XML is loaded from its full path first. Only after that is file2
                        ' reduced to the bare file name, which becomes the attachment name.
                        versionCFD.Load(file2)
                        file2 = Path.GetFileName(file2)
                    Else
                        versionCFD = Nothing
                    End If
                    ' The status update ("S" or "E") for this row happens inside enviaCorreo. With
                    ' esRet False, it updates the invoice status and not the retention status.
                    enviaCorreo(row.Item("Mail").ToString, objRfc, file, versionCFD, row.Item("Serie").ToString, row.Item("Folio"), row.Item("IdCFDFacturas"), strBzErroneos, file2, row.Item("Version").ToString, False)
                Else
                    Dim dif As New TimeSpan
                    Dim diferencia As Integer
                    ' TotalMinutes is negative while Fecha is under 5 minutes old, so a row is
                    ' marked failed once more than 7 minutes have passed since Fecha.
                    dif = DateTime.Now.AddMinutes(-5) - Convert.ToDateTime(row.Item("Fecha").ToString)
                    ' Assigning the Double to an Integer rounds it. Example: Fecha 10:00 and now
                    ' 10:08 gives 10:03 minus 10:00, which is 3, so 3 > 2 and the row is marked
                    ' failed. At 10:07 the result is 2, and the row stays pending for the next
                    ' pass.
                    diferencia = dif.TotalMinutes
                    writeLog(String.Format("Diferencia de minutos comparado con la fecha de generación para la serie '{0}' y Folio '{1}': {2}", row.Item("Serie"), row.Item("Folio"), diferencia.ToString))
                    If diferencia > 2 Then
                        writeLog("PDF no encontrado el cual ha superado un límite de 2 minutos")
                        EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), "PDF no encontrado el cual ha superado un límite de 2 minutos")
                        mCfdi.actualizaMailEnviado("E", row.Item("IdCFDFacturas"), conexion)
                    End If


                End If
            Next

            ' Retentions and notifications run only if the invoice loop finished without an
            ' uncaught exception. An exception jumps straight to the Catch block and skips both.
            EnviaRetenciones()


            EnviaNotificacionesCancelacion2018()

        Catch exc As Exception
            writeLog(exc.Message)
        Finally
            DBTimer.Enabled = True
            tblCfdis = Nothing
            mCfdi = Nothing
            rfc = Nothing
            objRfc = Nothing
            file = Nothing
            file2 = Nothing
            RfcCont = Nothing
            files = Nothing
            versionCFD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The cached eRfc is reused while consecutive requests share an issuer RFC. The rfc variable
    ''' is updated only when the issuer's mail settings are complete, so an issuer with incomplete
    ''' settings is looked up again for each of its requests.
    ''' </summary>
    Private Sub EnviaNotificacionesCancelacion2018()
        Dim rfc As String = ""
        Dim xDal As New UtileriasBuzon.rfcDAL
        Dim eRfc As New UtileriasBuzon.rfcBE
        Dim ePeticiones As New List(Of UtileriasBuzon.PeticionesCancBE)
        Dim dPeticiones As New UtileriasBuzon.PeticionesCancelacionDAL
        Try
            ePeticiones = dPeticiones.getPeticionesPorNotificar(conexion)
            For Each ePeticion As UtileriasBuzon.PeticionesCancBE In ePeticiones
                Dim msgNotificacion As String = formaMensajeNotificacionCancelacion2018(ePeticion)
                ' An empty message means formaMensajeNotificacionCancelacion2018 failed. Such a
                ' request is skipped without any status update.
                If msgNotificacion <> "" Then
                    If rfc <> ePeticion.RfcEmisor Then
                        eRfc = xDal.getRFCByRFC(ePeticion.RfcEmisor, conexion)
                    End If
                    ' OrElse keeps the property checks from running on a missing RFC. Inside the
                    ' parentheses, any blank mail setting or a port of zero or less sends the
                    ' request to the error status.
                    If eRfc Is Nothing OrElse (eRfc.Mail = "" Or eRfc.MailPassword = "" Or eRfc.SMTP = "" Or eRfc.Puerto <= 0) Then
                        writeLog(String.Format("RFC '{0}' no encontrado en la Base de datos para envio de notificación de cancelación o no cuenta con configuración de correo", ePeticion.RfcEmisor))
                        dPeticiones.setErrorEnviaNotificacionEmisor(ePeticion, conexion)
                    Else
                        rfc = eRfc.Rfc
                        Dim mensaje As String = ""
                        ' The notification goes to the issuer's dedicated cancellation address,
                        ' and strBzEntrada is passed as the folder searched for a custom template.
                        If EnviaMailSimple(eRfc.MailNotifCanc2018, msgNotificacion, mensaje, eRfc, strBzEntrada) Then
                            writeLog("Notificación enviada de forma exitosa para la petición " & ePeticion.IdPeticion)
                            dPeticiones.setNotificacionEmisorEnviada(ePeticion, conexion)
                        Else
                            writeLog(String.Format("Hubo un error al enviar la notificación de cancelación para la petición {0}: {1}", ePeticion.IdPeticion, mensaje))
                            dPeticiones.setErrorEnviaNotificacionEmisor(ePeticion, conexion)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            writeLog("Error no controlado al Enviar Notificaciones de Cancelación 2018: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The message is wrapped in pre tags so that the tab and line-break layout survives in the
    ''' HTML mail. Any exception returns an empty string, and the caller reads that as "skip".
    ''' </summary>
    Private Function formaMensajeNotificacionCancelacion2018(ByVal peticion As UtileriasBuzon.PeticionesCancBE) As String
        Dim msg As String = ""
        Try
            Dim cancelados, noCancelados As Short
            cancelados = 0
            noCancelados = 0
            msg += String.Format("<pre>La Petición de cancelación {0} solicitada por el Emisor {1} ha actualizado su estatus de la siguiente forma:{2}{2}", peticion.IdPeticion, peticion.RfcEmisor, vbCrLf)
            For Each detalle As UtileriasBuzon.PeticionesCancDetalleBE In peticion.LsDetalle
                msg += String.Format("{0}UUID: {2}{1}{0}Receptor: {3}{1}{0}Estatus Peticion: {4}{1}{0}{5}{1}{0}Cancelable?: {6}{1}{0}Estado Cfdi: {7}{1}{0}Estatus Cancelación: {8}{1}{1}", vbTab, vbCrLf, detalle.Uuid, detalle.RfcReceptor, detalle.DescripcionEstatus, detalle.CodigoEstatus, detalle.EsCancelable, detalle.Estado, detalle.EstatusCancelacion)
                ' Details that are cancelled or not cancellable count as processed, and every
                ' other status counts as pending. Example: three details with Cancelado,
                ' NoCancelable and one other status give Total 3, procesados 2, pendientes 1.
                If detalle.Estatus = UtileriasBuzon.PeticionesCancDetalleBE.TipoEstatus.Cancelado OrElse detalle.Estatus = UtileriasBuzon.PeticionesCancDetalleBE.TipoEstatus.NoCancelable Then
                    cancelados += 1
                Else
                    noCancelados += 1
                End If
            Next
            msg += String.Format("Total Cfdis: {1}{0}Cfdis procesados: {2}{0}Cfdi pendientes: {3}{0}</pre>", vbCr & vbLf, peticion.LsDetalle.Count, cancelados, noCancelados)
            Return msg
        Catch ex As Exception
            writeLog("Error no controlado al Formar Mensaje de Notificación de Cancelación: " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Performs the same setup as OnStart but makes a single attempt with no retry.
    ''' </summary>
    Private Sub OnStartDebug()

        Try
            If obtenDatosConexion() Then
                DBTimer = New Timers.Timer(intTiempo)
                DBTimer.Enabled = True
                AddHandler DBTimer.Elapsed, AddressOf EnviaMails
            End If


        Catch

        Finally

        End Try

    End Sub

    Protected Overrides Sub OnStop()
    End Sub
    ''' <summary>
    ''' Appends to one log file per day (logMailyyyyMMdd.txt) in the Logs folder beside the
    ''' executable. Any failure, such as a missing Logs folder, is swallowed so that logging never
    ''' interrupts a pass.
    ''' </summary>
    Shared Sub writeLog(ByVal strMsg As String)

        Try
            Using outfile As New StreamWriter(ApplicationPath() & "\Logs\logMail" & String.Format("{0:yyyyMMdd}", DateTime.Now()) & ".txt", True)
                outfile.WriteLine(DateTime.Now & " - " & strMsg)

            End Using
        Catch exw As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same pattern as writeLog, but writes to the daily logResguardos file.
    ''' </summary>
    Shared Sub writeLogResguardo(ByVal strMsg As String)

        Try
            Using outfile As New StreamWriter(ApplicationPath() & "\Logs\logResguardos" & String.Format("{0:yyyyMMdd}", DateTime.Now()) & ".txt", True)
                outfile.WriteLine(DateTime.Now & " - " & strMsg)

            End Using
        Catch exw As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Paths are resolved from the entry assembly's location, so the log files do not depend on the
    ''' process's working directory.
    ''' </summary>
    Shared Function ApplicationPath() As String
        ' Return the directory of the executable
        Return (Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location))

    End Function

    Private Sub enviaCorreo(ByVal mail As String, ByVal rfc As UtileriasBuzon.rfcBE, ByVal rutaPdf As String, ByVal xml As Xml.XmlDocument, ByVal serie As String, ByVal folio As String, ByVal idFactura As Integer, ByVal strBzErroneos As String, ByVal nombreXml As String, ByVal version As String, ByVal esRet As Boolean)
        Try
            ' If any of these three values is empty, nothing is sent and no status is written, so
            ' the document keeps its current mail status.
            If mail <> "" And rfc.Mail <> "" And rfc.MailPassword <> "" Then
                Dim xmls() As Byte
                Dim objMail As New confConnBralador.Mail
                Dim files() As String
                Dim file, nomArchivoErr As String
                Dim dCfd As New UtileriasBuzon.cfdDAL
                file = ""
                ' The attachment array has two slots. Only the first one, the PDF path, is filled.
                ReDim files(1)
                nomArchivoErr = String.Format("Error_de_Envio_{0}_{1}.txt", serie, folio)
                files(0) = rutaPdf
                Dim nodeAdd As Xml.XmlNodeList
                If xml IsNot Nothing Then
                    ' Versions 3.2 and 3.3 are searched with the cfdi prefix, and every other
                    ' version by the plain name. Only the first Addenda found is processed.
                    If version = "3.2" Or version = "3.3" Then
                        nodeAdd = xml.GetElementsByTagName("cfdi:Addenda")
                    Else
                        nodeAdd = xml.GetElementsByTagName("Addenda")
                    End If

                    If nodeAdd.Count <> 0 Then
                        ' An Addenda whose only child is si:Encabezado is removed entirely. The
                        ' removal is done from the document's root element.
                        If nodeAdd(0).ChildNodes.Count = 1 Then
                            If nodeAdd(0).ChildNodes(0).Name = "si:Encabezado" Then
                                xml.DocumentElement.RemoveChild(nodeAdd(0))
                            End If
                        Else
                            Dim tieneSFs, tieneSOs As Boolean
                            tieneSFs = False
                            tieneSOs = False
                            ' The loop walks the children from last to first, so removing a node
                            ' never shifts the indexes of children not yet visited.
                            Dim i As Integer = nodeAdd(0).ChildNodes.Count - 1
                            While i > -1
                                If nodeAdd(0).ChildNodes(i).Name = "si:Encabezado" Then
                                    nodeAdd(0).RemoveChild(nodeAdd(0).ChildNodes(i))
                                ElseIf nodeAdd(0).ChildNodes(i).Name = "ProvSap" Then
                                    nodeAdd(0).RemoveChild(nodeAdd(0).ChildNodes(i))
                                ElseIf nodeAdd(0).ChildNodes(i).Name = "Cauda" Then
                                    nodeAdd(0).RemoveChild(nodeAdd(0).ChildNodes(i))
                                ElseIf nodeAdd(0).ChildNodes(i).Name = "requestForPayment" Then
                                    tieneSFs = True
                                ElseIf nodeAdd(0).ChildNodes(i).Name = "ADD_HEADER" Then
                                    tieneSOs = True
                                End If
                                i = i - 1
                            End While

                            ' Italiana children are dropped only if a requestForPayment or
                            ' ADD_HEADER child was found in the first loop.
                            If tieneSFs Or tieneSOs Then
                                Dim j As Integer = nodeAdd(0).ChildNodes.Count - 1
                                While j > -1
                                    If nodeAdd(0).ChildNodes(j).Name = "Italiana" Then
                                        nodeAdd(0).RemoveChild(nodeAdd(0).ChildNodes(j))
                                    End If
                                    j = j - 1
                                End While
                            End If

                            ' If the Addenda is left with no children, including one that was
                            ' empty to begin with, the whole element is removed.
                            If nodeAdd(0).ChildNodes(0) Is Nothing Then
                                xml.DocumentElement.RemoveChild(nodeAdd(0))
                            End If
                        End If
                    End If
                    ' The attachment is the edited document serialized as UTF-8. The file on disk
                    ' is not changed.
                    xmls = System.Text.Encoding.UTF8.GetBytes(xml.OuterXml)
                Else
                    ' Without an XML, a single zero byte stands in for the attachment stream.
                    Dim datos(0) As Byte
                    datos(0) = 0
                    xmls = datos
                End If

                ' The result of EnviaMailServicio decides the status. The esRet flag selects
                ' whether the retention status or the invoice status is updated.
                If objMail.EnviaMailServicio(mail, file, rfc, files, New IO.MemoryStream(xmls), nombreXml, strBzEntrada) Then
                    writeLog(String.Format("Correo enviado de forma Exitosa para la serie '{0}' y Folio '{1}'", serie, folio))
                    If esRet Then
                        dCfd.actualizaMailEnviadoRet("S", idFactura, conexion)
                    Else
                        dCfd.actualizaMailEnviado("S", idFactura, conexion)
                    End If
                Else
                    writeLog(String.Format("Hubo un error al enviar el mail: '{0}'", file))
                    EscribeErroneos(serie, folio, file)
                    If esRet Then
                        dCfd.actualizaMailEnviadoRet("E", idFactura, conexion)
                    Else
                        dCfd.actualizaMailEnviado("E", idFactura, conexion)
                    End If

                End If
            End If
        Catch ex As Exception
            writeLog(String.Format("Hubo un error al enviar el correo electronico: '{0}'", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' The file goes into the error folder loaded at startup. Any write failure is ignored, and the
    ''' Finally block closes the writer if it was opened.
    ''' </summary>
    Private Sub EscribeErroneos(ByVal serie As String, ByVal folio As String, ByVal mensaje As String)
        Dim nombreArchivoErr As String
        nombreArchivoErr = String.Format("Error_de_Envio_{0}_{1}.txt", serie, folio)
        Dim outfile As StreamWriter = Nothing

        Try

            ' The file is opened without append, so a later error for the same serie and folio
            ' replaces the earlier text.
            outfile = New StreamWriter(String.Format("{0}/{1}", strBzErroneos, nombreArchivoErr))
            outfile.WriteLine(String.Format("Hubo un error al enviar el mail para la serie '{0}' con Folio '{1}' : {2}", serie, folio, mensaje))

        Catch exw As Exception
        Finally
            If Not outfile Is Nothing Then
                outfile.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Copies the configuration into the instance fields, and OnStart needs this before it creates
    ''' the timer. It returns False if no configuration row is found or an exception occurs, and
    ''' logs the exception message in the second case.
    ''' </summary>
    Private Function obtenDatosConexion() As Boolean
        Dim respuesta As Boolean
        Try
            Dim objConfig As New UtileriasBuzon.configBE
            Dim objQry As New UtileriasBuzon.configDAL
            objConfig = objQry.getConfiguracion(conexion)
            writeLog("obteniendo datos de confconnsifei")
            If Not objConfig Is Nothing Then
                intTiempo = objConfig.tiempo
                strBzSalida = objConfig.bznSalida
                strBzPendientes = objConfig.bznPendientes
                strBzErroneos = objConfig.bznErroneos
                strBzEntrada = objConfig.bznEntrada
                strBzProcesados = objConfig.bznProcesados
                CrearCarpetaRFC = objConfig.CrearCarpetaRfc
                CrearCarpetaSeries = objConfig.CrearCarpetaSerie
                Dim objUtlsNotif As New connBralador.csUtilsNotificaciones
                MuestraPorMes = objUtlsNotif.MostrarMes
                ' Buzon starts as the base inbound folder followed by a backslash. When neither
                ' folder flag is set, GeneraBuzon never changes it in flat mode.
                Buzon = strBzEntrada & "\"
                respuesta = True
            Else
                respuesta = False
            End If
        Catch exg As Exception
            writeLog(exg.Message)
            respuesta = False
        End Try

        Return respuesta
    End Function

    ''' <summary>
    ''' Works like the invoice loop in EnviaMails, but reads retention rows keyed by RFCEmisor and
    ''' IdRetenciones, and writes outcomes through actualizaMailEnviadoRet. Any uncaught exception
    ''' ends the retention pass and is logged.
    ''' </summary>
    Private Sub EnviaRetenciones()
        Dim tblCfds As New DataTable
        Dim mCfdi As New UtileriasBuzon.cfdDAL
        Dim files() As String
        Dim file As String
        Dim file2, xmlFile, RfcCont As String
        Dim rfc As New UtileriasBuzon.rfcDAL
        Dim objRfc As New UtileriasBuzon.rfcBE
        file = ""
        file2 = ""
        RfcCont = ""
        xmlFile = ""
        ReDim files(2)
        Dim versionCFD As Xml.XmlDocument
        Try
            tblCfds = mCfdi.getRetForMail("A", conexion)

            For Each row As DataRow In tblCfds.Rows
                files(0) = ""
                files(1) = ""
                ' The same cache rule as the invoice loop applies here. The RFC is looked up again
                ' only when it differs from the last RFC whose settings were complete.
                If Not RfcCont = row.Item("RFCEmisor").ToString Then
                    objRfc = rfc.getRFCByRFC(row.Item("RFCEmisor"), conexion)
                End If
                If Not objRfc Is Nothing Then
                    If Not objRfc.Mail = "" And Not objRfc.MailPassword = "" And Not objRfc.SMTP = "" And Not objRfc.Puerto <= 0 Then
                        RfcCont = objRfc.Rfc
                    Else
                        writeLog(String.Format("RFC '{0}', no cuenta con configuración de correo", row.Item("RFCEmisor")))
                        EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), String.Format("RFC '{0}', no cuenta con configuración de correo", row.Item("RFCEmisor")))
                        mCfdi.actualizaMailEnviadoRet("E", row.Item("IdRetenciones"), conexion)
                        ' Only this retention is skipped; the remaining rows still go out.
                        Continue For
                    End If
                Else
                    writeLog(String.Format("RFC '{0}' no encontrado en la Base de datos", row.Item("RFCEmisor").ToString))
                    EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), String.Format("RFC '{0}' no encontrado en la Base de datos", row.Item("RFCEmisor").ToString))
                    mCfdi.actualizaMailEnviadoRet("E", row.Item("IdRetenciones"), conexion)
                    Continue For
                End If

                GeneraBuzon(Buzon, row.Item("RFCEmisor").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)

                file = objFact.calculaNombrePDF(row.Item("RFCEmisor").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If Not file = "" Then
                    file2 = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RFCEmisor").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                    If Not file2 = "" Then
                        xmlFile = file2
                        versionCFD = New Xml.XmlDocument
                        versionCFD.Load(file2)
                        file2 = Path.GetFileName(file2)
                    Else
                        versionCFD = Nothing
                    End If
                    ' Passing True routes the "S" or "E" result to the retention status inside
                    ' enviaCorreo.
                    enviaCorreo(row.Item("Mail").ToString, objRfc, file, versionCFD, row.Item("Serie").ToString, row.Item("Folio"), row.Item("IdRetenciones"), strBzErroneos, file2, row.Item("Version").ToString, True)
                Else
                    Dim dif As New TimeSpan
                    Dim diferencia As Integer
                    dif = DateTime.Now.AddMinutes(-5) - Convert.ToDateTime(row.Item("Fecha").ToString)
                    diferencia = dif.TotalMinutes
                    writeLog(String.Format("Diferencia de minutos comparado con la fecha de generación para la serie '{0}' y Folio '{1}': {2}", row.Item("Serie"), row.Item("Folio"), diferencia.ToString))
                    ' The age rule matches the invoice loop: more than 2 rounded minutes past
                    ' Fecha plus five minutes marks the retention failed.
                    If diferencia > 2 Then
                        writeLog("PDF no encontrado el cual ha superado un límite de 2 minutos")
                        EscribeErroneos(row.Item("Serie").ToString, row.Item("Folio"), "PDF no encontrado el cual ha superado un límite de 2 minutos")
                        mCfdi.actualizaMailEnviadoRet("E", row.Item("IdRetenciones"), conexion)
                    End If


                End If
            Next

        Catch exc As Exception
            writeLog(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' There are four passes, each over its own query. For each row, the path from
    ''' calculaNombreArchivoCanceladoCFDI must exist on disk, a configuration must exist for the
    ''' RFC, and its enable flag must be set. Only then is the file sent and the returned text
    ''' logged. All four passes share one Try, so an exception stops any passes that have not run
    ''' yet.
    ''' </summary>
    Private Sub EnviaReceptor()
        Dim tblCfdis As New DataTable
        Dim RutaPDF As String = ""
        Dim objCfdDAL As New UtileriasBuzon.cfdDAL
        Dim cFtpBLL As New UtileriasBuzon.ftpDAL
        Dim ftpBE As New UtileriasBuzon.ftpBE()
        Dim SRBE As New UtileriasBuzon.AddSRBE
        Dim DalSoriana As New UtileriasBuzon.AddSRDAL
        Dim DicoBE As New UtileriasBuzon.addDicoBE
        Dim DalAddenda As New UtileriasBuzon.AddDicoDAL
        Dim hebBE As New UtileriasBuzon.addHebBE
        Dim DalHeb As New UtileriasBuzon.AddHebDAL
        Try
            System.Threading.Thread.Sleep(1000)
            'Enviar por FTP para uso exclusivo de XML Anonimo por parte de Masfactura
            tblCfdis = objCfdDAL.getCFDIsForEntregaRecept(conexion)
            For Each row As DataRow In tblCfdis.Rows
                GeneraBuzon(Buzon, row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)
                RutaPDF = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If RutaPDF <> "" Then
                    ' A row whose file is not on disk is skipped silently, with no log entry.
                    If File.Exists(RutaPDF) Then
                        writeLog("Se ha detectado XML de MASFACTURA..... Enviando por FTP")
                        ' The FTP configuration is looked up by the row's RFC and its CveAdd
                        ' column.
                        ftpBE = cFtpBLL.getFTPByRFC(row.Item("RfcCont").ToString, row.Item("CveAdd").ToString, conexion)
                        If ftpBE IsNot Nothing Then
                            If ftpBE.UsoME Then
                                writeLog(UtileriasBuzon.Ftp.EnviarArchivoFTP(RutaPDF, Path.GetFileName(RutaPDF), ftpBE, row.Item("IdCFDFacturas"), conexion))
                            Else
                                writeLog("No se encontró activa la casilla para uso de servicio de MASFACTURA")
                            End If
                        Else
                            writeLog("No se encontró configuración de FTP... Imposible enviar.")
                        End If
                    End If
                End If
            Next

            'Enviar por WebService para uso exclusivo de Soriana
            tblCfdis = objCfdDAL.getCFDIsForEntregaReceptSO(conexion)
            ' The second pass sends through a web service. It is enabled by EntregaAuto on the
            ' configuration found for the RFC.
            For Each row As DataRow In tblCfdis.Rows
                GeneraBuzon(Buzon, row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)
                RutaPDF = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If RutaPDF <> "" Then
                    If File.Exists(RutaPDF) Then
                        writeLog("Se ha detectado XML de SORIANA..... Enviando por WebService")
                        SRBE = DalSoriana.getSRByRFC(row.Item("RfcCont").ToString, conexion)
                        Dim classSoriana As New UtileriasBuzon.ClassSR
                        If SRBE IsNot Nothing Then
                            If SRBE.EntregaAuto Then
                                writeLog(classSoriana.EnviarArchivoWS(RutaPDF, SRBE, row.Item("IdCFDFacturas"), conexion))
                            Else
                                writeLog("No se encontró activa la casilla para uso de servicio de envio a webservice.")
                            End If
                        Else
                            writeLog("No se encontró configuración de Envio a WebService... Imposible enviar.")
                        End If
                    End If
                End If
            Next

            'Enviar por WebService para uso exclusivo de Diconsa
            tblCfdis = objCfdDAL.getCFDIsForEntregaReceptDiconsa(conexion)
            ' The third pass has the same structure as the second, with its own configuration
            ' lookup and sending class.
            For Each row As DataRow In tblCfdis.Rows
                GeneraBuzon(Buzon, row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)
                RutaPDF = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If RutaPDF <> "" Then
                    If File.Exists(RutaPDF) Then
                        writeLog("Se ha detectado XML de Diconsa..... Enviando por WebService")
                        DicoBE = DalAddenda.getDicoByRFC(row.Item("RfcCont").ToString, conexion)
                        Dim classDico As New UtileriasBuzon.ClassDiconsa
                        If DicoBE IsNot Nothing Then
                            If DicoBE.EntregaAuto Then
                                writeLog(classDico.EnviarArchivoWS(RutaPDF, DicoBE, row.Item("IdCFDFacturas"), conexion))
                            Else
                                writeLog("No se encontró activa la casilla para uso de servicio de envio a webservice.")
                            End If
                        Else
                            writeLog("No se encontró configuración de Envio a WebService... Imposible enviar.")
                        End If
                    End If
                End If
            Next

            'Enviar por WebService para uso exclusivo de HEB
            tblCfdis = objCfdDAL.getCFDIsForEntregaReceptHeb(conexion)
            ' The fourth pass has the same structure again. Its log text names the endpoint in
            ' both the disabled case and the missing-configuration case.
            For Each row As DataRow In tblCfdis.Rows
                GeneraBuzon(Buzon, row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Fecha"))
                Dim objFact As New connBralador.frmCFDPreview(0, Buzon)
                RutaPDF = objFact.calculaNombreArchivoCanceladoCFDI(row.Item("RfcCont").ToString, row.Item("Serie").ToString, row.Item("Folio").ToString, String.Format("{0:yyyyMMdd}", CDate(row.Item("Fecha").ToString)))
                If RutaPDF <> "" Then
                    If File.Exists(RutaPDF) Then
                        writeLog("Se ha detectado XML de HEB..... Enviando por WebService")
                        hebBE = DalHeb.getConfigHebByRFC(row.Item("RfcCont").ToString, conexion)
                        Dim classHeb As New UtileriasBuzon.ClassHeb
                        If hebBE IsNot Nothing Then
                            If hebBE.EntregaAuto Then
                                writeLog(classHeb.EnviarArchivoWS(RutaPDF, hebBE, row.Item("IdCFDFacturas"), conexion))
                            Else
                                writeLog("No se encontró activa la casilla para uso de servicio de envio a webservice HEB.")
                            End If
                        Else
                            writeLog("No se encontró configuración de Envio a WebService HEB... Imposible enviar.")
                        End If
                    End If
                End If
            Next


        Catch exc As Exception
            writeLog(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CrearCarpetaRFC wins over CrearCarpetaSeries. If monthly folders are off and neither flag is
    ''' set, Buzon is left untouched and keeps the base strBzEntrada &amp; "\" set at startup. With
    ''' monthly folders on, the search starts above the month folders: the service files a CFDI under
    ''' the month it was processed, which may follow the month of its Fecha, and the search recurses.
    ''' </summary>
    Private Sub GeneraBuzon(ByRef Buzon As String, ByVal Rfc As String, ByVal Serie As String, ByVal Fecha As Date)
        ' Example: strBzEntrada "C:\In", Rfc "AAA", Serie "F", monthly folders off, RFC flag off
        ' and series flag on gives "C:\In\AAA\F". With monthly folders on and both flags off, the
        ' result is "C:\In" with no trailing backslash.
        Try
            If MuestraPorMes = "S" Then
                If CrearCarpetaRFC Then
                    Buzon = strBzEntrada & "\" & Rfc
                Else
                    If CrearCarpetaSeries Then
                        Buzon = strBzEntrada & "\" & Rfc & "\" & Serie
                    Else
                        Buzon = strBzEntrada
                    End If
                End If
            Else
                If CrearCarpetaRFC Then
                    Buzon = strBzEntrada & "\" & Rfc
                Else
                    If CrearCarpetaSeries Then
                        Buzon = strBzEntrada & "\" & Rfc & "\" & Serie
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sends a single HTML notification with a plain-text alternative through the sender RFC's own
    ''' SMTP settings. It returns True on success. On failure it fills mensaje with exception
    ''' details and returns False, and it does not throw.
    ''' </summary>
    Public Function EnviaMailSimple(ByVal destinatario As String, ByVal msgNotificacion As String, ByRef mensaje As String, ByVal remitente As UtileriasBuzon.rfcBE, ByVal BuzonEntrada As String) As Boolean
        Try
            Dim MailMessage As New System.Net.Mail.MailMessage
            ' Recipients are separated by ";". Empty entries (a trailing ";", ";;") are skipped.
            Dim splited As String() = Split(destinatario, ";")
            For Each indMail As String In splited
                If indMail.Trim <> "" Then MailMessage.To.Add(indMail)
            Next
            ' When CopiaCorreo is set, the sender's own address is added as a normal To recipient,
            ' not as Cc.
            If remitente.CopiaCorreo Then
                MailMessage.To.Add(remitente.Mail)
            End If
            MailMessage.From = New MailAddress(remitente.Mail, remitente.Mail, System.Text.Encoding.UTF8)
            MailMessage.Subject = "Notificación de Proceso de Cancelación"
            MailMessage.SubjectEncoding = System.Text.Encoding.UTF8
            Dim body As String = ""
            ' The template is the first file in the folder whose name starts with ConfNotifCanc
            ' followed by the RFC, with any extension. Its [MENSAJE] placeholder receives the
            ' notification text. A missing folder throws and makes the method return False.
            Dim templateFiles As String() = Directory.GetFiles(BuzonEntrada, "ConfNotifCanc" + remitente.Rfc + ".*")
            If templateFiles.Length > 0 Then
                body = IO.File.ReadAllText(templateFiles(0).ToString).Replace("[MENSAJE]", msgNotificacion)
            Else
                body = "<table style='width:600px; border:5px solid #004080;-moz-border-radius: 5px;    -webkit-border-radius: 5px;  border='0' cellpadding='5px' cellspacing='0'><tr bgcolor='#004080'>   <td colspan='2'>&nbsp;</td></tr><tr><td width='30%'><img id='imgHeader' style='padding-left: 25px; left: 25px;' src='https://mail-assets.example/imagenes/Logo_Master_Big.png' alt=''/></td><td align='center' valign='middle' style='color:#004080;'><h1>Notificacion de Proceso de Cancelacion</h1></td></tr><tr><td colspan='2'><hr /></td></tr><tr><td colspan='2' style='text-align:justify'>" & msgNotificacion & " </td></tr></table><div align='center' style='font-size:10px;text-align:\'center\''>Calle Ejemplo 123, Col. Centro Cp. 00000 Tel. 000-000-0000 / 000-000-0001 </div>'"
            End If


            ' The plain-text view is the same body with every tag removed by a non-greedy match
            ' that can span line breaks. The text of the pre block survives because only the tags
            ' are removed.
            Dim htmlViewPlain As AlternateView = AlternateView.CreateAlternateViewFromString(RegularExpressions.Regex.Replace(body, "<(.|\n)*?>", String.Empty), Nothing, "text/plain")
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(body, Nothing, "text/html")

            ' The plain view is added before the HTML view, because mail clients usually display
            ' the last alternative they support.
            MailMessage.AlternateViews.Add(htmlViewPlain)
            MailMessage.AlternateViews.Add(htmlView)

            MailMessage.DeliveryNotificationOptions = DeliveryNotificationOptions.OnSuccess Or DeliveryNotificationOptions.OnFailure
            Dim objSmtp As New System.Net.Mail.SmtpClient
            ' The stored password is decrypted just before the credentials are built, and SSL
            ' follows the RFC's own setting.
            objSmtp.Credentials = New System.Net.NetworkCredential(remitente.Mail, UtileriasBuzon.RijndaelSimple.desencriptaDefault(remitente.MailPassword))
            objSmtp.Port = remitente.Puerto
            objSmtp.Host = remitente.SMTP
            objSmtp.EnableSsl = remitente.SSL
            objSmtp.Send(MailMessage)
            Return True
        Catch ex As Exception
            ' The message and stack trace are collected for the exception and up to two levels of
            ' inner exceptions, one line each, so that the caller can log the full chain.
            mensaje = String.Format("{0} - st: {1}{2}", ex.Message, ex.StackTrace, vbCrLf)
            If ex.InnerException IsNot Nothing Then
                mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.Message, ex.InnerException.StackTrace, vbCrLf)
                If ex.InnerException.InnerException IsNot Nothing Then
                    mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.InnerException.Message, ex.InnerException.InnerException.StackTrace, vbCrLf)
                End If
            End If
            Return False
        End Try
    End Function
End Class
