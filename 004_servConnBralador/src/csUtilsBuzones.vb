' Manages the folder tree ("buzones") that the service reads from and writes to. The constructor
' loads the stored configuration once, blanks its non-folder settings and creates the folders.
' After that, getRutaCompletaBuzon maps each tipoBuzon to a path. mueveLayoutABuzon and
' mueveLayoutABuzonEntradaFinal move a file into a folder and replace any file of the same name. A
' move into Erroneos also runs follow-up actions: a bitacora row, an empty marker under Eliminados
' and a response txt, as configured. Every method reads the same cnfgSoloBuzones instance.
Imports servConnBralador.csUtilsServicio
Imports System.IO
Imports SAT33 = SAT2017

Public Class csUtilsBuzones

#Region "Declaraciones"

#Region "Enums"
    ''' <summary>
    ''' Selects a folder for getRutaCompletaBuzon and mueveLayoutABuzon; PendientesGlobales has no
    ''' configured path of its own and is derived from the Pendientes path.
    ''' </summary>
    Public Enum tipoBuzon
        Entrada
        Salida
        Erroneos
        Pendientes
        PendientesGlobales
        Procesados
    End Enum

    Public Enum tipoSubfoldersEntrada
        Facturas
        RecArrendamiento
        RecHonorarios
        NotaCredito
        NotaCargo
        CartaPorte
        RecNomina
        Retencion
    End Enum

    ''' <summary>
    ''' Only Ninguno, XmlParcial, TxtParcial and TxtRespuesta resolve to a path in
    ''' getRutaCompletaBuzon; the other values make it throw when combined with tipoBuzon.Entrada.
    ''' </summary>
    Public Enum tipoArchivoEntrada
        Ninguno
        TxtParcial
        XmlParcial
        TxtRespuesta
        Pdf_Cfdi
        Xml_Cfdi
        Txt_Cfdi
        Pdf_Cancelado
    End Enum

#End Region

    ''' <summary>
    ''' Configuration loaded once in the constructor and shared by every method; its connection and
    ''' processing fields are blanked there, so only folder paths and the values the getters return
    ''' carry stored data.
    ''' </summary>
    Dim cnfgSoloBuzones As UtileriasBuzon.configBE
    ''' <summary>
    ''' Passed through to UtileriasBuzon.Buzones when building Entrada subfolder paths.
    ''' </summary>
    Dim boolMuestraPorMes As Boolean

    ''' <summary>
    ''' Response-layout path passed to CreaArchivoRespuesta when a failed file gets a response txt;
    ''' empty by default and set by callers.
    ''' </summary>
    Public Property strRutaTxtResultEspecifAddenda As String = ""

#End Region

    Public Sub New(pMuestraPorMes As Boolean)
        boolMuestraPorMes = pMuestraPorMes

        Dim cnfgDAL As New UtileriasBuzon.configDAL
        Try
            cnfgSoloBuzones = cnfgDAL.getConfiguracion(conexionBD)
            ' Clears url, credentials, tiempo and the processing flags so this instance holds only
            ' the folder-related part of the stored configuration; fields not listed here keep
            ' their loaded values.
            cnfgSoloBuzones.url = ""
            cnfgSoloBuzones.usuario = ""
            cnfgSoloBuzones.pwd = ""
            cnfgSoloBuzones.tiempo = -1
            cnfgSoloBuzones.procesaSA = ""
            cnfgSoloBuzones.Continuar = False
            cnfgSoloBuzones.Observaciones = ""
            cnfgSoloBuzones.CancelaOtros = False
            ' Folders are created before the constructor returns, so a missing required path or a
            ' creation failure makes construction fail.
            creaBuzones()
        Catch ex As Exception
            ' Errors raised in creaBuzones are logged there and again here, then rethrown to the
            ' caller.
            writeLog("Error al obtener datos de configuracion: " & "csUtilsBuzones " & ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' UsaBitacora also decides whether ejecutaAccionesBuzonErroneos writes a bitacora row.
    ''' </summary>
    Public Function getUsaBitacora() As Boolean
        Return cnfgSoloBuzones.UsaBitacora
    End Function

    Public Function getIdConfig() As Integer
        Return cnfgSoloBuzones.FolderId
    End Function

#Region "Procedimientos relacionados con Buzones"
    ''' <summary>
    ''' Crea las carpetas para todos los buzones necesarios según el módulo y producto.
    ''' Ya que algunos buzones se comparten entre los 2 productos, no se valida el modulo y producto, se crean todos los necesarios
    '''    en las siguientes rutas. Omite las carpetas cuyas rutas respectivas estén en Blanco
    ''' ====> Entrada:
    ''' ===>     bznEntrada = ruta de directorio "Entrada"
    ''' ===>     bznSalida =  ruta de directorio "Salida"
    ''' ===>     bznErroneos = ruta de directorio "Erroneos"
    ''' ===>     bznPendientes =  ruta de directorio "Pendientes"
    ''' ===>     bznProcesados = ruta de directorio "Procesados"
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub creaBuzones()
        Try
            ' Entrada, Salida, Erroneos and Pendientes are mandatory; Procesados may be empty and
            ' is then skipped. Or evaluates every test, which is harmless here since IsNullOrEmpty
            ' accepts Nothing.
            If String.IsNullOrEmpty(cnfgSoloBuzones.bznEntrada) Or String.IsNullOrEmpty(cnfgSoloBuzones.bznSalida) Or String.IsNullOrEmpty(cnfgSoloBuzones.bznErroneos) Or String.IsNullOrEmpty(cnfgSoloBuzones.bznPendientes) Then
                Throw (New ArgumentException("Configuración de buzones incompleta"))
            End If

            ' OTROS is created only together with a new Entrada folder, so an existing Entrada
            ' without OTROS is left as it is.
            If System.IO.Directory.Exists(cnfgSoloBuzones.bznEntrada) = False Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznEntrada)
                'Se crea la carpeta OTROS
                System.IO.Directory.CreateDirectory(Path.Combine(cnfgSoloBuzones.bznEntrada, "OTROS"))
            End If
            ' Directory.CreateDirectory does nothing when the folder exists, so these two
            ' subfolders are ensured on every start.
            System.IO.Directory.CreateDirectory(Path.Combine(cnfgSoloBuzones.bznEntrada, "XML_PARCIAL"))
            System.IO.Directory.CreateDirectory(Path.Combine(cnfgSoloBuzones.bznEntrada, "TXT_PARCIAL"))

            If System.IO.Directory.Exists(cnfgSoloBuzones.bznSalida) = False Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznSalida)
            End If

            If System.IO.Directory.Exists(cnfgSoloBuzones.bznErroneos) = False Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznErroneos)
            End If

            If System.IO.Directory.Exists(cnfgSoloBuzones.bznPendientes) = False Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznPendientes)
            End If

            'Validar pendientes_globales
            If System.IO.Directory.Exists(cnfgSoloBuzones.bznPendientes & "_globales") = False Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznPendientes & "_globales")
            End If

            'La carpeta procesados, no es necesaria en todos los casos
            If Not String.IsNullOrEmpty(cnfgSoloBuzones.bznProcesados) AndAlso Not System.IO.Directory.Exists(cnfgSoloBuzones.bznProcesados) Then
                System.IO.Directory.CreateDirectory(cnfgSoloBuzones.bznProcesados)
            End If
        Catch ex As Exception
            writeLog("Error al crear carpetas para buzones: " & ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Label used only in log messages; undefined enum values give "Desconocido".
    ''' </summary>
    Private Function getNombreTipoBuzon(pTipoBuzon As tipoBuzon) As String
        Select Case pTipoBuzon
            Case tipoBuzon.Entrada : Return "Entrada"
            Case tipoBuzon.Salida : Return "Salida"
            Case tipoBuzon.Erroneos : Return "Erroneos"
            Case tipoBuzon.Pendientes : Return "Pendientes"
            Case tipoBuzon.PendientesGlobales : Return "Pendientes_Globales"
            Case tipoBuzon.Procesados : Return "Procesados"
            Case Else : Return "Desconocido"
        End Select
    End Function

    ''' <summary>
    ''' Regresa la ruta del buzón correspondiente al tipoBuzon indicado, y al producto y modulo actuales del servicio
    ''' En caso de que el buzón no sea requerido para elmodulo/producto actual, se lanza una excepcion
    ''' </summary>
    ''' <param name="pTipoBuzon"></param>
    ''' <param name="tipoArchEntrada">(Opcional) Indica a un subfolder en particular en caso de que el buzón de entrada sea elegido (TxtParcial, XmlParcial, TxtRespuesta, etc.)</param>
    ''' <returns>La ruta del buzón elegido</returns>
    ''' <remarks></remarks>
    Public Function getRutaCompletaBuzon(pTipoBuzon As tipoBuzon, tipoArchEntrada As tipoArchivoEntrada) As String
        ' Only Entrada combines with tipoArchEntrada; for the other folders it is ignored.
        ' Procesados returns whatever is configured, which may be empty, and an undefined
        ' tipoBuzon value returns the text "Desconocido" rather than throwing.
        Select Case pTipoBuzon
            Case tipoBuzon.Entrada
                Select Case tipoArchEntrada
                    Case tipoArchivoEntrada.Ninguno : Return cnfgSoloBuzones.bznEntrada
                    Case tipoArchivoEntrada.XmlParcial : Return Path.Combine(cnfgSoloBuzones.bznEntrada, "XML_PARCIAL")
                    Case tipoArchivoEntrada.TxtParcial : Return Path.Combine(cnfgSoloBuzones.bznEntrada, "TXT_PARCIAL")
                    Case tipoArchivoEntrada.TxtRespuesta : Return Path.Combine(cnfgSoloBuzones.bznEntrada, "TXTRESPUESTA")
                    ' Pdf_Cfdi, Xml_Cfdi, Txt_Cfdi and Pdf_Cancelado have no Entrada subfolder
                    ' here, so asking for them throws.
                    Case Else : Throw New Exception("Tipo de archivo no implementado para ruta completa de buzon de entrada")
                End Select
            Case tipoBuzon.Salida : Return cnfgSoloBuzones.bznSalida
            Case tipoBuzon.Erroneos : Return cnfgSoloBuzones.bznErroneos
            Case tipoBuzon.Pendientes : Return cnfgSoloBuzones.bznPendientes
            Case tipoBuzon.PendientesGlobales : Return cnfgSoloBuzones.bznPendientes & "_globales"
            Case tipoBuzon.Procesados : Return cnfgSoloBuzones.bznProcesados
            Case Else : Return "Desconocido"
        End Select
    End Function

#End Region

#Region "Corresponden al buzón de entrada"
    ''' <summary>
    ''' Delegates to UtileriasBuzon.Buzones with the loaded configuration and the monthly flag; any
    ''' exception is logged and Nothing is returned, so callers must check for Nothing before using
    ''' the path.
    ''' </summary>
    Public Function getRutaCompletaSubFolderEntrada(pTipoDocto As UtileriasBuzon.Layout3_3.enTipoDocumento, rfc As String, serie As String, Optional fechaEmision As Date = Nothing, Optional boolCancelacion As Boolean = False) As String
        Dim strRutaSubFolder As String

        Try
            strRutaSubFolder = UtileriasBuzon.Buzones.getRutaCompletaSubFolderEntrada(pTipoDocto, rfc, serie, cnfgSoloBuzones, boolMuestraPorMes, fechaEmision, boolCancelacion)
            Return strRutaSubFolder
        Catch ex As Exception
            csUtilsServicio.writeLog("Ocurrio un error en el metodo getRutaCompletaSubFolderEntrada: " & ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

#Region "Mueve a buzones generales (Salida, Pendientes, Erroneos, etc.)"

    ''' <summary>
    ''' Moves a file into the chosen folder under its own name; a missing source file makes the call
    ''' do nothing. Unlike ejecutaAccionesBuzonErroneos, exceptions from path resolution or the move
    ''' reach the caller.
    ''' </summary>
    Public Sub mueveLayoutABuzon(pRutaArchivo As String, pTipoBuzon As tipoBuzon, Serie As String, Folio As String, Cancelacion As Boolean,
                                 pObserv As String, Optional creaTxtRespuesta As Boolean = False, Optional tipoArch As tipoArchivoEntrada = tipoArchivoEntrada.Ninguno, Optional infoDetalleCanc As UtileriasBuzon.PeticionesCancDetalleBE = Nothing, Optional ByVal rfcEmisorParaGlobalPendiente As String = "")
        Dim strParcial As String = ""
        Dim strRutaDestino As String

        If System.IO.File.Exists(pRutaArchivo) Then
            'Si es la salida de un txt parcial, se agrega dicha palabra a los mensajes de bitacora/logs
            strRutaDestino = getRutaCompletaBuzon(pTipoBuzon, tipoArch)
            Select Case pTipoBuzon
                Case tipoBuzon.Entrada
                    Select Case tipoArch
                        Case tipoArchivoEntrada.TxtParcial : strParcial = "(Parcial)"
                    End Select
                Case tipoBuzon.PendientesGlobales
                    'Este buzón requiere un subfolder para el RFC que lo origina
                    If rfcEmisorParaGlobalPendiente = "" Then Throw New Exception("No se especificó el RFC del emisor para el encolamiento de Pendientes Globales")
                    strRutaDestino = Path.Combine(strRutaDestino, rfcEmisorParaGlobalPendiente)
                    If Not Directory.Exists(strRutaDestino) Then Directory.CreateDirectory(strRutaDestino)
            End Select
            'Agregar el nombre del archivo a la ruta del buzón
            strRutaDestino = Path.Combine(strRutaDestino, Path.GetFileName(pRutaArchivo))

            ' When source and destination resolve to the same file, nothing is deleted, moved,
            ' logged or run for Erroneos; without this check the delete below would remove the
            ' source itself.
            If Not csUtilsServicio.esMismoArchivo(pRutaArchivo, strRutaDestino) Then
                'Si ya existe, eliminarlo
                If System.IO.File.Exists(strRutaDestino) Then
                    ' File.Move does not overwrite an existing file, so the previous file of the
                    ' same name is deleted first.
                    System.IO.File.Delete(strRutaDestino)
                    csUtilsServicio.writeLog("Borrando archivo " & strRutaDestino)
                End If

                ' The move comes before the Erroneos actions, which receive the destination path
                ' and read the layout there when the folio is missing.
                System.IO.File.Move(pRutaArchivo, strRutaDestino)
                csUtilsServicio.writeLog(String.Format("Moviendo archivo {0} al Buzón de {1}{2}. {3}", Path.GetFileName(pRutaArchivo), getNombreTipoBuzon(pTipoBuzon), strParcial, pObserv))
                'En caso de moverse á Erroneos
                If (pTipoBuzon = tipoBuzon.Erroneos) Then ejecutaAccionesBuzonErroneos(strRutaDestino, Serie, Folio, pObserv, creaTxtRespuesta, Cancelacion, infoDetalleCanc)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same replace-and-move as mueveLayoutABuzon, but the destination folder comes from the caller
    ''' and is not created here; no per-type subfolder or Erroneos actions apply, and pDescrBzn is
    ''' only the folder name shown in the log.
    ''' </summary>
    Public Sub mueveLayoutABuzonEntradaFinal(pRutaArchivo As String, pRutaEnBuzonDest As String, pObserv As String, pDescrBzn As String)
        If System.IO.File.Exists(pRutaArchivo) Then
            Dim rutaArchDest As String = Path.Combine(pRutaEnBuzonDest, Path.GetFileName(pRutaArchivo))
            If Not csUtilsServicio.esMismoArchivo(pRutaArchivo, rutaArchDest) Then
                'Si ya existe, eliminarlo
                If System.IO.File.Exists(rutaArchDest) Then
                    System.IO.File.Delete(rutaArchDest)
                    csUtilsServicio.writeLog("Borrando archivo " & rutaArchDest)
                End If

                System.IO.File.Move(pRutaArchivo, rutaArchDest)
                csUtilsServicio.writeLog(String.Format("Moviendo archivo {0} al Buzón de {1}. {2}", Path.GetFileName(pRutaArchivo), pDescrBzn, pObserv))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs after a file lands in Erroneos. It first records the bitacora row when enabled. Then,
    ''' only if creaTxtRespuesta is set, it writes a response txt into Entrada\TXTRESPUESTA. All
    ''' exceptions, including those from AlmacenaBitacora, are logged and swallowed, so the
    ''' preceding move stands and a bitacora failure also skips the response file.
    ''' </summary>
    Private Sub ejecutaAccionesBuzonErroneos(pRutaArchivo As String, Serie As String, Folio As String, pObserv As String, creaTxtRespuesta As Boolean, Cancelacion As Boolean, Optional infoDetalleCanc As UtileriasBuzon.PeticionesCancDetalleBE = Nothing)
        Try
            If cnfgSoloBuzones.UsaBitacora Then
                AlmacenaBitacora(Folio, Serie, pObserv)
            End If
            If creaTxtRespuesta Then
                'Prepara datos para creacion de archivos txt de respuesta si se indico
                Dim rutaBase As String = Path.Combine(cnfgSoloBuzones.bznEntrada, "TXTRESPUESTA")
                Dim arrResult As UtileriasBuzon.resultadoBE = New UtileriasBuzon.resultadoBE
                Dim pFolio As String
                Dim pSerie As String

                ' Normal layouts: a folio of "0" or empty is read back from the file, and an empty
                ' marker named after the layout goes into an Eliminados folder beside Salida, e.g.
                ' Salida C:\bz\Salida and layout F1.xml give C:\bz\Eliminados\F1.txt.
                If Cancelacion = False Then
                    pFolio = Folio
                    pSerie = Serie
                    If pFolio = "0" Or pFolio = "" Then pFolio = UtileriasBuzon.csUtilsLayout.ObtenFolioLayout(pRutaArchivo, pSerie)
                    arrResult.Des_Error = pObserv
                    arrResult.Serie = pSerie
                    arrResult.Folio = pFolio
                    Dim pNomArch As String = Path.GetFileNameWithoutExtension(pRutaArchivo)
                    Dim rutaEliminados As String = Path.GetDirectoryName(cnfgSoloBuzones.bznSalida)
                    CreaArchivoEliminado(Path.Combine(rutaEliminados, "Eliminados"), pNomArch & ".txt")
                Else
                    ' Cancellations: detail info, when given, supplies UUID, serie and folio and
                    ' wins over the arguments. Otherwise the folio is read from record 02 of the
                    ' layout only when missing; if the folio was already known, the UUID stays
                    ' empty.
                    Dim pUUIDCanc As String = ""
                    If infoDetalleCanc IsNot Nothing Then
                        pUUIDCanc = infoDetalleCanc.Uuid
                        Serie = infoDetalleCanc.Serie
                        Folio = infoDetalleCanc.Folio
                    Else
                        If Folio = "0" Or Folio = "" Then Folio = csUtilsLayoutCancelacion.ObtenFolioLayoutCancelacion(pRutaArchivo, Serie, pUUIDCanc)
                    End If
                    ' Carriage returns in the message become spaces for cancellation responses
                    ' only; the non-cancellation branch keeps pObserv as it is.
                    arrResult.Des_Error = pObserv.Replace(vbCr, " ")
                    arrResult.UUID = pUUIDCanc
                    arrResult.Serie = Serie
                    arrResult.Folio = Folio
                End If

                ' rutaBase is the Entrada\TXTRESPUESTA folder, the same path getRutaCompletaBuzon
                ' returns for TxtRespuesta.
                csUtilsArchivoRespuesta.CreaArchivoRespuesta(arrResult, strRutaTxtResultEspecifAddenda, rutaBase, Cancelacion)
            End If
        Catch ex As Exception
            'Atrapar el error para que no salga del Servicio
            csUtilsServicio.writeLog("Error al ejecutar acciones por Buzon Erroneos: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a "No timbrado" bitacora row only when Serie is set and Folio is neither empty nor
    ''' "0". When the table already has rows, missing folios of the serie are handled first, with
    ''' the folio converted to Int32, so a non-numeric folio throws. Every error is rethrown as a
    ''' new Exception carrying only the original message.
    ''' </summary>
    Private Sub AlmacenaBitacora(Folio As String, Serie As String, pObserv As String)
        Dim bitacoraDal As New UtileriasBuzon.bitacoraDAL
        Dim registraBit As New UtileriasBuzon.bitacoraBE
        Dim rowsAffected As Boolean

        Try
            If Serie <> "" And Folio <> "" And Folio <> "0" Then
                If bitacoraDal.ExisteRegistroBit(conexionBD) = True Then
                    csUtilsBitacora.obtenerFoliosFaltantes(Convert.ToInt32(Folio), Serie)
                End If

                registraBit.Serie = Serie
                registraBit.Folio = Folio
                registraBit.Fecha = Date.Now
                registraBit.Estado = "No timbrado"
                registraBit.Mensaje = pObserv

                rowsAffected = bitacoraDal.registraBitacora(registraBit, conexionBD)

                ' registraBitacora reporting False is only logged, not treated as an error.
                If (rowsAffected = False) Then
                    csUtilsServicio.writeLog("No se pudo registrar en la Bitacora " + Serie + "," + Folio)
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try
    End Sub

    'Crea copia del archivo eliminado en la rutaBuzon
    Private Sub CreaArchivoEliminado(ruta As String, nombre As String)
        ' Creates or truncates ruta\nombre as an empty file; the encoding emits no BOM, so the
        ' file has zero bytes. An empty ruta skips the folder check and places the file relative
        ' to the current directory. Failures are logged and swallowed.
        Dim rutaBase As String
        Dim UTF8WithoutBom As New System.Text.UTF8Encoding(encoderShouldEmitUTF8Identifier:=False)

        Try
            If ruta <> "" Then
                If Not Directory.Exists(ruta) Then
                    clsConnBralador.writeLog("Se crea ruta " & ruta)
                    Directory.CreateDirectory(ruta)
                End If
            End If

            ' If(ruta, "") lets a Nothing ruta fall back to just the file name.
            rutaBase = Path.Combine(If(ruta, ""), nombre)

            ' Opening and immediately closing the writer with append False is what creates the
            ' empty file.
            Using archivo As New StreamWriter(rutaBase, False, UTF8WithoutBom)
            End Using

            csUtilsServicio.writeLog("Se creo el archivo: " & rutaBase)
        Catch ex As Exception
            csUtilsServicio.writeLog("Ocurrio un error al generar archivo de respuesta: " & ex.Message)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Pass-through to UtileriasBuzon.Buzones; it does not use this instance's configuration.
    ''' </summary>
    Public Function formaNombreCFDI(objCfdi As SAT33.Version3_3.Comprobante, cfdiInfoAdic As UtileriasBuzon.csComprobanteInformacionAdicional, pRutaLayout As String, creaTxtRespuesta As Boolean) As String
        Return UtileriasBuzon.Buzones.formaNombreCFDI(objCfdi, cfdiInfoAdic, pRutaLayout, creaTxtRespuesta)
    End Function

#Region "Metodos de uso general"
    ''' <summary>
    ''' Values read straight from the loaded configuration; they are not among the fields the
    ''' constructor blanks.
    ''' </summary>
    Public Function getMaximoConceptosMetodoNormal() As Integer
        Return cnfgSoloBuzones.MaxFacturaNormal
    End Function

    Public Function getHorasConsultaQr() As Short
        Return cnfgSoloBuzones.HorasConsultaQr
    End Function
#End Region

End Class
