' Decides what happens to a CFDI record and its layout file after a web-service reply or a
' processing failure. cachaErrorWebService sets the record's state to "P" or "I" depending on
' verificaConexion, and may record a 307 or 401 code. limpiaRastroCFDI moves the partial layout to
' the error mailbox and deletes the record's rows. mueveLayoutABuzon is the file-move path; for
' error folders it also writes the bitácora and the response TXT, using ObtenFolioLayout to read
' folio and serie from the layout. All of these read shared fields such as conexion, strBzEntrada,
' strBzSalida, creaTxtResp and UsaBitacora, and existRutas creates the folder tree the other
' methods write into.
Imports UtileriasBuzon
Imports System.IO

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

#Region "funciones_nuevas"
    ''' <summary>
    ''' Case-sensitive match, as a whole word, against NOM101 through NOM225 only, alone or with
    ''' text around it. "nom101", "NOM100" and "NOM226" are all false.
    ''' </summary>
    Private Function esCodigoErrorNomina1_2(ByVal codigoError As String) As Boolean
        ' VB's Or does not short-circuit, so all 125 contieneCodigo calls run on every invocation,
        ' even after an early code has already matched.
        Return contieneCodigo(codigoError, "NOM101") Or contieneCodigo(codigoError, "NOM102") Or contieneCodigo(codigoError, "NOM103") Or contieneCodigo(codigoError, "NOM104") Or contieneCodigo(codigoError, "NOM105") Or contieneCodigo(codigoError, "NOM106") Or contieneCodigo(codigoError, "NOM107") Or contieneCodigo(codigoError, "NOM108") Or contieneCodigo(codigoError, "NOM109") Or contieneCodigo(codigoError, "NOM110") Or contieneCodigo(codigoError, "NOM111") Or contieneCodigo(codigoError, "NOM112") Or contieneCodigo(codigoError, "NOM113") Or contieneCodigo(codigoError, "NOM114") Or contieneCodigo(codigoError, "NOM115") Or contieneCodigo(codigoError, "NOM116") Or contieneCodigo(codigoError, "NOM117") Or contieneCodigo(codigoError, "NOM118") Or contieneCodigo(codigoError, "NOM119") Or contieneCodigo(codigoError, "NOM120") Or contieneCodigo(codigoError, "NOM121") Or contieneCodigo(codigoError, "NOM122") Or contieneCodigo(codigoError, "NOM123") Or contieneCodigo(codigoError, "NOM124") Or contieneCodigo(codigoError, "NOM125") Or contieneCodigo(codigoError, "NOM126") Or contieneCodigo(codigoError, "NOM127") Or contieneCodigo(codigoError, "NOM128") Or contieneCodigo(codigoError, "NOM129") Or contieneCodigo(codigoError, "NOM130") Or contieneCodigo(codigoError, "NOM131") Or contieneCodigo(codigoError, "NOM132") Or contieneCodigo(codigoError, "NOM133") Or contieneCodigo(codigoError, "NOM134") Or contieneCodigo(codigoError, "NOM135") Or contieneCodigo(codigoError, "NOM136") Or contieneCodigo(codigoError, "NOM137") Or contieneCodigo(codigoError, "NOM138") Or contieneCodigo(codigoError, "NOM139") Or contieneCodigo(codigoError, "NOM140") Or contieneCodigo(codigoError, "NOM141") Or contieneCodigo(codigoError, "NOM142") Or contieneCodigo(codigoError, "NOM143") Or contieneCodigo(codigoError, "NOM144") Or contieneCodigo(codigoError, "NOM145") Or contieneCodigo(codigoError, "NOM146") Or contieneCodigo(codigoError, "NOM147") Or contieneCodigo(codigoError, "NOM148") Or contieneCodigo(codigoError, "NOM149") Or contieneCodigo(codigoError, "NOM150") Or contieneCodigo(codigoError, "NOM151") Or contieneCodigo(codigoError, "NOM152") Or contieneCodigo(codigoError, "NOM153") Or contieneCodigo(codigoError, "NOM154") Or contieneCodigo(codigoError, "NOM155") Or contieneCodigo(codigoError, "NOM156") Or contieneCodigo(codigoError, "NOM157") Or contieneCodigo(codigoError, "NOM158") Or contieneCodigo(codigoError, "NOM159") Or contieneCodigo(codigoError, "NOM160") Or contieneCodigo(codigoError, "NOM161") Or contieneCodigo(codigoError, "NOM162") Or contieneCodigo(codigoError, "NOM163") Or contieneCodigo(codigoError, "NOM164") Or contieneCodigo(codigoError, "NOM165") Or contieneCodigo(codigoError, "NOM166") Or contieneCodigo(codigoError, "NOM167") Or contieneCodigo(codigoError, "NOM168") Or contieneCodigo(codigoError, "NOM169") Or contieneCodigo(codigoError, "NOM170") Or contieneCodigo(codigoError, "NOM171") Or contieneCodigo(codigoError, "NOM172") Or contieneCodigo(codigoError, "NOM173") Or contieneCodigo(codigoError, "NOM174") Or contieneCodigo(codigoError, "NOM175") Or contieneCodigo(codigoError, "NOM176") Or contieneCodigo(codigoError, "NOM177") Or contieneCodigo(codigoError, "NOM178") Or contieneCodigo(codigoError, "NOM179") Or contieneCodigo(codigoError, "NOM180") Or contieneCodigo(codigoError, "NOM181") Or contieneCodigo(codigoError, "NOM182") Or contieneCodigo(codigoError, "NOM183") Or contieneCodigo(codigoError, "NOM184") Or contieneCodigo(codigoError, "NOM185") Or contieneCodigo(codigoError, "NOM186") Or contieneCodigo(codigoError, "NOM187") Or contieneCodigo(codigoError, "NOM188") Or contieneCodigo(codigoError, "NOM189") Or contieneCodigo(codigoError, "NOM190") Or contieneCodigo(codigoError, "NOM191") Or contieneCodigo(codigoError, "NOM192") Or contieneCodigo(codigoError, "NOM193") Or contieneCodigo(codigoError, "NOM194") Or contieneCodigo(codigoError, "NOM195") Or contieneCodigo(codigoError, "NOM196") Or contieneCodigo(codigoError, "NOM197") Or contieneCodigo(codigoError, "NOM198") Or contieneCodigo(codigoError, "NOM199") Or contieneCodigo(codigoError, "NOM200") Or contieneCodigo(codigoError, "NOM201") Or contieneCodigo(codigoError, "NOM202") Or contieneCodigo(codigoError, "NOM203") Or contieneCodigo(codigoError, "NOM204") Or contieneCodigo(codigoError, "NOM205") Or contieneCodigo(codigoError, "NOM206") Or contieneCodigo(codigoError, "NOM207") Or contieneCodigo(codigoError, "NOM208") Or contieneCodigo(codigoError, "NOM209") Or contieneCodigo(codigoError, "NOM210") Or contieneCodigo(codigoError, "NOM211") Or contieneCodigo(codigoError, "NOM212") Or contieneCodigo(codigoError, "NOM213") Or contieneCodigo(codigoError, "NOM214") Or contieneCodigo(codigoError, "NOM215") Or contieneCodigo(codigoError, "NOM216") Or contieneCodigo(codigoError, "NOM217") Or contieneCodigo(codigoError, "NOM218") Or contieneCodigo(codigoError, "NOM219") Or contieneCodigo(codigoError, "NOM220") Or contieneCodigo(codigoError, "NOM221") Or contieneCodigo(codigoError, "NOM222") Or contieneCodigo(codigoError, "NOM223") Or contieneCodigo(codigoError, "NOM224") Or contieneCodigo(codigoError, "NOM225")
    End Function

    ''' <summary>
    ''' Splits on verificaConexion of the reply text: true sends the record to state "P", false
    ''' sends it to state "I", and only the "I" path can write a response TXT. A tipoCFD of exactly
    ''' "RE" selects the retention variant of each csUtils call; any other value, including "re",
    ''' uses the invoice variant.
    ''' </summary>
    Private Sub cachaErrorWebService(ByVal mensajeWebService As String, ByVal idCFDI As Integer, ByVal tipoCFD As String)
        Dim estado As Boolean
        Dim csUtils As New csUtilsCFDxml
        If (verificaConexion(mensajeWebService)) Then
            'mandamos a error por que no se pudo conectar con el webService'
            If contieneCodigo(mensajeWebService, "307") Then
                ' The comparison is case-sensitive, so only an upper-case "RE" reaches the
                ' retention methods.
                If tipoCFD = "RE" Then
                    If csUtils.cambiaCodigoErrorRetencion(idCFDI, "307", conexion, mensajeWebService) Then
                        writeLog("Se detectó un codigo de error 307, Se procederá a recoger el timbre al WS para el id: " & idCFDI)
                    Else
                        writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                Else
                    If csUtils.cambiaCodigoError(idCFDI, "307", conexion, mensajeWebService) Then
                        writeLog("Se detectó un codigo de error 307, Se procederá a recoger el timbre al WS para el id: " & idCFDI)
                    Else
                        writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                End If
            End If
            ' This runs whether or not 307 was found, so every reply that verificaConexion flags
            ' ends in state "P".
            If tipoCFD = "RE" Then
                estado = csUtils.cambiaEstadoFacturaRetencion(idCFDI, conexion, mensajeWebService, "P")
            Else
                estado = csUtils.cambiaEstadoFactura(idCFDI, conexion, mensajeWebService, "P")
            End If
            ' The bitácora entry uses the same state letter as the record, so the two stay in
            ' step.
            If UsaBitacora Then
                'aqui se crea la bitacora'
                AlmacenaBitacoraWS(idCFDI, mensajeWebService, "P")
            End If
        Else
            'mandamos a error'
            'validacion especial para error 401'
            If contieneCodigo(mensajeWebService, "401") Then
                ' A 401 code is stored before the state change, so the record already carries the
                ' code when it becomes "I".
                If tipoCFD = "RE" Then
                    If csUtils.cambiaCodigoErrorRetencion(idCFDI, "401", conexion, mensajeWebService) Then
                        writeLog("Se detectó un codigo de error 401, vaya al visor para volver a realizar el sello para poder hacer nuevamente el envio " & idCFDI)
                    Else
                        writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                Else
                    If csUtils.cambiaCodigoError(idCFDI, "401", conexion, mensajeWebService) Then
                        writeLog("Se detectó un codigo de error 401, vaya al visor para volver a realizar el sello para poder hacer nuevamente el envio " & idCFDI)
                    Else
                        writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                End If
            End If
            If tipoCFD = "RE" Then
                estado = csUtils.cambiaEstadoFacturaRetencion(idCFDI, conexion, mensajeWebService, "I")
            Else
                estado = csUtils.cambiaEstadoFactura(idCFDI, conexion, mensajeWebService, "I")
            End If
            If UsaBitacora Then
                'aqui se crea la bitacora'
                AlmacenaBitacoraWS(idCFDI, mensajeWebService, "I")
            End If

            'Creando archivoRespuesta que debería estar asociado al txt' 
            If creaTxtResp Then
                ' Folio and serie for the response come from the stored record looked up by id,
                ' not from the layout, while Des_Error carries the raw web-service message.
                Dim csDAL As New cfdDAL
                Dim respuestaBE As resultadoBE
                Dim ultimoBE As resultadoBE
                ultimoBE = csDAL.getFolioByIdCFDFacturas(idCFDI, conexion)
                ' strBzEntrada is joined with a leading backslash, so it is expected without a
                ' trailing one; "C:\Buz" gives "C:\Buz\TXTRESPUESTA\".
                Dim bzSalidaTXT As String = strBzEntrada & "\TXTRESPUESTA\"
                respuestaBE = New resultadoBE
                respuestaBE.Des_Error = mensajeWebService
                respuestaBE.Folio = ultimoBE.Folio : respuestaBE.Serie = ultimoBE.Serie
                ' The final False is the Cancelacion flag, the same position mueveLayoutABuzon
                ' fills, so this response is written as a non-cancellation.
                CreaArchivoRespuesta(respuestaBE, rutaTxtResultado, bzSalidaTXT, False)
            End If
        End If
        ' estado reflects only the state change; a failed code change or bitácora write does not
        ' affect this message.
        If Not estado Then
            writeLog("No se pudo cambiar el status a la factura con id " & idCFDI)
        Else
            writeLog("Se cambio correctamente el estado de la factura")
        End If
    End Sub

    ''' <summary>
    ''' Expects the layout under TXT_PARCIAL. It passes empty serie and folio, so if strBzErroneos
    ''' contains "ERRONEOS" mueveLayoutABuzon reads them back from the moved file. The two deletions
    ''' run independently, so a failure in the CFDI table does not stop the concept cleanup.
    ''' </summary>
    Private Sub limpiaRastroCFDI(ByVal archivoSinRutaTXT As String, ByVal idCFDI As Integer)
        mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & archivoSinRutaTXT, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, "Error al obtener el loguin para el webservice")

        Dim csDAL As New cfdDAL
        Dim csConceptoDAL As New conceptoDAL

        If csDAL.eliminaCFDI(idCFDI, conexion) Then
            writeLog("Se elimino de la base de datos el archivo " & archivoSinRutaTXT)
        Else
            writeLog("No se pudo eliminar de la base de datos el archivo:  " & archivoSinRutaTXT)
        End If
        'se elimina el rastro del cfd en la tabla conceptos'
        If csConceptoDAL.eliminaCFDI(idCFDI, conexion) Then
            writeLog("Se eliminaron los conceptos  de la base de datos del archivo " & archivoSinRutaTXT)
        Else
            ' This message matches the one for the CFDI table, so the log does not show which of
            ' the two deletions failed.
            writeLog("No se pudo eliminar de la base de datos el archivo:  " & archivoSinRutaTXT)
        End If
    End Sub

    ''' <summary>
    ''' Returns the caller's folio only if the series still has capacity and the consumption is
    ''' recorded; otherwise it returns 0. For example, with Cantidad 100 and Expedidos 99 the folio
    ''' comes back and one is consumed; with Expedidos 100 it logs and returns 0. A Nothing series
    ''' also returns 0, without logging. 0 therefore acts as the failure value, so a folio of 0
    ''' cannot be told apart from a failure.
    ''' </summary>
    Private Function verificaCantidadERP(ByVal tmpSerieActual As serieBE, ByVal folio As Long) As Long
        Try
            Dim serieDAL As New serieDAL()
            Dim tmpFolio As Long = 0
            If tmpSerieActual IsNot Nothing Then
                If tmpSerieActual.Expedidos < tmpSerieActual.Cantidad Then
                    tmpFolio = folio
                    ' The folio itself is not taken from the series; only the counter behind
                    ' tmpSerieActual.Id is advanced, after the capacity check.
                    If serieDAL.actualizaSerieFolioConsumido(tmpSerieActual.Id, conexion) Then
                        writeLog("Folio Asignado: " + tmpFolio.ToString())
                    Else
                        tmpFolio = 0
                        writeLog("Ocurrió un error al consumir el folio.")
                    End If
                ElseIf tmpSerieActual.Expedidos = tmpSerieActual.Cantidad Then
                    writeLog("No se pueden expedir mas folios de esta serie '" + tmpSerieActual.Serie + "'. No existen folios disponibles.")
                ElseIf tmpSerieActual.Expedidos > tmpSerieActual.Cantidad Then
                    writeLog("Informacion incoherente, favor de verificar la administracion de sus folios!!!")
                End If
            End If
            Return tmpFolio
        Catch ex As Exception
            writeLog("Ocurrió un error al obtener el Folio localmente: " + ex.Message)
            Return 0
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Does nothing if the source file is missing. The file keeps its name in the destination
    ''' folder, which is created if needed. Only the bookkeeping after the move is inside the Try,
    ''' so errors from Delete or Move reach the caller, while errors in bitácora or response writing
    ''' are silently dropped.
    ''' </summary>
    Private Sub mueveLayoutABuzon(ByVal pRutaArchivo As String, ByVal pBuzonDest As String, ByVal pDescrBzn As String, ByVal Serie As String, ByVal Folio As String, ByVal RutaResp As String, ByVal ContBralador As String, ByVal Cancelacion As Boolean, ByVal pObserv As String)
        If File.Exists(pRutaArchivo) Then
            If Not Directory.Exists(pBuzonDest) Then
                Directory.CreateDirectory(pBuzonDest)
            End If
            Dim rutaDestino As String = pBuzonDest & "\" & Path.GetFileName(pRutaArchivo)
            ' Without this check, a source and destination that are the same file would be deleted
            ' by the next step and then fail to move.
            If Not csUtilsServicio.esMismoArchivo(pRutaArchivo, rutaDestino) Then
                ' File.Move throws when the target exists, so an earlier file with the same name
                ' is removed first and the newest layout replaces it.
                If File.Exists(rutaDestino) Then
                    File.Delete(rutaDestino)
                    writeLog("Borrando archivo " & rutaDestino)
                End If
                File.Move(pRutaArchivo, rutaDestino)
                Dim respuestaBE As resultadoBE
                Dim bzSalidaTXT As String
                Dim csDAL As cfdDAL
                Dim nombreArchivo As String
                Dim rutaBase As String
                Dim uuid As String
                writeLog("Moviendo archivo " & Path.GetFileName(pRutaArchivo) & " al Buzón de " & pDescrBzn & ". " & pObserv)
                Try
                    ' ToUpper makes the match case-insensitive and it applies anywhere in the
                    ' path, so "C:\Buz\Erroneos" qualifies.
                    If pBuzonDest.ToUpper().Contains("ERRONEOS") Then
                        If UsaBitacora Then
                            ' pRutaArchivo is the path before the move, so the bitácora records
                            ' where the file came from, not where it now is.
                            AlmacenaBitacora(ContBralador, pRutaArchivo, Folio, Serie, pObserv)
                        End If
                        If creaTxtResp Then
                            bzSalidaTXT = strBzEntrada & "\TXTRESPUESTA\"
                            respuestaBE = New resultadoBE
                            If Not Cancelacion Then
                                If Folio = "0" Or Folio = "" Then
                                    ' The folio is read from rutaDestino because the original path
                                    ' no longer exists after the move. Serie is passed ByRef and
                                    ' is overwritten with field 3 of the layout's "01" line.
                                    Folio = ObtenFolioLayout(rutaDestino, Serie)
                                End If
                                respuestaBE.Des_Error = pObserv
                                respuestaBE.Serie = Serie
                                respuestaBE.Folio = Folio
                                csDAL = New cfdDAL
                                nombreArchivo = Path.GetFileNameWithoutExtension(pRutaArchivo)
                                ' Replace removes every occurrence of "Salida", case-sensitively.
                                ' For example, "C:\Buz\Salida" becomes "C:\Buz\", and the file
                                ' goes under "C:\Buz\Eliminados\".
                                rutaBase = strBzSalida.Replace("Salida", "")
                                CreaArchivoEliminado(rutaBase & "Eliminados\", nombreArchivo & ".txt")
                            Else
                                uuid = ""
                                If Folio = "0" Or Folio = "" Then
                                    Folio = ObtenFolioLayoutCancelacion(rutaDestino, Serie, uuid)
                                End If
                                ' Only carriage returns are replaced; line feeds stay in the error
                                ' text.
                                respuestaBE.Des_Error = pObserv.Replace(vbCr, " ")
                                respuestaBE.UUID = uuid
                                respuestaBE.Serie = Serie
                                respuestaBE.Folio = Folio
                            End If
                            ' Both branches fill respuestaBE, so the response file is written for
                            ' ordinary and cancellation layouts alike.
                            CreaArchivoRespuesta(respuestaBE, rutaTxtResultado, bzSalidaTXT, Cancelacion)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' rutaSaveCFD gets subfolder names appended directly, so it must end with a backslash, whereas
    ''' strBzEntrada gets one prepended. Only the exact, case-sensitive versions "3.2", "XML" and
    ''' "R" also get the partial and cancelled folders under the input mailbox.
    ''' </summary>
    Public Sub existRutas(ByVal rutaSaveCFD As String, ByVal version As String)
        If Not Directory.Exists(rutaSaveCFD & "XML\") Then
            Directory.CreateDirectory(rutaSaveCFD & "XML\")
        End If
        If Not Directory.Exists(rutaSaveCFD & "TXT\") Then
            Directory.CreateDirectory(rutaSaveCFD & "TXT\")
        End If
        If Not Directory.Exists(rutaSaveCFD & "PDF\") Then
            Directory.CreateDirectory(rutaSaveCFD & "PDF\")
        End If
        If Not Directory.Exists(rutaSaveCFD & "CANCELADO\") Then
            Directory.CreateDirectory(rutaSaveCFD & "CANCELADO\")
        End If
        ' TXTRESPUESTA is created only when response files are enabled, matching the creaTxtResp
        ' checks in the writers above.
        If creaTxtResp AndAlso Not Directory.Exists(strBzEntrada & "\TXTRESPUESTA\") Then
            Directory.CreateDirectory(strBzEntrada & "\TXTRESPUESTA\")
        End If
        If version = "3.2" Or version = "XML" Or version = "R" Then
            If Not Directory.Exists(strBzEntrada & "\TXT_PARCIAL\") Then
                Directory.CreateDirectory(strBzEntrada & "\TXT_PARCIAL\")
            End If
            If Not Directory.Exists(strBzEntrada & "\XML_PARCIAL\") Then
                Directory.CreateDirectory(strBzEntrada & "\XML_PARCIAL\")
            End If
            If Not Directory.Exists(strBzEntrada & "\CANCELADO\") Then
                Directory.CreateDirectory(strBzEntrada & "\CANCELADO\")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Directory.CreateDirectory also creates any missing parent folders, so a nested RFC path is
    ''' built in one call.
    ''' </summary>
    Public Sub existRutaRfc(ByVal rutaSaveCFD As String)
        If Not Directory.Exists(rutaSaveCFD) Then
            Directory.CreateDirectory(rutaSaveCFD)
        End If
    End Sub

    ''' <summary>
    ''' Returns field 1 of the first line whose field 0 is "01", upper-cased, if it is one of the
    ''' listed types. It returns "" for an unknown type or when no "01" line exists, and "FA" on any
    ''' exception, such as a missing file or a "01" line with one field. The match trims field 1 but
    ''' the result does not, so " fa" matches "FA" and is returned as " FA".
    ''' </summary>
    Public Function tipoComprobante(ByVal layout As String) As String
        Dim tipo As String = ""
        Dim campos As String()
        Try
            Using lector As New FileIO.TextFieldParser(layout)
                lector.TextFieldType = FileIO.FieldType.Delimited
                With lector
                    .SetDelimiters("|")
                End With
                While Not lector.EndOfData
                    campos = lector.ReadFields()
                    If campos(0) = "01" Then
                        Select Case campos(1).Trim().ToUpper()
                            Case "FA", "CP", "RH", "RA", "CA", "CR", "RN", "RE", "ND"
                                tipo = campos(1).ToUpper()
                            Case Else
                                tipo = ""
                        End Select
                        ' Only the first "01" line is considered; later header lines are ignored.
                        Exit While
                    End If
                End While
            End Using
            Return tipo
        Catch ex As Exception
            Return "FA"
        End Try
    End Function

    ''' <summary>
    ''' Unlike tipoComprobante this keeps reading, so the last "01" line wins. For "01|FA|x|A|123"
    ''' it returns "123" and sets Serie to "A". A "01" line with fewer than five fields throws,
    ''' returns "" and may leave Serie already changed by an earlier line.
    ''' </summary>
    Public Function ObtenFolioLayout(ByVal layout As String, ByRef Serie As String) As String
        Dim folio As String = ""
        Dim campos As String()
        Try
            Using lector As New FileIO.TextFieldParser(layout)
                lector.TextFieldType = FileIO.FieldType.Delimited
                With lector
                    .SetDelimiters("|")
                End With
                While Not lector.EndOfData
                    campos = lector.ReadFields()
                    If campos(0) = "01" Then
                        ' IsNumeric accepts values like "12.5" or " 12", which are returned
                        ' unchanged as text. Any non-numeric folio becomes "".
                        If IsNumeric(campos(4)) Then
                            folio = campos(4)
                        Else
                            folio = ""
                        End If
                        Serie = campos(3)
                    End If
                End While
            End Using
            Return folio
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
