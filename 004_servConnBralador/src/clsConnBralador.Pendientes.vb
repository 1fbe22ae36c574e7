' Retries the stamping of CFDI invoices that the database returns with status "P", reading each
' row's partial XML from the XML_PARCIAL folder under strBzEntrada. enviaPendientes works with the
' communication client step by step. It reuses a stored idGUID or logs in and saves a new one,
' then submits the XML and sets status "A". It then requests the stamp, checks it against the
' TimbreFiscalDigital XSD, merges it into the invoice and passes the result to recogeTimbrados.
' enviaPendientesWsBRALADOR instead makes one GetTimbre call for each 3.2 row, or a GetXML lookup
' by hash when CodError is "307". Both use the class state conexion, strBzEntrada and
' rutaWSBralador, and send failures to cachaErrorWebService.
Imports UtileriasBuzon.csUtilsCFDI2
Imports UtileriasBuzon.handlerArchivosDAL
Imports UtileriasBuzon.csUtilsHandlerRutasBuzon
Imports UtileriasBuzon.Utilerias
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Imports commBraladorWS.csComunicacion
Imports connBralador.sqlConn
Imports UtileriasBuzon
Imports servConnBralador.csServicio
Imports System.Text
Imports WSBralador.conectaWS
Imports System.ServiceProcess
Imports WSBraladorRetencion.cfdBralador

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Función que se usa para enviar los CFDI's que se quedan en Pendientes, es decir que en el estado Parcial
    ''' </summary>
    Public Sub enviaPendientes()
        ' One Try surrounds the whole loop, so an exception on any row (for instance from CDate or
        ' from a file name shorter than four characters) is logged once by the Catch, and the rows
        ' after it are not processed in this run.
        Try

            Dim cfdiDAL As New cfdDAL
            Dim tblFacturas As New DataTable
            Dim Comun As New csUtilsCFDI2
            Dim msgError As String = ""
            ' xmlFinal is created once and reused for every row, and each row loads its own
            ' partial file into it; because integraTimbre can return Nothing, the loop recreates
            ' the document before loading when an earlier row left it empty.
            Dim xmlFinal As New XmlDocument
            ' Only rows in status "P" are fetched, and the same conexion is used for every lookup
            ' and status change in the loop; msgError, declared above, is shared by every
            ' recogeTimbrados call in the run.
            tblFacturas = cfdiDAL.getCFDIsForTimbre("P", conexion)
            writeLog("Empieza Envio de Pendientes")
            For Each RowFact As DataRow In tblFacturas.Rows

                'para un loguin
                Dim nombreComprobanteEnviado As String = ""
                ' folder is passed to GeneraBuzon together with the row's RFC, document type,
                ' series and version "3.2", and is then used as the output mailbox root, with
                ' "TXT\" appended for the layout and passed as is to recogeTimbrados.
                Dim folder As String = ""
                Dim fechaPendiente As String
                Dim fechaS As String
                Dim tipoDocumento As String
                Dim rutaXmlPar As String
                GeneraBuzon(folder, RowFact("RfcCont").ToString, RowFact("TipoDocto").ToString, RowFact("Serie").ToString, "3.2")
                nombreComprobanteEnviado = RowFact("NombreArchivo").ToString
                ' Drops the last four characters, the layout's extension, before the name is
                ' rebuilt.
                nombreComprobanteEnviado = nombreComprobanteEnviado.Substring(0, nombreComprobanteEnviado.Length - 4)
                fechaS = RowFact("Fecha").ToString
                ' CDate parses the Fecha text with the current culture, and the date is then
                ' reduced to the eight-digit yyyyMMdd form used in the name.
                fechaPendiente = String.Format("{0:yyyyMMdd}", CDate(fechaS))
                tipoDocumento = RowFact("TipoDocto").ToString
                ' Example: NombreArchivo "fact1.txt", RfcCont "R1", Serie "A", Folio "15" and
                ' TipoDocto "FA" give "fact1-R1_A15_<yyyyMMdd>_FA.xml"; the next line strips
                ' ".xml" again, so the name used in logs and passed to recogeTimbrados has no
                ' extension.
                nombreComprobanteEnviado = nombreComprobanteEnviado + "-" + RowFact("RfcCont").ToString + "_" + RowFact("Serie").ToString + RowFact("Folio").ToString + "_" + fechaPendiente + "_" + tipoDocumento + ".xml"
                ' Buscamos que el nombre del comprobante enviado no contenga .xml para poder borrarlo
                nombreComprobanteEnviado = nombreComprobanteEnviado.Substring(0, nombreComprobanteEnviado.Length - 4)
                'Creamos los objetos para el loguin
                Dim com As New commBraladorWS.csComunicacion(rutaWSBralador)
                Dim msg As String = ""
                Dim guid As String = ""
                Dim timbre As String = ""
                Dim oRFC As New rfcBE
                Dim rfcDAL As New rfcDAL
                Dim oEquipo As New equipoBE
                Dim equipoDAL As New equipoDAL
                Dim cfdiStatusDAL As New cfdDAL

                ' The equipment and RFC records supply the login credentials (RFC, encrypted
                ' password, equipment key); in this method only the branch without a stored GUID
                ' uses them.
                oEquipo = equipoDAL.getEquipo(conexion)
                oRFC = rfcDAL.getRFCByRFC(RowFact("RfcCont").ToString, conexion)

                ' The partial XML is keyed by IdCFDFacturas, not by the layout name; this path
                ' uses forward slashes and the later save uses backslashes, and on Windows both
                ' name the same file.
                rutaXmlPar = strBzEntrada & "/XML_PARCIAL/" & RowFact("IdCFDFacturas").ToString & ".xml"
                ' When the partial file is missing, the row is only logged: its status is not
                ' changed and no error handler runs.
                If IO.File.Exists(rutaXmlPar) Then
                    ' Guards against the Nothing that a failed integraTimbre on an earlier row can
                    ' leave in the shared document.
                    If xmlFinal Is Nothing Then xmlFinal = New XmlDocument
                    xmlFinal.Load(rutaXmlPar)

                    ' A DBNull idGUID turns into "" through ToString, so rows that never logged in
                    ' take the login branch below.
                    If RowFact("idGUID").ToString <> "" Then
                        'Si el Campo idGUID ya contiene un GUID, vuelve a enviar el CFD
                        'directamente para obtener el timbre y saltarse los procesos de loguin.
                        writeLog("Se envia sin loguin el comprobante ya contiene GUID")
                        ' On failure msg carries the service text, which is then forwarded to
                        ' cachaErrorWebService.
                        Dim valido As Boolean = com.enviaCFDParaTimbrar(RowFact("idGUID").ToString, xmlFinal, msg)
                        If valido Then
                            'Re-envia el CFD par timbrar
                            writeLog("Se Re-envio correctamente el XML para timbrar para el archivo ")
                            'cambia el status de la factura a 'Procesando'
                            cfdiStatusDAL.cambiaStatus(RowFact("IdCFDFacturas").ToString, conexion, "A")
                            writeLog("Se Cambio el Status de la factura a 'A' ")
                            ' Obtenemos el timbre en string y a su vez validamos que el timbre sea valido con el XSD

                            timbre = Comun.pedirTimbrado(RowFact("idGUID").ToString, msg, rutaWSBralador)
                            If msg = "" Then 'si no hubo un error en el timbrado entonces hace todo el proceso
                                'validamos que el timbre sea valido
                                If Comun.IsTimbreValido(timbre, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                                    'integramos el timbre al CFDI
                                    xmlFinal = Comun.integraTimbre(timbre, strBzEntrada, RowFact("IdCFDFacturas").ToString, msg, RowFact("addenda").ToString, conexion, True)
                                    'Verificamos que el xmlFinal no sea null

                                    If Not xmlFinal Is Nothing Then

                                        ' Moves the text layout from TXT_PARCIAL into the TXT
                                        ' subfolder of the output mailbox before the stamped XML
                                        ' is saved, so the layout has already left the partial
                                        ' folder if the save below throws.
                                        mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & RowFact("NombreArchivo").ToString, folder & "TXT\", "Procesado, timbrado",
                                                  "", "", "", ControlaBralador, False, "Se ha generado correctamente el CFDI")
                                        ' Overwrites the partial file with the stamped document,
                                        ' so rutaXmlPar now points at the final XML.
                                        xmlFinal.Save(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml") 'Para Finales, alta nomenclatura + llave del XML parcial

                                        'Valido que el archivo exista en el directorio correspondiente de los buzones en ruta XML PARCIAL
                                        If IO.File.Exists(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml") Then
                                            ' Reloading from disk hands recogeTimbrados exactly
                                            ' what was written.
                                            xmlFinal.Load(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml")
                                            recogeTimbrados(xmlFinal, folder, nombreComprobanteEnviado, RowFact("NombreArchivo").ToString, CInt(RowFact("IdCFDFacturas").ToString), msgError, rutaXmlPar, RowFact("TipoDocto").ToString)
                                        Else
                                            writeLog("El archivo " + nombreComprobanteEnviado + ".xml no existe en la ruta de xml Parcial")
                                            ' msg here is whatever integraTimbre left, so the
                                            ' error handler can receive an empty text.
                                            cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                        End If
                                    Else
                                        writeLog("El XML Final no se pudo generar correctamente: " & msg & "Borrando Rastro de CFDI")
                                        cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                    End If

                                Else
                                    ' Reached when the stamp fails the XSD check; msg is normally
                                    ' empty at this point, because pedirTimbrado reported no
                                    ' error.
                                    writeLog("El XML Final no se pudo generar correctamente: " & msg & "Borrando Rastro de CFDI")
                                    cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                End If
                            Else 'Si hubiera mensaje es un error y se borra el intento de envio
                                writeLog("No se puede obtener el timbre por la siguiente razon: " & msg & " " & nombreComprobanteEnviado & "Borrando rastro de CFDI")
                                cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                            End If

                            writeLog("El timbrado para el archivo " + nombreComprobanteEnviado + " ha sido exitoso")
                        Else
                            writeLog("Hubo un error al enviar el CFDI para timbrar" & msg)
                            cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                        End If
                    Else
                        'Si la tabla no contiene un GUID realizar los procesos normales del loguin, almacenamiento en BD y
                        'envio del CFD para timbrar.

                        writeLog("Obteniendo loguin")
                        ' Login uses the RFC, the password decrypted with
                        ' RijndaelSimple.desencriptaDefault, the equipment key and the row's
                        ' series; on success guid holds the new session identifier used for the
                        ' rest of the row.
                        Dim valido As Boolean = com.getLoginWS(oRFC.Rfc, RijndaelSimple.desencriptaDefault(oRFC.Contrasena), oEquipo.Clave, RowFact("Serie").ToString, msg, guid)
                        If valido Then
                            'Guardado del GUID en la Base de datos
                            If cfdiStatusDAL.ingresaGUID(RowFact("IdCFDFacturas").ToString, conexion, guid) Then
                                'Re-envia el CFD par timbrar
                                Dim resp As Boolean = com.enviaCFDParaTimbrar(guid, xmlFinal, msg)
                                ' From here the steps match the GUID branch above, using the
                                ' freshly obtained guid instead of the stored column.
                                If resp Then
                                    'Re-envia el CFD par timbrar
                                    writeLog("Se Re-envio correctamente el XML para timbrar para el archivo ")
                                    'cambia el status de la factura a 'Procesando'
                                    cfdiStatusDAL.cambiaStatus(RowFact("IdCFDFacturas").ToString, conexion, "A")
                                    writeLog("Se Cambio el Status de la factura a 'A' ")
                                    ' Obtenemos el timbre en string y a su vez validamos que el timbre sea valido con el XSD

                                    timbre = Comun.pedirTimbrado(guid, msg, rutaWSBralador)
                                    If msg = "" Then 'si no hubo un error en el timbrado entonces hace todo el proceso
                                        'validamos que el timbre sea valido
                                        If Comun.IsTimbreValido(timbre, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                                            'integramos el timbre al CFDI
                                            xmlFinal = Comun.integraTimbre(timbre, strBzEntrada, RowFact("IdCFDFacturas").ToString, msg, RowFact("addenda").ToString, conexion, True)
                                            'Verificamos que el xmlFinal no sea null

                                            If Not xmlFinal Is Nothing Then

                                                mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & RowFact("NombreArchivo").ToString, folder & "TXT\", "Procesado, timbrado",
                                                          "", "", "", ControlaBralador, False, "Se ha generado correctamente el CFDI")
                                                xmlFinal.Save(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml") 'Para Finales, alta nomenclatura + llave del XML parcial

                                                'Valido que el archivo exista en el directorio correspondiente de los buzones en ruta XML PARCIAL
                                                If IO.File.Exists(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml") Then
                                                    xmlFinal.Load(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString & ".xml")
                                                    recogeTimbrados(xmlFinal, folder, nombreComprobanteEnviado, RowFact("NombreArchivo").ToString, CInt(RowFact("IdCFDFacturas").ToString), msgError, rutaXmlPar, RowFact("TipoDocto").ToString)
                                                Else
                                                    writeLog("El archivo " + nombreComprobanteEnviado + ".xml no existe en la ruta de xml Parcial")
                                                    cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                                End If
                                            Else
                                                writeLog("El XML Final no se pudo generar correctamente: " & msg & "Borrando Rastro de CFDI")
                                                cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                            End If

                                        Else
                                            writeLog("El XML Final no se pudo generar correctamente: " & msg & "Borrando Rastro de CFDI")
                                            cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                        End If
                                    Else 'Si hubiera mensaje es un error y se borra el intento de envio
                                        writeLog("No se puede obtener el timbre por la siguiente razon: " & msg & nombreComprobanteEnviado & "Borrando rastro de CFDI")
                                        cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                    End If

                                    writeLog("El timbrado para el archivo " + nombreComprobanteEnviado + " ha sido exitoso")
                                Else
                                    writeLog("Hubo un error al enviar el CFDI para timbrar" & msg)
                                    cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                                End If
                            Else
                                writeLog("Hubo un error al ingresar el GUID a la BD " & msg)
                                ' A failed GUID insert replaces any login text in msg with the
                                ' code "502" before the error handler runs.
                                msg = "502"
                                cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                            End If
                        Else
                            writeLog("Hubo un error al obtener un loguin para un webservice por la siguiente causa " & msg)
                            cachaErrorWebService(msg, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                        End If
                    End If
                Else
                    writeLog("El archivo con id de Factura" + RowFact("IdCFDFacturas").ToString + " no existe en la ruta de parciales")
                End If

                ' Clears the per-row references; the next iteration creates fresh instances with
                ' New.
                com = Nothing
                msg = Nothing
                guid = Nothing
                oRFC = Nothing
                rfcDAL = Nothing
                oEquipo = Nothing
                equipoDAL = Nothing
                'Finaliza el Loguin
            Next
        Catch ex As Exception
            writeLog("Hubo un error al enviar los pendientes " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Función que se ocupa para enviar los CFDI's que se quedaron Pendientes utilizando los webservices de timbrado
    ''' </summary>
    ''' <param name="csServ">La clase es la del servicio que se encuentra en el archivo csServicio.vb</param>
    Public Sub enviaPendientesWsBRALADOR(ByVal csServ As csServicio)
        'Declaramos los Objetos que se van a necesitar
        Dim cfdiDAL As New cfdDAL
        ' Unlike enviaPendientes, this method keeps its data-access objects for the whole run and
        ' only reassigns the records inside the loop.
        Dim tblFacturas As New DataTable
        Dim cfdiStatusDAL As New cfdDAL
        Dim oRFC As New rfcBE
        Dim rfcDAL As New rfcDAL
        Dim oEquipo As New equipoBE
        Dim equipoDAL As New equipoDAL
        ' UUID and AcuseFact are declared once for the run and passed to every
        ' recogeTimbradosWSSIFEI call.
        Dim UUID As String = ""
        Dim AcuseFact As String = ""
        Dim hash As String = ""
        ' The client is recreated for each row and replaced again for the demo RFC.
        Dim cliente As WSBralador.conectaWS 'Webservices de timbrado
        Dim Comun As csUtilsCFDI2
        ' FIN
        Try
            ' The equipment record and the RFC record are both reread for every row.
            tblFacturas = cfdiDAL.getCFDIsForTimbre("P", conexion)
            For Each RowFact As DataRow In tblFacturas.Rows
                ' VersionCfdi is compared as text; an empty or null value becomes "" and is
                ' skipped along with every value other than "3.2".
                Dim version As String = RowFact("VersionCfdi").ToString
                ' Only CFDI 3.2 rows: csServicio.enviaCfdisPendientes retries the 3.3 ones.
                If version <> "3.2" Then Continue For

                oEquipo = equipoDAL.getEquipo(conexion)
                oRFC = rfcDAL.getRFCByRFC(RowFact("RfcCont").ToString, conexion)

                ' msgError is new for each row here, unlike the shared one in enviaPendientes.
                Dim msgError As String = ""
                Dim nombreComp As String = ""

                'Obtenemos la ruta del buzón de Salida
                Dim rutaSalida As String = ""
                ' The output mailbox is resolved from the real RFC before any demo substitution,
                ' so demo rows still write under the contract's own folder.
                GeneraBuzon(rutaSalida, oRFC.Rfc, RowFact("TipoDocto").ToString, RowFact("Serie").ToString, "3.2")
                nombreComp = RowFact("NombreArchivo").ToString
                ' Same naming as in enviaPendientes: extension dropped, RFC, series, folio, date
                ' and type appended, and ".xml" removed again.
                nombreComp = nombreComp.Substring(0, nombreComp.Length - 4)
                Dim fechaS As String = RowFact("Fecha").ToString
                Dim fecha As String = String.Format("{0:yyyyMMdd}", CDate(fechaS))
                Dim tipoDocumento As String = RowFact("TipoDocto").ToString
                nombreComp = nombreComp + "-" + RowFact("RfcCont").ToString + "_" + RowFact("Serie").ToString + RowFact("Folio").ToString + "_" + fecha + "_" + tipoDocumento + ".xml"
                nombreComp = nombreComp.Substring(0, nombreComp.Length - 4)

                'Creamos el cliente del webservice para el timbrado del comprobante

                cliente = New WSBralador.conectaWS(rutaWSBralador)
                Dim xmlTimbrado As XmlDocument
                Dim xmlFinal As XmlDocument
                ' The series sent to the service starts as the row's series and is replaced by "A"
                ' for the demo RFC.
                Dim serieWS As String = RowFact("Serie").ToString


                'OBTENEMOS EL XML PARCIAL
                Comun = New csUtilsCFDI2
                Dim xmlStream As MemoryStream
                Dim respWS As WSBralador.ReturnTimbre
                Dim resp As WSBralador.ReturnTimbre
                'Validamos si es RFC Demo

                If oRFC.Rfc = demos.CfdiDemo Then
                    ' For the RFC configured in demos.CfdiDemo, the client points at
                    ' demos.RutaCfdiDemo, and the RFC, password, series and equipment key sent to
                    ' the service are replaced with fixed demo values; the password is encrypted
                    ' here so the same desencriptaDefault call below works for both cases.
                    cliente = New WSBralador.conectaWS(demos.RutaCfdiDemo)
                    oRFC.Rfc = "AAA010101AAA"
                    oRFC.Contrasena = RijndaelSimple.encriptaDefault("<DEMO_PASSWORD>")
                    serieWS = "A"
                    oEquipo.Clave = "<DEMO_EQUIPMENT_KEY>"

                End If
                ' A new document is created for each row, so nothing from an earlier row is
                ' carried over.
                xmlFinal = New XmlDocument
                If IO.File.Exists(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString + ".xml") Then
                    xmlFinal.Load(strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString + ".xml")
                    ' With CreaTxtResp set, the name built above is discarded and replaced by the
                    ' one csUtilsCFD.formaNombreEnvio derives from the partial XML, which is also
                    ' stored in nombreComprobanteEnviado.
                    If oRFC.CreaTxtResp Then
                        nombreComprobanteEnviado = csUtilsCFD.formaNombreEnvio(xmlFinal)
                        nombreComp = ""
                        nombreComp = nombreComprobanteEnviado
                    End If
                    ' Any CodError other than "307", including an empty value, leads to a full
                    ' GetTimbre submission.
                    If RowFact("CodError").ToString <> "307" Then
                        'Obtenemos el timbre y la cadena original
                        xmlStream = New MemoryStream(Encoding.UTF8.GetBytes(xmlFinal.OuterXml))
                        ' GetTimbre receives the credentials (the password decrypted first), the
                        ' stream, a file name built from IdCFDFacturas plus ".xml", the series,
                        ' the equipment key and an empty last argument.
                        respWS = cliente.GetTimbre(oRFC.Rfc, RijndaelSimple.desencriptaDefault(oRFC.Contrasena), msgError, xmlStream, (RowFact("IdCFDFacturas").ToString + ".xml"), serieWS, oEquipo.Clave, "")
                        If respWS.IsTimbrado Then
                            ' After a successful stamp, the partial document and the stream are
                            ' dropped, because the rest of the row works on the XML returned by
                            ' the service.
                            xmlFinal = Nothing
                            xmlStream = Nothing
                            writeLog("Timbrado Exitoso para la factura " + nombreComp)

                            'Implementacion de la Bitacora 
                            If UsaBitacora Then
                                ' The log entry is keyed by the row's folio and series, and is
                                ' written only when UsaBitacora is set.
                                AlmacenaBitacoraTim(RowFact("Folio").ToString, RowFact("Serie").ToString)
                            End If
                            'cambia el status de la factura a 'Procesando'
                            cfdiStatusDAL.cambiaStatus(RowFact("IdCFDFacturas").ToString, conexion, "A")
                            writeLog("Se Cambio el Status de la factura a 'A' ")
                            ' The stamped document comes back inside the response, and the row's
                            ' addenda is appended to it only after stamping, with any problem
                            ' reported in msgError.
                            xmlTimbrado = respWS.Xml

                            'SE AGREGA LA ADDENDA EN ESTE PUNTO
                            If version = "3.2" AndAlso RowFact("addenda").ToString <> "" Then
                                Comun.integraAddenda(msgError, xmlTimbrado, RowFact("addenda").ToString)
                            End If

                            ' Any version other than "3.2", including an empty value, goes to
                            ' procesaTimbradoBralador.
                            If version = "3.2" Then
                                ' oRFC is passed along, so for demo rows the receiver sees the
                                ' substituted RFC and password.
                                recogeTimbradosWSSIFEI(xmlTimbrado, rutaSalida, nombreComp, RowFact("NombreArchivo").ToString, CInt(RowFact("IdCFDFacturas").ToString), UUID, AcuseFact, RowFact("TipoDocto").ToString, oRFC)
                            Else

                                ' Collects the layout name, the document type converted to its
                                ' enum, the discount reason, the account number and the address
                                ' columns for csServ.procesaTimbradoBralador, which also receives
                                ' an empty string and 0.
                                Dim comprobInfoAddic As New csComprobanteInformacionAdicional

                                comprobInfoAddic.NombreLayout = RowFact("NombreArchivo").ToString
                                comprobInfoAddic.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(RowFact("TipoDocto").ToString)
                                comprobInfoAddic.MotivoDescuento = RowFact("motivoDescuento").ToString
                                comprobInfoAddic.NumeroCuenta = RowFact("NumCtaPago").ToString
                                comprobInfoAddic.EmisorDomicilioFiscal = RowFact("DFCont").ToString
                                comprobInfoAddic.EmisorExpedidoEn = RowFact("EEEmisor").ToString
                                comprobInfoAddic.ReceptorDomicilio = RowFact("RECliente").ToString

                                csServ.procesaTimbradoBralador(xmlTimbrado, RowFact("IdCFDFacturas").ToString, comprobInfoAddic, rutaSalida, nombreComp, oRFC, "", 0)


                            End If
                        Else
                            ' The log line joins the service's error code and its detail, and only
                            ' the code is passed on to the error handler.
                            writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " & respWS.CodigoError & " - " & respWS.ErrorDetalle)
                            If version = "3.2" Then
                                ' 3.2 rows use this class's cachaErrorWebService, and other
                                ' versions use the csUtilsTimbrado handler, which also takes the
                                ' bitácora flag, CreaTxtResp, the entry mailbox and
                                ' rutaTxtResultado.
                                cachaErrorWebService(respWS.CodigoError, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                            Else
                                csUtilsTimbrado.cachaErrorWebService(respWS.CodigoError, RowFact("IdCFDFacturas").ToString, csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(RowFact("TipoDocto").ToString), UsaBitacora, oRFC.CreaTxtResp, strBzEntrada, rutaTxtResultado, False)

                            End If

                        End If
                    Else
                        'Si el 307 es porque ya se habia generado el timbrado previamente se obtiene con GetXML
                        Dim hashcfd As String = ""
                        If version = "3.2" Then
                            ' The Hash column stored for the row is the key that GetXML uses to
                            ' find a stamp already issued.
                            hashcfd = RowFact("Hash").ToString
                        ElseIf version = "3.3" Then
                            hashcfd = RowFact("Hash").ToString
                        End If
                        ' GetXML uses the same credentials as GetTimbre, including any demo
                        ' substitution, but sends no XML.
                        resp = cliente.GetXML(oRFC.Rfc, RijndaelSimple.desencriptaDefault(oRFC.Contrasena), msgError, hashcfd)

                        If resp.IsTimbrado Then

                            Dim rs As New csUtilsCFDI2
                            If version = "3.2" Then
                                ' Only the stamp comes back here, so it is merged with the partial
                                ' XML on disk; unlike enviaPendientes, integraTimbre is called
                                ' with False as its last argument.
                                xmlTimbrado = rs.integraTimbre(resp.Timbre, strBzEntrada, RowFact("IdCFDFacturas").ToString, msgError, RowFact("addenda").ToString, conexion, False)
                            Else
                                xmlTimbrado = rs.integraTimbre11(resp.Timbre, strBzEntrada, RowFact("IdCFDFacturas").ToString, msgError, csUtilsServicio.conexionBD(), False)
                            End If

                            writeLog("Se obtuvo timbre de factura con status 307 para el archivo: " + nombreComp)


                            'cambia el status de la factura a 'Procesando'
                            cfdiStatusDAL.cambiaStatus(RowFact("IdCFDFacturas").ToString, conexion, "A")
                            ' The status changes to "A" only after the stamp has been merged.
                            writeLog("Se Cambio el Status de la factura a 'A' ")

                            If version = "3.2" Then
                                recogeTimbradosWSSIFEI(xmlTimbrado, rutaSalida, nombreComp, RowFact("NombreArchivo").ToString, CInt(RowFact("IdCFDFacturas").ToString), UUID, AcuseFact,
                                                                           RowFact("TipoDocto").ToString, oRFC)
                            Else

                                Dim comprobInfoAddic As New csComprobanteInformacionAdicional

                                comprobInfoAddic.NombreLayout = RowFact("NombreArchivo").ToString
                                comprobInfoAddic.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(RowFact("TipoDocto").ToString)
                                comprobInfoAddic.MotivoDescuento = RowFact("motivoDescuento").ToString
                                comprobInfoAddic.NumeroCuenta = RowFact("NumCtaPago").ToString
                                comprobInfoAddic.EmisorDomicilioFiscal = RowFact("DFCont").ToString
                                comprobInfoAddic.EmisorExpedidoEn = RowFact("EEEmisor").ToString
                                comprobInfoAddic.ReceptorDomicilio = RowFact("RECliente").ToString


                                csServ.procesaTimbradoBralador(xmlTimbrado, RowFact("IdCFDFacturas").ToString, comprobInfoAddic, rutaSalida, nombreComp, oRFC, "", 0)

                            End If


                        Else

                            If version = "3.2" Then
                                ' A failed lookup is reported with the service's error code, and
                                ' the row's partial XML is left in place.
                                cachaErrorWebService(resp.CodigoError, RowFact("IdCFDFacturas").ToString, RowFact("TipoDocto").ToString)
                            Else
                                csUtilsTimbrado.cachaErrorWebService(resp.CodigoError, RowFact("IdCFDFacturas").ToString, csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(RowFact("TipoDocto").ToString), UsaBitacora, oRFC.CreaTxtResp, strBzEntrada, rutaTxtResultado, False)

                            End If

                        End If
                    End If
                Else
                    ' A missing partial file only produces a log line; the row keeps its status
                    ' and is fetched again on the next run.
                    writeLog("Hubo un error al enviar los pendientes: El XML Parcial no existe en la ruta: " & strBzEntrada & "\XML_PARCIAL\" & RowFact("IdCFDFacturas").ToString + ".xml")
                End If

            Next

        Catch ex As Exception
            ' As in enviaPendientes, one exception ends the loop, and the rows after it wait for
            ' the next run.
            writeLog("Hubo un error al enviar los pendientes " + ex.Message)
        End Try
    End Sub

End Class
