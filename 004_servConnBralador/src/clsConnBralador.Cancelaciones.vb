' Runs the service's document-stamping and cancellation steps: it sends pending withholding
' (retención) documents to the stamping web service, cancels invoices or withholdings listed in a
' cancellation layout file, and checks a CFDI 3.2 comprobante against its schemas and the SAT
' rules. The stamping loop reads pending rows from the database, loads each row's partial XML from
' the input mailbox, gets a stamp, sets the row's status to "A" and hands the stamped XML to
' recogeTimbradosWSRETENCION. Both cancellation methods first validate the layout and load the RFC
' it names. They then turn its detail lines into a UUID list, load the RFC's PFX and call
' csCancelacion. Every outcome ends by moving the layout with mueveLayoutABuzon, either to the
' input mailbox's TXT folder or to the error mailbox, with a message. Smaller helpers build the
' nómina folder path, append a folio to an addenda reference, and read the product version.
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Globalization
Imports UtileriasBuzon
Imports UtileriasBuzon.XML
Imports UtileriasBuzon.XML.Comprobante
Imports UtileriasBuzon.XML.Comprobante.Complemento
Imports UtileriasBuzon.version3_2
Imports System.Collections.Generic

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

#Region "WS BRALADOR RETENCION METHOD"
    ''' <summary>
    ''' Runs one pass over every retención whose status is "P". Each row is stamped either by
    ''' sending its partial XML or, for code "307" rows, by asking the service for the stamp by
    ''' hash. Success sets the status to "A" and passes the stamped XML on. A refused stamp goes to
    ''' cachaErrorWebService with the service's error code. One Try surrounds the whole loop, so an
    ''' exception in any row logs its message and skips every row after it.
    ''' </summary>
    Public Sub enviaPendientesWsRETENCIONES()
        Dim cfdDB As New cfdDAL
        Dim rfcDB As WSBraladorRetencion.ReturnTimbre
        Dim dt As New DataTable
        Dim certificado As String
        Dim xmlDocument As System.Xml.XmlDocument
        Dim cfdDB_m As New cfdDAL
        Dim rfcBE As New rfcBE
        Dim rfcDB_m As New rfcDAL
        Dim equipoBE As New equipoBE
        Dim equipoDB As New equipoDAL

        Dim strArchivoLogColor As String = ""
        Dim strArchivoLogBN As String = ""
        Dim direNombreArchivoSinExt As String
        Dim direParcial As String

        Dim sFecha As String
        Dim codError As String = ""

        Try
            ' The "P" filter means rows moved to "A" in this pass are not picked up again by the
            ' next call.
            dt = cfdDB.getRetenForTimbre("P", conexion)
            For Each row As DataRow In dt.Rows

                ' The RFC and equipment records are reloaded for every row, so the demo overrides
                ' below never carry over to the next row's RFC, password or equipment key.
                rfcBE = rfcDB_m.getRFCByRFC(row("RFCEmisor").ToString, conexion)
                equipoBE = equipoDB.getEquipo(conexion)

                certificado = ""
                direNombreArchivoSinExt = ""
                direParcial = ""

                GeneraBuzon(direParcial, rfcBE.Rfc, row("TipoDocto").ToString, row("Serie").ToString, "R")

                direNombreArchivoSinExt = row("NombreArchivo").ToString

                ' Drops the last four characters of NombreArchivo, taken to be its extension. A
                ' name shorter than four characters throws and ends the pass.
                direNombreArchivoSinExt = direNombreArchivoSinExt.Substring(0, direNombreArchivoSinExt.Length - 4)

                sFecha = String.Format("{0:yyyyMMdd}", CDate(row("Fecha").ToString))

                ' For example, NombreArchivo "ret01.txt", RFCEmisor "AAA010101AAA", Serie "R",
                ' Folio "15" and TipoDocto "RET" give "ret01-AAA010101AAA_R15_<yyyyMMdd of
                ' Fecha>_RET.xml". The next line strips the ".xml" again, leaving the base name
                ' used in the logs.
                direNombreArchivoSinExt = direNombreArchivoSinExt & "-" & row("RFCEmisor").ToString & "_" & row("Serie").ToString & row("Folio").ToString & "_" & sFecha & "_" & row("TipoDocto").ToString & ".xml"

                direNombreArchivoSinExt = direNombreArchivoSinExt.Substring(0, direNombreArchivoSinExt.Length - 4)

                ' A new client is built for every row on the configured retención endpoint. The
                ' demo branch below may swap it for the demo endpoint.
                Dim ws As New WSBraladorRetencion.conectaWS(Me.rutaWSRetencion)

                ' By default the serie sent to the service is the row's own serie. Only the demo
                ' branch changes it.
                Dim serieEmision = row("Serie").ToString
                Dim utils As New csUtilsCFDI2
                ' For the demo RFC the endpoint, credentials, serie and equipment key are all
                ' replaced before the document is sent.
                If rfcBE.Rfc = demos.CfdiDemo Then
                    ws = New WSBraladorRetencion.conectaWS(demos.RutaRetDemo)
                    rfcBE.Rfc = "XDM010101AB2"
                    rfcBE.Contrasena = RijndaelSimple.encriptaDefault("<DEMO_PASSWORD>")
                    serieEmision = "A"
                    equipoBE.Clave = "<DEMO_EQUIPO_KEY>"
                End If

                Dim xmlDoc2 As New System.Xml.XmlDocument
                ' The document sent is the partial XML named after IdRetenciones in the
                ' XML_PARCIAL folder of the input mailbox. If that file is missing, Load throws
                ' and the pass ends.
                xmlDoc2.Load(strBzEntrada & "\XML_PARCIAL\" & row("IdRetenciones").ToString & ".xml")

                'Muevo esta logica antes de todos los caminos de timbrado. Esto para poder obtener el nombre del archivo enviado para 
                'crearle el txt info
                If rfcBE.CreaTxtResp Then
                    ' When the RFC asks for response text files, the name built from the XML
                    ' replaces the derived base name. That name is then used in the success log
                    ' and passed to recogeTimbradosWSRETENCION.
                    nombreComprobanteEnviado = csUtilsCFD.formaNombreEnvio(xmlDoc2)
                    direNombreArchivoSinExt = ""
                    direNombreArchivoSinExt = nombreComprobanteEnviado
                End If

                ' Rows whose stored CodError is "307" are not sent again. Instead the stamp is
                ' fetched with the hash of the stored original string, in the Else branch.
                If Not row("CodError").ToString = "307" Then

                    ' The service receives the XML's OuterXml re-encoded as UTF-8 in memory, not
                    ' the file bytes read from disk.
                    Dim stream As New MemoryStream(Encoding.UTF8.GetBytes(xmlDoc2.OuterXml))
                    ' The password is kept encrypted in rfcBE and is decrypted only for this call.
                    ' The certificate argument is the empty string set at the start of the row.
                    rfcDB = ws.GetTimbre(rfcBE.Rfc, RijndaelSimple.desencriptaDefault(rfcBE.Contrasena), certificado, stream, row("IdRetenciones").ToString & ".xml", serieEmision, equipoBE.Clave)

                    If rfcDB.IsTimbrado Then
                        xmlDoc2 = Nothing
                        stream = Nothing
                        writeLog("Timbrado Exitoso para la factura " & direNombreArchivoSinExt)

                        '=================Bitacora de timbrado por SerieFolio==============
                        If UsaBitacora Then
                            AlmacenaBitacoraTim(row("Folio").ToString, row("Serie").ToString)
                        End If

                        ' The status changes to "A" before the stamped XML is handed on. An
                        ' exception inside recogeTimbradosWSRETENCION therefore leaves the row as
                        ' "A", and later passes will not send it again.
                        cfdDB_m.cambiaStatusRet(CInt(row("IdRetenciones").ToString), Me.conexion, "A")
                        writeLog("Se Cambio el Status de la Retención a 'A' ")

                        'Obtenemos el  XML ya timbrado
                        xmlDocument = rfcDB.Xml
                        ' Also receives the log file name variables strArchivoLogColor and
                        ' strArchivoLogBN, which start empty and are not reset between rows.
                        recogeTimbradosWSRETENCION(xmlDocument, direParcial, direNombreArchivoSinExt, row("NombreArchivo").ToString, CInt(row("IdRetenciones").ToString), strArchivoLogColor, strArchivoLogBN, row("TipoDocto").ToString, rfcBE, row("Serie").ToString, row("Folio").ToString)
                    Else
                        ' The failed row keeps its current status. What happens to it next depends
                        ' on cachaErrorWebService and the error code.
                        writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " & rfcDB.CodigoError & " - " & rfcDB.ErrorDetalle)
                        cachaErrorWebService(rfcDB.CodigoError, CInt(row("IdRetenciones").ToString), row("TipoDocto").ToString)
                    End If
                Else
                    Dim resp As WSBraladorRetencion.ReturnTimbre
                    Dim sCadenaOriginal As String

                    ' The lookup key is the hash of the row's stored CadenaOriginal, not the XML
                    ' itself.
                    sCadenaOriginal = GetHash(row("CadenaOriginal").ToString)
                    resp = ws.GetXML(rfcBE.Rfc, RijndaelSimple.desencriptaDefault(rfcBE.Contrasena), certificado, sCadenaOriginal)
                    If resp.IsTimbrado Then
                        Dim utilso As New csUtilsCFDI2
                        ' The returned stamp is merged into the partial XML for this
                        ' IdRetenciones, together with the row's stored addenda. This gives the
                        ' same stamped document that the normal path gets from rfcDB.Xml.
                        xmlDocument = utilso.integraTimbreRet(resp.Timbre, strBzEntrada, row("IdRetenciones").ToString, certificado, row("addenda").ToString, Me.conexion, False)

                        writeLog("Se obtuvo timbre de Retención con status 307 para el archivo: " & direNombreArchivoSinExt)
                        cfdDB_m.cambiaStatusRet(CInt(row("IdRetenciones").ToString), Me.conexion, "A")
                        writeLog("Se Cambio el Status de la Retención a 'A' ")
                        recogeTimbradosWSRETENCION(xmlDocument, direParcial, direNombreArchivoSinExt, row("NombreArchivo").ToString, CInt(row("IdRetenciones").ToString), strArchivoLogColor, strArchivoLogBN, row("TipoDocto").ToString, rfcBE, row("Serie").ToString, row("Folio").ToString)
                    Else
                        cachaErrorWebService(resp.CodigoError, CInt(row("IdRetenciones").ToString), row("TipoDocto").ToString)
                    End If

                End If
            Next
        Catch ex As Exception
            writeLog("Hubo un error al enviar los pendientes " & ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Cancels invoices listed in a layout file. When CancelaOtros is set, the UUIDs are sent
    ''' through cancelaOtro, each flagged by whether it exists locally. Otherwise each UUID, given
    ''' directly or looked up from serie and folio, must be found locally before cancela is called.
    ''' Every outcome moves the layout once with a message. An exception moves it to Erroneos with
    ''' the exception text.
    ''' </summary>
    Private Sub CancelaFacturas(ByVal pNombreLayout As String)
        Dim cancelacionDB As connBralador.csCancelacion
        Dim localizado As Boolean
        Dim codError As String
        Dim msgRespuestaSAT As String
        Dim msgRespuestaFinal As String
        Dim pfxBE As pfxBE
        Dim pfxDB As pfxDAL
        Dim listaUUIDs As List(Of String)
        Dim rfc As rfcBE
        Dim rfcDB As rfcDAL
        Dim uuidDAL As New timbreDAL

        listaUUIDs = New List(Of String)
        rfc = New rfcBE
        rfcDB = New rfcDAL
        pfxBE = New pfxBE
        pfxDB = New pfxDAL
        cancelacionDB = New connBralador.csCancelacion
        msgRespuestaSAT = ""
        msgRespuestaFinal = ""
        codError = ""
        localizado = False
        Try
            Dim rfcLayout As String = ""
            ' Validates and parses the layout. It returns Nothing when the layout is invalid, and
            ' the reason is left in codError. The RFC written in the layout is returned through
            ' rfcLayout.
            Dim cancelacion As CancelacionBE = csUtilsNotaCancelacion.EsLayoutCancelacionValido(pNombreLayout, codError, rfcLayout)
            rfc = rfcDB.getRFCByRFC(rfcLayout, Me.conexion)
            ' The layout's own RFC decides the response files, also when the layout is refused
            ' (none when the RFC is unknown).
            Me.creaTxtResp = rfc IsNot Nothing AndAlso rfc.CreaTxtResp
            ' Refused layouts and unknown RFCs both throw here. The Catch then moves them to
            ' Erroneos, adding its "Error no controlado" prefix to the message.
            If cancelacion Is Nothing Then Throw New Exception(String.Format("Archivo de cancelación incorrecto: {0}", codError))
            If rfc Is Nothing Then
                Throw New Exception("No se obtuvo RFC para la cancelación")
            End If
            ' In this mode the UUIDs are not required to exist locally. Each one is only flagged
            ' through Existe, so a mix of known and unknown UUIDs is still sent in a single call.
            If CancelaOtros Then
                Dim cancelaOtroLst As New List(Of CancelaOtroBE)
                If cancelacion.Busqueda = "U" Then
                    For Each detCancel As csCancelacionDetalle In cancelacion.CancelacionDetalle
                        Dim cancelaOtroBE As New CancelaOtroBE
                        cancelaOtroBE.UUID = detCancel.UUID
                        ' A UUID counts as existing when getIdCfdByUUID returns a non-zero id. For
                        ' example, a returned id of 0 sets Existe to False.
                        If uuidDAL.getIdCfdByUUID(detCancel.UUID, Me.conexion) <> 0 Then
                            cancelaOtroBE.Existe = True
                        Else
                            cancelaOtroBE.Existe = False
                        End If
                        cancelaOtroLst.Add(cancelaOtroBE)
                        listaUUIDs.Add(detCancel.UUID)
                    Next
                    localizado = True
                Else
                    ' Layouts that search by serie and folio cannot be resolved without local
                    ' records, so they are refused. localizado stays False and nothing else runs
                    ' for this layout.
                    mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "La Cancelación de Comprobantes pertenecientes a un RFC no registrado debe indicarse por UUID, imposible continuar... enviando a erróneos")
                End If


                If localizado = True Then
                    ' This branch looks up the PFX by the RFC written in the layout. The branch
                    ' below uses the Rfc of the loaded record.
                    pfxBE = pfxDB.getPFX(cancelacion.Rfc, Me.ruta, Me.conexion)

                    If Not pfxBE Is Nothing Then
                        Dim rutaSalida As String = Me.strBzEntrada
                        Dim msgRespuestaEnvioSAT = ""

                        ' Apart from the SAT reply, cancelaOtro returns a send message through
                        ' msgRespuestaEnvioSAT. On success that message is appended to the layout
                        ' file.
                        If cancelacionDB.cancelaOtro(msgRespuestaSAT, listaUUIDs.ToArray, rfc, cancelacion.Rfc, pfxBE, rutaSalida, Me.conexion, cancelaOtroLst, msgRespuestaEnvioSAT, csUtilsServicio.conexionBDCatalogosSAT) Then
                            msgRespuestaFinal = "Respuesta del SAT es: " & msgRespuestaSAT

                            ' The layout is opened in append mode and closed before it is moved.
                            ' The note must be written before mueveLayoutABuzon moves the file.
                            Dim miStreamx As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(pNombreLayout, True)

                            miStreamx.WriteLine(vbNewLine & msgRespuestaEnvioSAT)

                            miStreamx.Close()

                            ' A successful cancellation sends the layout to the TXT folder of the
                            ' input mailbox. Every failure below goes to the error mailbox.
                            mueveLayoutABuzon(pNombreLayout, Me.strBzEntrada & "/TXT", "Entrada", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                        Else
                            msgRespuestaFinal = "Hubo un error al generar la cancelación: " & msgRespuestaSAT
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                        End If
                    Else
                        msgRespuestaFinal = "Este RFC no cuenta con un archivo PFX generado, por favor, vaya a la configuración y genere uno"
                        mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                    End If
                    Exit Sub
                End If
            Else
                If cancelacion IsNot Nothing Then
                    If cancelacion.Busqueda = "U" Then
                        For Each det As csCancelacionDetalle In cancelacion.CancelacionDetalle
                            listaUUIDs.Add(det.UUID)
                        Next
                        ' A return of -1 rejects the layout. Any other value lets the cancellation
                        ' go ahead.
                        Dim resultadoVerificacionUUIDs = uuidDAL.VerificaTotalUUIDsACancelar(listaUUIDs.ToArray, Me.conexion)
                        If resultadoVerificacionUUIDs = -1 Then
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "El Total de los UUIDs asignados no se encuentran en la base de datos, imposible continuar... enviando a erróneos")
                            localizado = False
                        Else
                            localizado = True
                        End If
                    Else
                        For Each detCancel As csCancelacionDetalle In cancelacion.CancelacionDetalle
                            ' Only documents with status "A" are matched. An empty result stops
                            ' the loop at the first serie and folio that has no match.
                            Dim uuidResult = uuidDAL.GetUUIDsFromSerieAndFolio(detCancel.Serie, detCancel.Folio, "A", Me.conexion)
                            If uuidResult = "" Then
                                mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, String.Format("El Total de los UUIDs asignados no se encuentran en la base de datos, no se encontró registro para Serie {0} y Folio {1}, imposible continuar... enviando a erróneos", detCancel.Serie, detCancel.Folio))
                                localizado = False
                                Exit For
                            Else
                                listaUUIDs.Add(uuidResult)
                            End If
                        Next
                        ' localizado becomes True only when every detail line produced a UUID. For
                        ' example, 3 lines with 3 UUIDs found pass.
                        If listaUUIDs.Count = cancelacion.CancelacionDetalle.Count Then
                            localizado = True
                        Else
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "El Total de los UUIDs asignados no se encuentran en la base de datos, imposible continuar... enviando a erróneos")
                        End If
                    End If

                    If localizado Then
                        If Not rfc Is Nothing Then
                            ' The PFX used to sign the cancellation belongs to the loaded RFC
                            ' record.
                            pfxBE = pfxDB.getPFX(rfc.Rfc, Me.ruta, Me.conexion)

                            If Not pfxBE Is Nothing Then
                                Dim Salida As String

                                ' With CrearCarpertaRfc set, output goes to a subfolder named
                                ' after the RFC. For example, RFC "AAA010101AAA" writes under
                                ' strBzEntrada\AAA010101AAA.
                                If Me.CrearCarpertaRfc Then
                                    Salida = Me.strBzEntrada & "\" & rfc.Rfc
                                Else
                                    Salida = Me.strBzEntrada
                                End If
                                ' Returns True on success, with the SAT reply left in
                                ' msgRespuestaSAT either way. The same reply text is used in both
                                ' the success and the error message.
                                If cancelacionDB.cancela(msgRespuestaSAT, listaUUIDs.ToArray, rfc, pfxBE, Salida, Me.conexion, csUtilsServicio.conexionBDCatalogosSAT) Then
                                    msgRespuestaFinal = "Respuesta del SAT es: " & msgRespuestaSAT
                                    ' One response file is written under TXTRESPUESTA for each
                                    ' detail line. Each file holds that line's serie, folio and
                                    ' the UUID that was cancelled.
                                    If Me.creaTxtResp Then
                                        For Each detCancel As csCancelacionDetalle In cancelacion.CancelacionDetalle
                                            Dim resultado As New resultadoBE
                                            resultado.Serie = detCancel.Serie
                                            resultado.Folio = detCancel.Folio
                                            ' The UUID cancelled for this detail line (listaUUIDs follows the lines).
                                            resultado.UUID = listaUUIDs(cancelacion.CancelacionDetalle.IndexOf(detCancel))
                                            CreaArchivoRespuesta(resultado, "", Me.strBzEntrada & "\TXTRESPUESTA\", True)
                                        Next
                                    End If
                                    mueveLayoutABuzon(pNombreLayout, Me.strBzEntrada & "/TXT", "Entrada", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                                Else
                                    msgRespuestaFinal = "Hubo un error al generar la cancelación: " & msgRespuestaSAT
                                    mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                                End If
                            Else
                                msgRespuestaFinal = "Este RFC no cuenta con un archivo PFX generado, por favor, vaya a la configuración y genere uno"
                                mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                            End If
                        Else
                            msgRespuestaFinal = "El RFC que está intentando cancelar, no cuenta con la configuración predeterminada"
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                        End If
                    End If
                Else
                    mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, String.Format("Archivo de cancelación incorrecto: {0}", codError))
                End If
            End If
        Catch ex As Exception
            ' Any exception from validation, lookups or the cancellation call ends up here. The
            ' layout is moved to Erroneos with the exception message.
            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "Error no controlado en proceso Cancela Facturas: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Cancels withholdings listed in a layout. It follows the same steps as the non-CancelaOtros
    ''' path of CancelaFacturas, but uses the withholding lookups (the RE variants) and
    ''' cancelaRetencion. There is no mode for documents that are not found locally.
    ''' </summary>
    Private Sub CancelaRetenciones(ByVal pNombreLayout As String)
        Dim cancelacionDB As connBralador.csCancelacion
        Dim localizado As Boolean
        Dim codError As String
        Dim msgRespuestaSAT As String
        Dim msgRespuestaFinal As String
        Dim pfxBE As pfxBE
        Dim pfxDB As pfxDAL
        Dim listaUUIDs As List(Of String)
        Dim rfc As rfcBE
        Dim rfcDB As rfcDAL
        Dim uuidDAL As New timbreDAL

        listaUUIDs = New List(Of String)
        rfc = New rfcBE
        rfcDB = New rfcDAL
        pfxBE = New pfxBE
        pfxDB = New pfxDAL
        cancelacionDB = New connBralador.csCancelacion
        msgRespuestaSAT = ""
        msgRespuestaFinal = ""
        codError = ""
        localizado = False
        Try
            Dim rfcLayout As String = ""
            Dim cancelacion As CancelacionBE = csUtilsNotaCancelacion.EsLayoutCancelacionValido(pNombreLayout, codError, rfcLayout)
            rfc = rfcDB.getRFCByRFC(rfcLayout, Me.conexion)
            Me.creaTxtResp = rfc IsNot Nothing AndAlso rfc.CreaTxtResp
            If cancelacion Is Nothing Then Throw New Exception(String.Format("Archivo de cancelación incorrecto: {0}", codError))
            If rfc Is Nothing Then
                Throw New Exception("No se obtuvo RFC para la cancelación")
            End If

            If cancelacion IsNot Nothing Then
                If cancelacion.Busqueda = "U" Then
                    For Each det As csCancelacionDetalle In cancelacion.CancelacionDetalle
                        listaUUIDs.Add(det.UUID)
                    Next
                    ' Withholding UUIDs are checked in their own store. A return of -1 rejects the
                    ' layout, as it does for invoices.
                    Dim resultadoVerificacionUUIDs = uuidDAL.VerificaTotalUUIDsACancelarRE(listaUUIDs.ToArray, Me.conexion)
                    If resultadoVerificacionUUIDs = -1 Then
                        mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "El Total de los UUIDs asignados no se encuentran en la base de datos, imposible continuar... enviando a erróneos")
                        localizado = False
                    Else
                        localizado = True
                    End If
                Else
                    For Each detCancel As csCancelacionDetalle In cancelacion.CancelacionDetalle
                        ' Unlike the invoice lookup, this call takes no status argument. Any
                        ' stored withholding with the serie and folio matches.
                        Dim uuidResult = uuidDAL.GetUUIDsFromSerieAndFolioRE(detCancel.Serie, detCancel.Folio, Me.conexion)
                        If uuidResult = "" Then
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, String.Format("El Total de los UUIDs asignados no se encuentran en la base de datos, no se encontró registro para Serie {0} y Folio {1}, imposible continuar... enviando a erróneos", detCancel.Serie, detCancel.Folio))
                            localizado = False
                            Exit For
                        Else
                            listaUUIDs.Add(uuidResult)
                        End If
                    Next
                    If listaUUIDs.Count = cancelacion.CancelacionDetalle.Count Then
                        localizado = True
                    Else
                        mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "El Total de los UUIDs asignados no se encuentran en la base de datos, imposible continuar... enviando a erróneos")
                    End If
                End If

                If localizado Then
                    If Not rfc Is Nothing Then
                        pfxBE = pfxDB.getPFX(rfc.Rfc, Me.ruta, Me.conexion)

                        If Not pfxBE Is Nothing Then
                            Dim Salida As String

                            If Me.CrearCarpertaRfc Then
                                Salida = Me.strBzEntrada & "\" & rfc.Rfc
                            Else
                                Salida = Me.strBzEntrada
                            End If
                            ' This call sends to the withholding cancellation. The PFX, output
                            ' folder and response files are handled as for invoices.
                            If cancelacionDB.cancelaRetencion(msgRespuestaSAT, listaUUIDs.ToArray, rfc, pfxBE, Salida, Me.conexion, csUtilsServicio.conexionBDCatalogosSAT) Then
                                msgRespuestaFinal = "Respuesta del SAT es: " & msgRespuestaSAT
                                If Me.creaTxtResp Then
                                    For Each detCancel As csCancelacionDetalle In cancelacion.CancelacionDetalle
                                        Dim resultado As New resultadoBE
                                        resultado.Serie = detCancel.Serie
                                        resultado.Folio = detCancel.Folio
                                        resultado.UUID = listaUUIDs(cancelacion.CancelacionDetalle.IndexOf(detCancel))
                                        CreaArchivoRespuesta(resultado, "", Me.strBzEntrada & "\TXTRESPUESTA\", True)
                                    Next
                                End If
                                mueveLayoutABuzon(pNombreLayout, Me.strBzEntrada & "/TXT", "Entrada", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                            Else
                                msgRespuestaFinal = "Hubo un error al generar la cancelación: " & msgRespuestaSAT
                                mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                            End If
                        Else
                            msgRespuestaFinal = "Este RFC no cuenta con un archivo PFX generado, por favor, vaya a la configuración y genere uno"
                            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                        End If
                    Else
                        msgRespuestaFinal = "El RFC que está intentando cancelar, no cuenta con la configuración predeterminada"
                        mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, msgRespuestaFinal)
                    End If
                    Exit Sub
                End If
            Else
                mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, String.Format("Archivo de cancelación incorrecto: {0}", codError))
            End If


        Catch ex As Exception
            ' The message uses the same "Cancela Facturas" wording as the invoice path.
            ' Withholding errors can only be told apart by the layout they are attached to.
            mueveLayoutABuzon(pNombreLayout, Me.strBzErroneos, "Erroneos", "", "", "", Me.ControlaBralador, True, "Error no controlado en proceso Cancela Facturas: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a CFDI 3.2 comprobante in three stages. It builds the XML (stamped with the current
    ''' time), validates it against the base schema and the schemas of the complements in use, then
    ''' applies the SAT rule checks for Nómina 1.2 and Comercio Exterior 1.1 when their flags are
    ''' set. It returns True only when every stage that ran passed. msgError holds the reason for
    ''' the last failure.
    ''' </summary>
    Private Function esValidoReglasSAT(ByVal comprobante As version3_2.Comprobante, ByVal rutaVal As String, ByVal rutaImp As String, ByVal implocal As Boolean,
                                    ByVal rutaiedu As String, ByVal iedu As Boolean,
                                    ByVal rutaNomina As String, ByVal nomina As Boolean,
                                    ByVal rutaDetallista As String, ByVal detallista As Boolean,
                                    ByVal rutaTerceros As String, ByVal terceros As Boolean,
                                    ByVal rutaVentaVehiculos As String, ByVal ventav As Boolean,
                                    ByVal rutaINE As String, ByVal ine As Boolean,
                                    ByVal rutaComercio As String, ByVal cce As Boolean,
                                    ByVal rutaINE11 As String, ByVal ine11 As Boolean,
                                    ByVal rutaNomina1_2 As String, ByVal nomina1_2 As Boolean,
                                    ByVal rutaCce11 As String, ByVal cce11 As Boolean,
                                    ByRef msgError As String) As Boolean

        Dim xmlDoc As New XmlDocument
        Dim csUtils As New csUtilsXML
        Dim csValida As New csValidaXML
        Dim msgError2 As String = ""
        Dim esValidoNomina As Boolean = True

        Dim esValidoComExt11 As Boolean = True
        msgError = ""

        ' Returns Nothing on failure and reports the reason in msgError2. The Boolean flags choose
        ' which complements are written into the XML.
        xmlDoc = csUtils.formaXmlBaseCFDI_Version3_X(comprobante, DateTime.Now, implocal, iedu,
                                               nomina, detallista,
                                               terceros,
                                               ventav, ine, cce, ine11,
                                                nomina1_2, False, cce11, msgError2)

        If xmlDoc Is Nothing Then
            msgError = "Error al generar XML del comprobante: " & msgError2
            Return False
        Else
            ' The schema check only runs on an XML that was built. A schema failure returns at
            ' once, before any rule check.
            If Not csValida.IsCFDIXmlValidVersion3_2(xmlDoc, msgError2, rutaVal, rutaImp, rutaiedu,
                                                     rutaNomina, rutaDetallista, rutaTerceros,
                                                     rutaVentaVehiculos, rutaINE, rutaComercio,
                                                     rutaINE11, ine11, rutaNomina1_2, rutaCce11) Then
                msgError = "XML del comprobante inválido: " & msgError2
                Return False
            End If
        End If

        Dim sat As SAT2017.ValidaComExt11
        Dim valNom As SAT2017.ValidaNomina

        ' Both rule flags start as True, so a complement that is not requested never blocks the
        ' result.
        If nomina1_2 Then
            valNom = New SAT2017.ValidaNomina(xmlDoc, "NO ENTRA AQUI, PORQUE ES 3.2 QUE YA NO SE GENERA!!")
            If valNom.esComprobanteNominaValidoReglasSAT(msgError2) Then
                esValidoNomina = True
            Else
                msgError = "XML de Nomina 1.2 no cumple las reglas del SAT: " & vbNewLine & msgError2
                esValidoNomina = False
            End If
        End If
        ' When both rule checks fail, this message replaces the Nómina message. Only the Comercio
        ' Exterior reason is returned.
        If cce11 Then
            sat = New SAT2017.ValidaComExt11(xmlDoc, Me.conexion)
            If sat.esComprobanteComExt11ValidoReglasSAT(msgError2) Then
                esValidoComExt11 = True
            Else
                msgError = "XML de Comercio Exterior no cumple las reglas del SAT: " & vbNewLine & msgError2
                esValidoComExt11 = False
            End If
        End If
        ' For example, nomina1_2 False and cce11 True with the rules passing gives True And True,
        ' which returns True.
        If esValidoNomina And esValidoComExt11 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends the folio digits to the Referencia attribute of the first add724:Referencia724 node
    ''' among the addenda's direct children. For example, Referencia "PED-" with folio 123 becomes
    ''' "PED-123". Deeper nodes are not searched. The matching node must carry a Referencia
    ''' attribute.
    ''' </summary>
    Private Sub actualizaFolioEnAddendaREFERENCIA724(ByRef addenda As XmlNode, ByVal folio As Int64)

        Dim ad As XmlNode
        Dim referencia As XmlAttribute
        ' Enumerating the XmlNode walks its child nodes. Exit For stops at the first match, so a
        ' second Referencia724 node is left unchanged.
        For Each ad In addenda
            If ad.Name = "add724:Referencia724" Then
                referencia = ad.Attributes("Referencia")
                referencia.Value = referencia.Value & folio.ToString
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the relative folder "month\week\department\RfcLabora\" for a nómina 1.2 receipt, with
    ''' a trailing backslash. For example, a receipt with Departamento "Ventas" and a first receptor
    ''' child with RfcLabora "XYZ" gives "MM\WW\Ventas\XYZ\".
    ''' </summary>
    Private Function ObtenDirectorioParcialRNRenroZo(ByVal pXml As XmlDocument) As String

        Dim cultura As New CultureInfo("es-MX")
        Dim interfazCalendar = cultura.Calendar
        Dim DayOfWeek As DayOfWeek = DayOfWeek.Saturday
        Dim CalendarWeekRule As CalendarWeekRule = CalendarWeekRule.FirstFullWeek
        Dim mes As String
        Dim semana As String
        Dim direParcial As String
        Dim DeptoReceptor As String = "SIN_DEPTO"
        Dim InternoReceptor As String = "SIN_SUBCONTR"
        Dim receptorNode As XmlNode
        Dim fechaPago As DateTime

        ' The receipt data is read only when there is exactly one nomina12:Nomina element.
        ' Otherwise the defaults are kept and fechaPago stays the default DateTime value.
        Dim nominas = pXml.GetElementsByTagName("nomina12:Nomina")
        If nominas.Count = 1 Then
            receptorNode = nominas(0)("nomina12:Receptor")
            ' FechaPago must be exactly yyyy-MM-dd. Any other format throws FormatException out of
            ' this function.
            fechaPago = DateTime.ParseExact(nominas(0).Attributes.GetNamedItem("FechaPago").Value, "yyyy-MM-dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If receptorNode.Attributes("Departamento") IsNot Nothing Then
                DeptoReceptor = receptorNode.Attributes.GetNamedItem("Departamento").Value.ToString
            End If
            If receptorNode.HasChildNodes Then
                ' Departamento is optional and falls back to "SIN_DEPTO". RfcLabora is read from
                ' the Receptor's first child without a check, so that attribute must be present
                ' when the child exists.
                InternoReceptor = receptorNode.ChildNodes(0).Attributes.GetNamedItem("RfcLabora").Value
            End If
        End If

        mes = String.Format("{0:MM}", fechaPago)
        ' Weeks start on Saturday under the FirstFullWeek rule. Days before the year's first full
        ' Saturday-to-Friday week count as the last week of the year before. The "00" format pads
        ' single-digit weeks, for example 7 becomes "07".
        semana = String.Format("{0:00}", interfazCalendar.GetWeekOfYear(fechaPago, CalendarWeekRule, DayOfWeek))
        direParcial = String.Format("{0}\{1}\{2}\{3}\", mes, semana, DeptoReceptor, InternoReceptor)

        Return direParcial
    End Function


    ''' <summary>
    ''' Returns the product version stored in the running assembly's file version resource. Because
    ''' it reads the file at the assembly's Location, an assembly loaded without a file path has no
    ''' version to read.
    ''' </summary>
    Private Function getCurrentVersion() As String

        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim myFVI As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(myAssembly.Location)

        Return myFVI.ProductVersion
    End Function

End Class
