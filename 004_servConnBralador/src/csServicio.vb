Imports System
Imports System.Data.SqlClient
Imports UtileriasBuzon
Imports UtileriasBuzon.csUtilsFacturas3_3
Imports SAT2017
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.Data
Imports System.Xml
Imports UtileriasBuzon.Facturas

''' <summary>
''' Runs CFDI 3.3 processing for a layout-file mailbox. It turns layouts into sealed CFDI stored in
''' the local DB, sends them to the Bralador stamping service, and finishes stamped ones as XML,
''' PDF, response files and print jobs. It also retries pending and deposited global invoices,
''' verifies stamps and processes 2018 cancellation requests. Layouts move between mailbox folders
''' through csUtBuzones, and DB status letters (P, D, A, I) connect the polling methods.
''' </summary>
Public Class csServicio

    ''' <summary>
    ''' Mailbox helper created in the constructor with MuestraPorMes; every folder path and layout
    ''' move in this class goes through it, so it must exist before any processing method runs.
    ''' </summary>
    Private csUtBuzones As csUtilsBuzones
    ''' <summary>
    ''' Supplies the demo RFC (CfdiDemo) and its route (RutaCfdiDemo); a demo RFC is accepted only
    ''' when timbrador is Bralador and is then sent with fixed demo credentials.
    ''' </summary>
    Private demos As New UtileriasBuzon.RFCsDEMO
    Private MuestraPorMes As Boolean = False
    ''' <summary>
    ''' Chooses the stamping provider; procesaLayoutCfdi3_3 reaches a stamping call only for
    ''' Bralador and throws NotImplementedException for the other values.
    ''' </summary>
    Private timbrador As enTimbrador = enTimbrador.Bralador
    ''' <summary>
    ''' Default Bralador route, used for every request unless the RFC is the demo RFC or its
    ''' RutaFacturador is PRFR.
    ''' </summary>
    Private strRutaTimbradoCfdi As String = ""
    ''' <summary>
    ''' Route for RFCs whose RutaFacturador is PRFR; when empty, timbraCfdi33_Bralador sends nothing
    ''' and changes the record status instead.
    ''' </summary>
    Private strRutaTimbradoCfdiPreferente As String = ""
    Private strRutaTimbradoReten As String = ""
    ''' <summary>
    ''' Carries the settings path, the main and SAT catalog connection strings, the application
    ''' path, XSD/XSLT/OpenSSL paths and the service version; ConexionBD and MySettingsRuta are read
    ''' from it throughout.
    ''' </summary>
    Private infoServ As UtileriasBuzon.csInformacionServicio

    Public Enum enTimbrador
        Bralador = 0
        FacturadorWeb
        Edicom
    End Enum

    ''' <summary>
    ''' Copies the arguments into fields; csUtBuzones is built from MuestraPorMes after it is
    ''' assigned, and infoServ takes its connection strings from conexionBD and
    ''' conexionBDCatalogosSAT.
    ''' </summary>
    Public Sub New(ByVal pMuestraPorMes As Boolean, ByVal pTimbrador As enTimbrador, ByVal rutaTimbCfdi As String,
                   ByVal rutaTimbReten As String, ByVal rutaXsdCfdi3_3 As String, ByVal rutaXsltCfdi3_3 As String,
                   ByVal rutaOpenssl As String, ByVal strVersionServicio As String, ByVal rutaTimbCfdi_pref As String)
        MuestraPorMes = pMuestraPorMes
        csUtBuzones = New csUtilsBuzones(MuestraPorMes)
        timbrador = pTimbrador
        strRutaTimbradoCfdi = rutaTimbCfdi
        strRutaTimbradoReten = rutaTimbReten
        strRutaTimbradoCfdiPreferente = rutaTimbCfdi_pref
        infoServ = New UtileriasBuzon.csInformacionServicio(My.Settings.ruta, conexionBD(), ApplicationPath(), conexionBDCatalogosSAT(),
                                                            rutaXsdCfdi3_3, rutaXsltCfdi3_3, rutaOpenssl, strVersionServicio)
    End Sub

    Public Sub iniciaServicio()
    End Sub

    Private Function cargaConfiguracion() As Boolean
    End Function

    ''' <summary>
    ''' Turns one layout into a sealed but unstamped CFDI, stores it and hands it to
    ''' timbraCfdi33_Bralador. The order matters: the folio is obtained only after the XML is
    ''' generated, it is written into Comp33 and doc before sealing, and the DB id returned on
    ''' storing names the partial XML that stamping reloads. Failures move the layout to Erroneos;
    ''' continuarProcesando and observaciones are written only when a folio was obtained and a later
    ''' step failed.
    ''' </summary>
    Public Sub procesaLayoutCfdi3_3(ByVal pRutaLayout As String, ByRef continuarProcesando As Boolean,
                                   ByRef observaciones As String, pTipoRedondeo As MidpointRounding)
        Dim infoCFDadicional As New UtileriasBuzon.csComprobanteInformacionAdicional
        Dim rfc As rfcBE = Nothing
        Dim serieaux As serieBE = Nothing
        Dim regBE As regimenBE = Nothing
        Dim infoEquipo As equipoBE = Nothing
        Dim strSerieLayout As String = ""
        Dim strTipoDocto As String = ""
        Dim strFechaLayout As String = ""
        ' Starts as the layout's folio and is replaced by the folio actually assigned; its value
        ' is used in the error moves and in the final halt check.
        Dim numFolio As Int64 = 0
        Dim strError As String = ""
        Dim strAddenda As String = ""
        ' Filled by obtenInformacionDeLayout3_3, which also receives the normal-method concept
        ' maximum; when True the layout counts against the per-RFC limit on global invoices in
        ' process.
        Dim boolFoliosConsumidosPorCantConceptos As Boolean = False

        rfc = New rfcBE
        serieaux = New serieBE
        regBE = New regimenBE
        infoEquipo = New equipoBE
        Dim m_xmlGen As New UtileriasBuzon.csUtilsCFDxml
        Dim doc As New Xml.XmlDocument
        Dim Comp33 As New SAT2017.Version3_3.Comprobante
        ' Starts as Nothing, because a new empty XmlDocument has no DocumentElement; generaCfdi3_3
        ' receives it.
        Dim addenda As Xml.XmlNode = New Xml.XmlDocument().DocumentElement
        Dim facturador As New WSFacturadorService.FacturadorBE
        ' Set when a folio has been assigned and a later step fails; together with numFolio > 0 it
        ' triggers the stop at the end.
        Dim cancela As Boolean = False
        Dim ret As New ReturnXML
        Dim strFolio As String = ""  'Folio que registra la BD local de Facturador
        Dim rutaCfdi As String = ""  'Ruta donde se almacenará el archivo con Cfd procesado en el CRV
        ' Reused: first the number of global invoices in process for the RFC, later the id
        ' returned when the CFDI is stored, where 0 means it was not stored.
        Dim registros As Integer = 0

        Try
            ' Reads serie, date, document type, folio, RFC, regime and series configuration from
            ' the layout; a False result becomes an exception so the catch block moves the layout
            ' to Erroneos with strError.
            If Not UtileriasBuzon.csUtilsLayout.obtenInformacionDeLayout3_3(pRutaLayout, strSerieLayout, strFechaLayout, strTipoDocto,
                                        numFolio, rfc, regBE, serieaux, strError, infoServ, boolFoliosConsumidosPorCantConceptos, csUtBuzones.getMaximoConceptosMetodoNormal()) Then
                Throw New Exception("Error al obtener informacion de Layout: " & strError)
            End If

            ' Both conditions are required: esValido must return True and leave strError empty;
            ' otherwise the layout goes to Erroneos before any folio is consumed.
            If Not (equipoBE.esValido(infoEquipo, strError, csUtilsServicio.conexionBD()) And strError = "") Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString(), False, strError, rfc.CreaTxtResp)
                Exit Sub
            End If

            ' Accepts any non-demo RFC with any timbrador, and the demo RFC only with Bralador;
            ' anything else reaches the final Else and goes to Erroneos.
            If (rfc.Rfc = demos.CfdiDemo And timbrador = enTimbrador.Bralador) Or
                rfc.Rfc <> demos.CfdiDemo Then

                ' Limits global invoices in process per RFC: route PRFR allows 5, any other route
                ' 1. Example: on a normal route with 1 global invoice in process, 1 >= 1, so this
                ' layout waits in PendientesGlobales until mueveFacturaGlobalPendienteAPendientes
                ' releases it.
                If boolFoliosConsumidosPorCantConceptos Then
                    Dim cantFacturasMax As Short = 1
                    If rfc.RutaFacturador.Equals("PRFR", StringComparison.InvariantCultureIgnoreCase) Then cantFacturasMax = 5 'Ruta Preferente
                    registros = UtileriasBuzon.cfdDAL.cantFacturasGlobalesEnProceso(infoServ.ConexionBD, rfc.Rfc)
                    If registros >= cantFacturasMax Then
                        Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.PendientesGlobales, strTipoDocto, numFolio.ToString(), False, "Se están procesando " & registros.ToString & " Facturas Globales, se deja pendiente para su procesamiento posterior...", rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.Ninguno, Nothing, rfc.Rfc)
                        Exit Sub
                    End If
                End If   'If boolFoliosConsumidosPorCantConceptos Then

                ' Builds doc and Comp33 from the layout with the given midpoint rounding; no folio
                ' has been assigned yet, so a failure here does not set cancela.
                If Not UtileriasBuzon.csUtilsLayout.generaCfdi3_3(pRutaLayout, doc, Comp33, strError,
                              infoCFDadicional, rfc, infoServ, addenda, regBE, facturador, serieaux, pTipoRedondeo) Then
                    Throw New Exception(strError)
                End If

                ' Cleared so a message left by generaCfdi3_3 is not mistaken for a folio error
                ' below.
                strError = ""

                If Not timbrador = enTimbrador.FacturadorWeb Then

                    'Obtención de Folio según modo de timbrado
                    If rfc.Series Then
                        ' numFolio is overwritten here; in the other branch the layout's folio is
                        ' only an input to verificaCantidadERP.
                        numFolio = serieaux.obtenFolioLocal(infoServ.ConexionBD, infoServ.MySettingsRuta, strError)
                    Else 'CRV.  Obtiene folio desde el Timbrador.  Ej. Desde WS Bralador
                        numFolio = serieaux.verificaCantidadERP(numFolio, infoServ.ConexionBD, infoServ.MySettingsRuta, strError)
                    End If

                    ' Folio messages are only logged; whether processing stops depends only on
                    ' numFolio.
                    If Not String.IsNullOrEmpty(strError.Trim) Then
                        Call writeLog(strError)
                    End If

                    ' A zero or negative folio means none was obtained; the layout goes to
                    ' Erroneos and cancela stays False, so the final stop is not triggered.
                    If numFolio <= 0 Then
                        Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString, False,
                                  "No se obtuvio Folio válido desde el WS Bralador. Favor de contactar al administrador del Sistema", rfc.CreaTxtResp)
                        Exit Sub
                    Else
                        ' The folio goes into both forms: Comp33 feeds naming and DB storage, doc
                        ' is what gets sealed; a failed attribute update sets cancela because the
                        ' folio is already taken.
                        Comp33.Folio = numFolio.ToString

                        If Not SAT2017.UtilsXml.actualizaAtributoEnCFDI(doc, "cfdi", "Comprobante", "Folio", numFolio.ToString()) Then
                            cancela = True
                            Throw New Exception("No se actualizó el CFDI 3.3 con el valor del Folio obtenido.")
                        End If

                        'Generar Sello del Comprobante
                        ret = SAT2017.UtilsXml.sellaComprobante33(doc, serieaux.rutaCert, serieaux.rutaKey, serieaux.pwd, False, infoServ.RutaXsdCfdi3_3, infoServ.RutaXsltCfdi3_3, infoServ.RutaOpenssl, Comp33)
                        ' ret carries the sealed XML, the cadena original and error details; a
                        ' failed seal sets cancela and moves the layout directly instead of
                        ' throwing, so the catch block is skipped.
                        If Not ret.EstaSellado Then
                            cancela = True
                            Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString, False,
                                  String.Format("No se obtuvo el Sello Digital: {0}-{1}", ret.ErrorCodigo, ret.ErrorDetalle), rfc.CreaTxtResp)
                        Else
                            infoCFDadicional.CadenaOriginal = ret.CadenaOriginal
                            ' The hash of the cadena original is kept in infoCFDadicional.Hash;
                            ' timbraCfdi33_Bralador sends it with GetTimbre and uses it with
                            ' GetXML to recover a stamp later.
                            infoCFDadicional.Hash = GetHash256(ret.CadenaOriginal)
                            Call writeLog(infoCFDadicional.Hash)
                            ' strFolio is the base name for the final XML, PDF and TXT; an empty
                            ' name is a failure after the folio was consumed, so cancela is set.
                            strFolio = csUtBuzones.formaNombreCFDI(Comp33, infoCFDadicional, pRutaLayout, rfc.CreaTxtResp)

                            If strFolio = "" Then
                                cancela = True
                                Throw New Exception("No se pudo calcular el nombre asignado al cfdi")
                            End If
                            ' Target folder for the finished files, chosen by document type,
                            ' emitter RFC, serie and date.
                            rutaCfdi = csUtBuzones.getRutaCompletaSubFolderEntrada(infoCFDadicional.TipoDocumento, Comp33.Emisor.Rfc, Comp33.Serie, Comp33.Fecha)
                            strError = ""
                            ' Returns the new record id; 0 means the insert failed and strError
                            ' holds the reason.
                            registros = m_xmlGen.almacenaCFDI33enBD(strError, conexionBD(), Comp33, infoCFDadicional)

                            If registros = 0 Then
                                cancela = True
                                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString, False,
                                                                   String.Format("Error al guardar el CFDI {0}: {1}", strFolio, strError), rfc.CreaTxtResp)
                            Else
                                ' Fills the @SERIE@/@FOLIO@ markers of a Referencia724 addenda in
                                ' the sealed XML before the addenda is stored and the partial XML
                                ' is saved.
                                Me.actualizaFolioEnAddendaREFERENCIA724(ret.XML, Convert.ToInt64(Comp33.Folio), Comp33.Serie)
                                ' Only a document with exactly one cfdi:Addenda stores its
                                ' OuterXml; strAddenda then also drives the delivery flags.
                                If ret.XML.GetElementsByTagName("cfdi:Addenda").Count = 1 Then
                                    strAddenda = ret.XML.GetElementsByTagName("cfdi:Addenda")(0).OuterXml
                                    m_xmlGen.almacenaAddendaenBD(strAddenda, registros, conexionBD())
                                End If
                                ' Sets the delivery code and PDF-archive flag on the new record
                                ' from the addenda content and the receptor RFC.
                                Call actualizaInfoEnvioReceptorYResguardo(infoCFDadicional, strAddenda, rfc, registros, Comp33.Receptor.Rfc)

                                Call writeLog("CFDI 3.3 " & strFolio & " almacenado en la BD.")
                                ' The partial XML is saved as <id>.xml in the XmlParcial folder of
                                ' Entrada; timbraCfdi33_Bralador reloads it by that id, on later
                                ' retries as well. Example: id 4521 gives 4521.xml.
                                ret.XML.Save(IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.XmlParcial), registros.ToString & ".xml"))
                                Call writeLog(String.Format("Guardando xml parcial del archivo {0} como {1}.xml ({2}.xml)", infoCFDadicional.NombreLayout, strFolio, registros))
                                ' The layout moves to the TxtParcial folder of Entrada;
                                ' procesaTimbradoBralador later finds it there by NombreLayout and
                                ' moves it to the final TXT folder.
                                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Entrada, "", "", False,
                                        "Se obtuvo un CFDI aun sin timbrar para el Layout", rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.TxtParcial)

                                If timbrador = enTimbrador.Bralador Then
                                    ' Stamping results, including deposits of global invoices and
                                    ' service errors, are handled inside timbraCfdi33_Bralador.
                                    Call timbraCfdi33_Bralador(rfc, infoEquipo, strSerieLayout, registros, numFolio, infoCFDadicional, rutaCfdi, strFolio, csUtBuzones.getMaximoConceptosMetodoNormal())
                                Else
                                    Throw New NotImplementedException("No se ha definido timbrado de 3.3 hacia EDICOM")
                                End If

                            End If  'If m_xmlGen.almacenaCFDI33enBD(strError, conexionBD(), Comp33, infoCFDadicional) = 0
                        End If  'If Not ret.EstaSellado Then
                    End If  'If numFolio <= 0 Then
                Else
                    Throw New NotImplementedException("No se ha definido timbrado de 3.3 hacia FACTURADOR WEB")
                End If

            Else  'If rfc.Rfc = demos.CfdiDemo Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString(), False,
                    "Con los RFC Demo solo se permite timbrar con bralador, por favor, verifique su timbrador.", rfc.CreaTxtResp)
            End If

        Catch ex As Exception
            ' Any exception above ends here: it is logged with its stack trace and the layout goes
            ' to Erroneos.
            Call writeLog("Ocurrió un error al procesar el Layout 3.3 localmente: " & ex.Message & vbCrLf & ex.StackTrace)
            ' Keeps rfc usable for CreaTxtResp if the layout reader left it Nothing; the new rfcBE
            ' then asks for no response TXT.
            If rfc Is Nothing Then
                rfc = New rfcBE
                rfc.CreaTxtResp = False
            End If
            ' Avoids repeating text when the exception was built from strError alone. Example:
            ' strError "X" with message "Error al obtener informacion de Layout: X" gives "X -
            ' Error al obtener informacion de Layout: X"; message "X" leaves "X".
            If strError <> ex.Message Then strError &= " - " & ex.Message
            Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, strSerieLayout, numFolio.ToString(), False,
                            strError, rfc.CreaTxtResp)
        End Try

        ' Runs only when a folio was assigned and cancela was set afterwards; the stop flag and
        ' observaciones, which names the layout file, are stored with modificaContinuar for the
        ' current config id and returned through the ByRef parameters.
        If numFolio > 0 And cancela Then
            continuarProcesando = False
            observaciones = String.Format("Se asignó folio al comprobante {0}, el cual no pudo facturarse", Path.GetFileName(pRutaLayout))
            Dim objConfigBD As New configDAL
            Call objConfigBD.modificaContinuar(csUtBuzones.getIdConfig(), continuarProcesando, observaciones, conexionBD())
        End If
    End Sub

    ''' <summary>
    ''' Sends the partial XML saved under idCFDI to Bralador, or recovers a stamp already requested,
    ''' and routes the result. Without recovery flags it stamps directly up to
    ''' cantMaxConceptosMetodoNormal concepts and deposits a global invoice above that.
    ''' recogeTimbreFacturaGlobal asks for the stamp of a deposited global invoice, and
    ''' recogeTimbreFacturaNormal asks again by hash. A stamp sets status A and continues in
    ''' procesaTimbradoBralador, a deposit records the request id, and errors go to
    ''' cachaErrorWebService.
    ''' </summary>
    Private Sub timbraCfdi33_Bralador(ByVal rfc As rfcBE, ByVal equipo As equipoBE, ByVal serie As String,
                                   ByVal idCFDI As Integer, ByVal folio As Int64,
                                   ByVal cfdiInfoAdic As UtileriasBuzon.csComprobanteInformacionAdicional,
                                   ByVal rutaSaveCFD As String, ByVal nombreArchivoCFD As String,
                                   ByVal cantMaxConceptosMetodoNormal As Integer,
                                   Optional recogeTimbreFacturaGlobal As Boolean = False,
                                   Optional recogeTimbreFacturaNormal As Boolean = False)

        ' Default route; replaced below for the demo RFC or for route PRFR.
        Dim WebServicesifei As New WSBralador.conectaWS(strRutaTimbradoCfdi)
        Dim esFacturaGlobal As Boolean
        Dim Update_XML As MemoryStream
        Dim respMsg As String
        Dim idPeticionFG As String
        Dim foliosConsumidos As Integer
        Dim pass As String
        Dim respuesta As WSBralador.ReturnTimbre
        Dim rfcCont As String
        Dim serieFG As String
        Dim objXml As New Xml.XmlDocument
        Dim strAddenda As String = ""
        Dim estado As Boolean

        respuesta = New WSBralador.ReturnTimbre()
        respMsg = ""
        idPeticionFG = ""
        esFacturaGlobal = False
        foliosConsumidos = 0
        ' serieFG, rfcCont and pass are what the service receives, and only the demo RFC replaces
        ' them; pass stays encrypted until each call decrypts it.
        serieFG = serie
        rfcCont = rfc.Rfc
        pass = rfc.Contrasena

        Try
            Dim local_CFDI_bd As New UtileriasBuzon.cfdDAL

            ' The demo RFC is sent on the demo route with fixed credentials, serie and equipment
            ' key; its password is encrypted with encriptaDefault so the same desencriptaDefault
            ' call below works unchanged.
            If rfc.Rfc = demos.CfdiDemo Then
                WebServicesifei = New WSBralador.conectaWS(demos.RutaCfdiDemo)
                rfcCont = "JGE080430LN8"
                pass = RijndaelSimple.encriptaDefault("DEMO_PASSWORD")
                serieFG = "A"
                equipo = New equipoBE With {.Clave = "DEMO_EQUIPO_CLAVE"}
            End If

            ' Route PRFR needs strRutaTimbradoCfdiPreferente; when that is empty no request is
            ' made, the record status is changed with cambiaStatusDeAaP and the method returns.
            If rfc.RutaFacturador.Equals("PRFR", StringComparison.InvariantCultureIgnoreCase) Then  'Ruta Preferente
                If strRutaTimbradoCfdiPreferente <> "" Then
                    WebServicesifei = New WSBralador.conectaWS(strRutaTimbradoCfdiPreferente)
                Else
                    Call clsConnBralador.writeLog(String.Format("El RFC <{0}> tiene configurado Servicio Preferente, pero no se encontró la ruta del servicio, se cambia estatus hasta encontrar la ruta... <{1}>",
                                                             rfc.Rfc, cfdiInfoAdic.NombreLayout))
                    local_CFDI_bd.cambiaStatusDeAaP(idCFDI, conexionBD())
                    Exit Sub
                End If
            End If

            ' Reloads the partial XML saved by procesaLayoutCfdi3_3 under idCFDI, so retries send
            ' the stored sealed document; a missing file raises an exception handled by the catch
            ' below.
            objXml.Load(Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.XmlParcial), idCFDI.ToString & ".xml"))

            ' Placeholders are filled only now that serie and folio are known, and only the first
            ' matching marker is applied. With serie A and folio 15: <Remision>temp</Remision>
            ' becomes " <Remision>A-15</Remision>", uniqueCreatorIdentification Temp becomes A15,
            ' INVOICE_NUMBER "Temp" becomes "15", and TEMP1/TEMP2 become A15 and 15. The xsi
            ' namespace declaration is stripped first.
            If objXml.GetElementsByTagName("cfdi:Addenda").Count = 1 Then
                strAddenda = objXml.GetElementsByTagName("cfdi:Addenda")(0).InnerXml
                strAddenda = strAddenda.Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
                If strAddenda.Contains("DSCargaRemisionProv") Then
                    strAddenda = strAddenda.Replace("<Remision>temp</Remision>",
                                                    " <Remision>" & serie & "-" & folio.ToString & "</Remision>")
                ElseIf strAddenda.Contains("requestForPayment") Then
                    strAddenda = strAddenda.Replace("<uniqueCreatorIdentification>Temp</uniqueCreatorIdentification>",
                                    "<uniqueCreatorIdentification>" & serie & folio.ToString & "</uniqueCreatorIdentification>")
                ElseIf strAddenda.Contains("ADD_HEADER") Then
                    strAddenda = strAddenda.Replace("INVOICE_NUMBER=""Temp""", "INVOICE_NUMBER=""" & folio.ToString & """")
                ElseIf strAddenda.Contains("TEMP1") Then
                    strAddenda = strAddenda.Replace("TEMP1", serie & folio.ToString)
                    strAddenda = strAddenda.Replace("TEMP2", folio.ToString)
                End If

                ' Assigning InnerXml reparses the edited text into the addenda node.
                objXml.GetElementsByTagName("cfdi:Addenda")(0).InnerXml = strAddenda
            End If

            ' Built after the addenda edits, so the service receives the filled addenda; the two
            ' recovery modes do not send it.
            Update_XML = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(objXml.OuterXml))

            ' Recovering a deposited global invoice uses the request id saved at deposit time and
            ' fills foliosConsumidos.
            If recogeTimbreFacturaGlobal Then
                respuesta = WebServicesifei.ObtenTimbreFacturaGlobalDepositada(rfcCont,
                                                RijndaelSimple.desencriptaDefault(pass),
                                                respMsg, cfdiInfoAdic.IdPeticonFG,
                                                foliosConsumidos)
            ElseIf recogeTimbreFacturaNormal Then
                ' Recovering a normal CFDI looks it up by the cadena original hash.
                respuesta = WebServicesifei.GetXML(rfcCont, RijndaelSimple.desencriptaDefault(pass), respMsg, cfdiInfoAdic.Hash)
            Else
                ' Example with a maximum of 500: 120 concepts are stamped at once with GetTimbre,
                ' while 800 are deposited as a global invoice whose stamp
                ' procesaRespuestasFacturasGlobalesDepositadas collects later.
                If cfdiInfoAdic.CantidadConceptos <= cantMaxConceptosMetodoNormal Then
                    esFacturaGlobal = False
                    respuesta = WebServicesifei.GetTimbre(rfcCont, RijndaelSimple.desencriptaDefault(pass),
                                                      respMsg, Update_XML,
                                                      idCFDI.ToString & ".xml", serieFG, equipo.Clave,
                                                      cfdiInfoAdic.Hash)
                Else
                    esFacturaGlobal = True
                    respuesta = WebServicesifei.DepositaFacturaGlobal(rfcCont, RijndaelSimple.desencriptaDefault(pass),
                                                                      respMsg, Update_XML,
                                                                      idCFDI.ToString & ".xml", serieFG, equipo.Clave)
                End If
            End If

            Call clsConnBralador.writeLog("Analizando respuesta de timbrado de CFDI ID " & idCFDI)
            ' A stamp is accepted from a direct send that was not a deposit, or from either
            ' recovery mode; a deposit answer falls to the next branch.
            If (esFacturaGlobal = False AndAlso respuesta.IsTimbrado = True) _
            OrElse (recogeTimbreFacturaGlobal And respuesta.IsTimbrado) _
            OrElse (recogeTimbreFacturaNormal And respuesta.IsTimbrado) Then

                writeLog("Timbrado Exitoso para la factura " + nombreArchivoCFD)
                ' Status A is set before the files are produced, so a later file error does not
                ' leave the record pending.
                local_CFDI_bd.cambiaStatus(idCFDI, conexionBD(), "A")
                Call clsConnBralador.writeLog("Se Cambio el Status de la factura a 'A' ")
                ' In recovery modes the stamp string in respuesta.Timbre is joined to the reloaded
                ' partial XML, and respuesta.Xml is replaced only when the seals match.
                If recogeTimbreFacturaGlobal Or recogeTimbreFacturaNormal Then
                    If integraTimbre11(respuesta.Timbre, objXml, respMsg) Then
                        respuesta.Xml = objXml
                    End If
                    If recogeTimbreFacturaGlobal Then
                        writeLog("Num. Folios Consumidos (Factura global): " & foliosConsumidos)
                        ' A recovered global stamp ends one global invoice in process, so one
                        ' layout of this RFC waiting in PendientesGlobales is released.
                        mueveFacturaGlobalPendienteAPendientes(rfc.Rfc)
                    End If
                End If

                If csUtBuzones.getUsaBitacora() Then
                    Call csUtilsBitacora.AlmacenaBitacoraTim(folio.ToString, serie)
                End If

                'Liberación de Layout 
                If IO.File.Exists(IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.XmlParcial), idCFDI.ToString & ".xml")) Then
                    IO.File.Delete(IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.XmlParcial), idCFDI.ToString & ".xml"))
                End If

                ' Real-estate documents get the application's CFDI\Contrato.txt merged into the
                ' stamped XML when that file exists; idPeticionFG is still empty at this point.
                If cfdiInfoAdic.TipoDocumento = Layout3_3.enTipoDocumento.Desarrollos_Inmobiliarios And IO.File.Exists(ApplicationPath() & "\CFDI\Contrato.txt") Then
                    Call XML.csUtilsXML.integraContrato(idPeticionFG, respuesta.Xml, ApplicationPath() & "\CFDI\Contrato.txt")
                End If
                ' foliosConsumidos stays 0 unless global recovery filled it;
                ' procesaTimbradoBralador records it only when it is above 1.
                Call procesaTimbradoBralador(respuesta.Xml, idCFDI, cfdiInfoAdic, rutaSaveCFD, nombreArchivoCFD, rfc, serie, foliosConsumidos)

            ElseIf esFacturaGlobal = True AndAlso respuesta.FacturaGlobalDepositada = True Then

                ' Records the deposit with concept count, time and the service request id;
                ' procesaRespuestasFacturasGlobalesDepositadas later asks for the stamp.
                If UtileriasBuzon.cfdDAL.actualizaStatusDepositadoFacturaGlobal(csUtilsServicio.conexionBD(), cfdiInfoAdic.CantidadConceptos, DateTime.Now, idCFDI, respuesta.IdPeticionFacturaGlobal) Then
                    Call clsConnBralador.writeLog("Se cambio correctamente el estado <Depositado> de la Factura Global, se recuperará el timbre mas tarde.")
                Else
                    Call clsConnBralador.writeLog("No se pudo cambiar el status <Depositado> a la Factura Global con id " & idCFDI)
                End If
            Else
                ' Failed global recovery: 1013 waits for the next cycle without reporting, while
                ' 1006 marks the record invalid and still reports the error.
                If recogeTimbreFacturaGlobal AndAlso respuesta.IsTimbrado = False Then
                    If respuesta.CodigoError = "1013" Then
                        'No hay timbre aún. Se espera al siguiente ciclo, pero antes, se actualiza la fecha de su última consulta
                        Call UtileriasBuzon.cfdDAL.actualizaFechaUltimaPeticionTimbreFacturaGlobal(csUtilsServicio.conexionBD(), DateTime.Now, idCFDI)
                        writeLog("Aun no se encontró timbre para Factura Global " & idCFDI.ToString & ". Se intentará nuevamente en el siguiente ciclo...")
                        Exit Sub
                    ElseIf respuesta.CodigoError = "1006" Then
                        'Las facturas se cambian a Status I <INVALIDO>
                        Call local_CFDI_bd.cambiaStatus(idCFDI, conexionBD(), "I")
                        writeLog("El timbrador respondió con error " & "1006 <Comprobante no encontrado> para el CFDI " & idCFDI.ToString & ".  Se cambia su status a I <INVALIDO>.")
                    End If

                    ' estado is reset before cachaErrorWebService; if it ends True, the next
                    ' waiting global layout of this RFC is released.
                    estado = False
                    writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " & respuesta.CodigoError & " - " & respuesta.ErrorDetalle)
                    Call cachaErrorWebService(respuesta.CodigoError, idCFDI, cfdiInfoAdic.TipoDocumento, csUtBuzones.getUsaBitacora(), rfc.CreaTxtResp, csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.Ninguno), csUtBuzones.strRutaTxtResultEspecifAddenda, estado)
                    If estado Then mueveFacturaGlobalPendienteAPendientes(rfc.Rfc)
                Else
                    writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " + respuesta.CodigoError + " - " + respuesta.ErrorDetalle)
                    ' For error 1011, the text after the last colon of ErrorDetalle is read as the
                    ' concept maximum. Example: "...: 300" gives 300; if that differs from
                    ' cantMaxConceptosMetodoNormal, the stored maximum changes and later CFDI
                    ' choose stamping or deposit by the new limit.
                    If respuesta.CodigoError = "1011" Then
                        If respuesta.ErrorDetalle.LastIndexOf(":") > -1 Then
                            Dim andamioCantConceptos As String = respuesta.ErrorDetalle.Substring(respuesta.ErrorDetalle.LastIndexOf(":") + 1)
                            If IsNumeric(andamioCantConceptos) Then
                                If cantMaxConceptosMetodoNormal <> Convert.ToInt32(andamioCantConceptos) Then
                                    configDAL.actualizaMaximoConceptosMetodoNormal(Convert.ToInt32(andamioCantConceptos), conexionBD())
                                    Call clsConnBralador.writeLog("Se actualizó el máximo de conceptos para Factura normal a " & andamioCantConceptos)
                                End If
                            End If
                        End If
                    End If

                    Call cachaErrorWebService(respuesta.CodigoError, idCFDI, cfdiInfoAdic.TipoDocumento, csUtBuzones.getUsaBitacora(), rfc.CreaTxtResp, csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.Ninguno), csUtBuzones.strRutaTxtResultEspecifAddenda, estado)
                End If

            End If
        Catch ex As Exception
            ' respMsg, which the service call may have filled, is passed to cachaErrorWebService
            ' in place of an error code.
            writeLog("Ocurrio el siguiente error al enviar al web service de BRALADOR:  " + ex.Message)
            estado = False
            Call cachaErrorWebService(respMsg, idCFDI, cfdiInfoAdic.TipoDocumento, csUtBuzones.getUsaBitacora(), rfc.CreaTxtResp, csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.Ninguno), csUtBuzones.strRutaTxtResultEspecifAddenda, estado)
        Finally
            respMsg = Nothing
            WebServicesifei = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Moves only the first .txt found in PendientesGlobales\&lt;RFC&gt; to Pendientes, so each
    ''' freed slot releases one layout; GetFiles gives no guaranteed order, and a missing subfolder
    ''' does nothing.
    ''' </summary>
    Private Sub mueveFacturaGlobalPendienteAPendientes(ByVal strRfcEmi As String)
        Dim rutaSubFolder As String = IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.PendientesGlobales, csUtilsBuzones.tipoArchivoEntrada.Ninguno), strRfcEmi)
        If IO.Directory.Exists(rutaSubFolder) Then
            Dim dinfo As DirectoryInfo = New DirectoryInfo(rutaSubFolder)
            For Each fiTemp As FileInfo In dinfo.GetFiles("*.txt")
                csUtBuzones.mueveLayoutABuzon(fiTemp.FullName, csUtilsBuzones.tipoBuzon.Pendientes, "", "", False, "Para su procesamiento por liberación de timbrado de facturas globales depositadas...")
                Exit For   'Solo se procesan de uno en uno...
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finishes a stamped CFDI. It checks the TimbreFiscalDigital against its XSD and compares its
    ''' SelloCFD with the Comprobante Sello. It then stores the stamp, moves the layout from
    ''' TxtParcial to the final TXT folder, saves the XML and any _AMC71 variant, exports the PDF,
    ''' writes response files and prints. A failed check logs and returns before any file is
    ''' produced; exceptions are only logged.
    ''' </summary>
    Public Sub procesaTimbradoBralador(ByVal xml As XmlDocument, ByVal idCfdi As Integer,
                                     ByVal cfdiInfoAdic As UtileriasBuzon.csComprobanteInformacionAdicional,
                                     ByVal rutaSaveCFD As String, ByVal nombreArchivo As String,
                                     ByVal rfc As UtileriasBuzon.rfcBE, ByVal serie As String,
                                     ByVal foliosConsumidos As Integer)
        'Aquí se toma el xml que viene con TimbreFiscalDigital y se vuelve a instanciar para tomar sus propiedades
        Dim utileria33 As New csUtilsCFDI2
        Dim selloTfd As String = ""
        Dim nodoTimbre As XmlNode
        Dim xmlNsm As XmlNamespaceManager
        Dim selloCfd As String = ""
        Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim msgResult As String
        Dim nomCopiaPDF As String
        Dim arcPDF As String
        Dim arcXML As String
        Dim rutaReporte As String
        Dim rutaLogo As String
        Dim rutaXslt As String

        ' Points to where procesaLayoutCfdi3_3 left the layout, under its original layout name.
        Dim archivoTXT As String = IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.TxtParcial), cfdiInfoAdic.NombreLayout)

        msgResult = ""

        ' Files under rutaSaveCFD: XML\<name>.xml, PDF\<name>.pdf and, for one RFC,
        ' PDF\<name>_Copia.pdf.
        arcXML = IO.Path.Combine(rutaSaveCFD, String.Format("XML\{0}.xml", nombreArchivo))
        arcPDF = IO.Path.Combine(rutaSaveCFD, String.Format("PDF\{0}.pdf", nombreArchivo))
        nomCopiaPDF = IO.Path.Combine(rutaSaveCFD, String.Format("PDF\{0}_Copia.pdf", nombreArchivo))
        rutaReporte = IO.Path.Combine(ApplicationPath(), "Reportes\cfdiCarta.rpt")
        ' The trailing backslash is enforced because rutaLogo is used as a folder prefix.
        rutaLogo = IO.Path.Combine(ApplicationPath(), "Reportes\")
        If (Not rutaLogo.EndsWith("\")) Then
            rutaLogo = rutaLogo & "\"
        End If
        ' XSLT for the TFD 1.1 original string, passed to the PDF generator.
        rutaXslt = IO.Path.Combine(ApplicationPath(), "CFDI\XsltSat\3_3\cadenaoriginal_TFD_1_1.xslt")

        Dim tipoDocumento As String = ""
        Dim regimen As String = ""

        Try

            ' Binds the prefixes to the CFDI 3 and TimbreFiscalDigital namespaces, so the XPath
            ' matches whatever prefixes the file uses.
            xmlNsm = New XmlNamespaceManager(xml.NameTable)
            xmlNsm.AddNamespace("tfd", "http://www.sat.gob.mx/TimbreFiscalDigital")
            xmlNsm.AddNamespace("cfdi", "http://www.sat.gob.mx/cfd/3")
            nodoTimbre = xml.DocumentElement.SelectSingleNode("/cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital", xmlNsm)

            If Not nodoTimbre Is Nothing Then
                ' The stamp is checked against infoServ.RutaXsdTimbre; an invalid stamp stops
                ' processing before anything is stored.
                If Not utileria33.IsTimbreValido_11(nodoTimbre.OuterXml, infoServ.RutaXsdTimbre) Then
                    writeLog("El timbre no es valido para el archivo")
                    Return
                End If
                selloTfd = xml.DocumentElement.Attributes("Sello").Value
                selloCfd = nodoTimbre.Attributes("SelloCFD").Value
                ' Both seals must be non-empty and equal; a missing Sello or SelloCFD attribute
                ' throws and is logged by the catch.
                If selloTfd <> "" And selloCfd <> "" AndAlso selloTfd = selloCfd Then 'Se agrega insercion de timbre fiscal
                    'Hay correspondencia de sellos. Por tanto, se puede generar el reporte.
                    If Not utileria33.insertaTimbre11EnBD(nodoTimbre.OuterXml, msgResult, idCfdi, xml, csUtilsServicio.conexionBD()) Then
                        writeLog("Hubo un problema al guardar el timbre en la base de datos: " & msgResult)
                    Else
                        ' More than one consumed folio is recorded per RFC, serie and CFDI
                        ' together with the stamping date and concept count.
                        If foliosConsumidos > 1 Then
                            If UtileriasBuzon.serieDAL.almacenaFoliosConsumidosPorFacturaGlobal(rfc.Rfc, serie, idCfdi, foliosConsumidos, nodoTimbre.Attributes("FechaTimbrado").Value.ToString, cfdiInfoAdic.CantidadConceptos, csUtilsServicio.conexionBD()) Then
                                writeLog("Actualizado el consumo de folios por factura global en catálogo de series.")
                            Else
                                writeLog("Error: No se pudo actualizar el consumo de folios por factura global!!")
                            End If
                        End If
                    End If

                    ' The layout leaves TxtParcial for the TXT folder next to the final XML and
                    ' PDF.
                    csUtBuzones.mueveLayoutABuzonEntradaFinal(archivoTXT, IO.Path.Combine(rutaSaveCFD, "TXT"), "Se ha generado correctamente el CFDI 3.3", "Procesado, timbrado")
                    xml.Save(arcXML)
                    'Genera un segundo xml adicional de otro parner del SP
                    Call procesaXmlAddendaItalianaYAmc71(xml, arcXML)
                    ' Deletes the partial XML again; File.Delete does not throw when the file is
                    ' already gone.
                    IO.File.Delete(IO.Path.Combine(csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.XmlParcial), String.Format("{0}.xml", idCfdi)))
                    writeLog("Procesado, timbrado, moviendo archivo: " & nombreArchivo & ".xml")

                    ' regimen and tipoDocumento go through obtenDatosBdPDF before generaPdfCFDI_33
                    ' uses them.
                    csUtilsPdf33.obtenDatosBdPDF(idCfdi, regimen, tipoDocumento, "3.3", infoServ.MySettingsRuta, rfc.Rfc)

                    Console.WriteLine(String.Format("{0:dd-MM-yyyy HH:mm:ss} Por iniciar carga de dataset", Date.Now))
                    ' Returns Nothing on failure, with the reason in msgResult.
                    report = csUtilsPdf.generaPdfCFDI_33(arcXML, xml, msgResult, rutaReporte, rutaLogo, rutaXslt, cfdiInfoAdic.getStringTipoDocto, regimen, tipoDocumento, rfc, csUtilsServicio.conexionBDCatalogosSAT(), cfdiInfoAdic, csUtilsServicio.conexionBD())
                    Console.WriteLine(String.Format("{0:dd-MM-yyyy HH:mm:ss} Dataset cargado", Date.Now))

                    If report Is Nothing Then
                        writeLog(msgResult)
                    Else
                        writeLog("Se cargo correctamente el reporte para: " & arcXML)

                        ' The PDF folder is created when missing.
                        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(arcPDF)) Then
                            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(arcPDF))
                        End If
                        Console.WriteLine(String.Format("{0:dd-MM-yyyy HH:mm:ss} Por exportar a pdf", Date.Now))
                        report.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, arcPDF)
                        Console.WriteLine(String.Format("{0:dd-MM-yyyy HH:mm:ss} Pdf exportado", Date.Now))
                        writeLog("Pdf generado para el CFDI " & arcXML)

                        ' A second copy of the PDF is exported only for this one RFC.
                        If rfc.Rfc = "MOPL700101AB2" Then
                            report.ExportToDisk(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat, nomCopiaPDF)
                            writeLog("Copia de Pdf generado para el CFDI " & arcXML)
                        End If

                        ' Response files depend on CreaTxtResp and go to the TxtRespuesta folder
                        ' of Entrada.
                        csUtilsArchivoRespuesta.procesaArchivosDeRespuesta(rfc.CreaTxtResp, xml, arcXML, arcPDF, idCfdi, csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.TxtRespuesta))
                        ' Printer and copies come from the addenda; the report is closed and
                        ' disposed only in this branch.
                        Call imprimeReporte(rfc.ImprimeReporte, xml.GetElementsByTagName("cfdi:Addenda"), rfc.Rfc, report, arcXML)
                        report.Close()
                        report.Dispose()

                    End If
                Else
                    writeLog("No hay correspondencia entre los sellos del Cfdi y el Timbre")
                End If
            Else
                writeLog("No se pudo encontrar el timbreFiscalDigital para su validacion y correspondencia de sellos.!")
            End If
        Catch ex As Exception
            writeLog("Ocurrio el siguiente error al recoger timbrado: " + ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Saves an extra copy of the final XML when its single addenda holds both an Italiana and a
    ''' requestForPayment child. The copy drops Italiana and si:Encabezado and is saved with _AMC71
    ''' added to the name. It works on a reparsed copy, so xmlOrig and the file already saved stay
    ''' unchanged. Example: ...\XML\A15.xml gives ...\XML\A15_AMC71.xml.
    ''' </summary>
    Private Sub procesaXmlAddendaItalianaYAmc71(ByVal xmlOrig As XmlDocument, ByVal rutaXml As String)
        Dim docNva As New XmlDocument
        docNva.LoadXml(xmlOrig.OuterXml)
        If docNva.GetElementsByTagName("cfdi:Addenda").Count = 1 Then
            Dim tieneItaliana As Boolean = False
            Dim tieneRequestForPayment As Boolean = False
            For Each nodoHijo As XmlNode In docNva.GetElementsByTagName("cfdi:Addenda")(0)
                If nodoHijo.Name = "Italiana" Then
                    tieneItaliana = True
                    Exit For
                End If
            Next

            For Each nodoHijo As XmlNode In docNva.GetElementsByTagName("cfdi:Addenda")(0)
                If nodoHijo.Name = "requestForPayment" Then
                    tieneRequestForPayment = True
                    Exit For
                End If
            Next

            If tieneItaliana And tieneRequestForPayment Then
                docNva.GetElementsByTagName("cfdi:Addenda")(0).RemoveChild(docNva.GetElementsByTagName("cfdi:Addenda")(0)("Italiana"))
                docNva.GetElementsByTagName("cfdi:Addenda")(0).RemoveChild(docNva.GetElementsByTagName("cfdi:Addenda")(0)("si:Encabezado"))
                docNva.Save(rutaXml.Replace(".xml", "_AMC71.xml"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints only when boolImprime is set. It starts from the default printer and one copy, then
    ''' reads Impresora and Copias from the first child of the first addenda. An empty Impresora
    ''' keeps the default printer, except for real-estate RFCs, where the empty name skips printing.
    ''' Print errors are only logged.
    ''' </summary>
    Private Sub imprimeReporte(ByVal boolImprime As Boolean, ByVal nodelistImpAddenda As XmlNodeList, ByVal rfc As String, ByVal reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal rutaXml As String)

        If boolImprime Then
            Dim printSettings As New System.Drawing.Printing.PrinterSettings
            Dim impresora As String = printSettings.PrinterName
            Dim copias As Integer = 1
            Try
                If Not nodelistImpAddenda Is Nothing Then
                    ' With no addenda, XmlNodeList item 0 is Nothing, so the default printer and
                    ' one copy apply.
                    If Not nodelistImpAddenda(0) Is Nothing Then
                        If Not nodelistImpAddenda(0).ChildNodes(0).Attributes("Impresora") Is Nothing Then
                            If nodelistImpAddenda(0).ChildNodes(0).Attributes("Impresora").Value <> "" Then
                                impresora = nodelistImpAddenda(0).ChildNodes(0).Attributes("Impresora").Value
                            ElseIf csUtilsPersonalizaciones.esRfcDeInmobiliaria(rfc) Then
                                impresora = "" 'Desarrollos inmobiliarios
                            End If
                        End If
                    End If
                End If

                If impresora <> "" Then
                    reporte.PrintOptions.PrinterName = impresora
                    writeLog("Impresora ..." & impresora)

                    If Not nodelistImpAddenda(0) Is Nothing Then
                        If Not nodelistImpAddenda(0).ChildNodes(0).Attributes("Copias") Is Nothing Then
                            If nodelistImpAddenda(0).ChildNodes(0).Attributes("Copias").Value <> "" Then
                                copias = Convert.ToInt32(nodelistImpAddenda(0).ChildNodes(0).Attributes("Copias").Value)
                            End If
                        End If
                    End If

                    ' Each pass prints one copy of all pages (start and end page 0), so Copias
                    ' sets the repetitions. Example: Copias "3" gives three print calls.
                    For x As Integer = 1 To copias
                        reporte.PrintToPrinter(1, False, 0, 0)
                        writeLog("Factura Impresa....!!!")
                    Next
                End If
            Catch ex As Exception
                Call writeLog("Ocurrio el siguiente error al imprimir comprobante: " & rutaXml & " " + ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores a delivery code and a PDF-archive flag with the record. The code is N by default, P
    ''' when FTP is used, S or D by addenda marker strings, and H for one receptor with
    ''' requestForPayment; later checks override earlier ones. Example: FTP plus a
    ''' DSCargaRemisionProv addenda gives S. resguardoPDF becomes P when rfc.ResguardoPDF is set.
    ''' </summary>
    Private Sub actualizaInfoEnvioReceptorYResguardo(ByVal cfdiInfoAdic As UtileriasBuzon.csComprobanteInformacionAdicional,
                                     ByVal addenda As String, ByVal rfc As rfcBE, ByVal idCFDI As Integer,
                                     ByVal rfcReceptor As String)
        Dim envio As String = "N"   'No se envía por defecto
        Dim resguardoPDF As String = "N"
        Dim bdCFDI As New cfdDAL

        If cfdiInfoAdic.UsaFTP Then envio = "P"
        If addenda.Contains("DSCargaRemisionProv") Then
            envio = "S"
        ElseIf addenda.Contains("Diconsa") Then
            envio = "D"
        End If

        If rfcReceptor = "SIH9511279T7" AndAlso addenda.Contains("requestForPayment") Then envio = "H"
        If rfc.ResguardoPDF Then resguardoPDF = "P"   'Por defecto, no se manda PDF físico

        ' A failed update is only logged; the CFDI continues to stamping.
        If Not bdCFDI.actualizaEnvio(envio, resguardoPDF, idCFDI, conexionBD()) Then
            Call writeLog("No se lograron actualizar los status de Envío.")
        End If
    End Sub

    Private Sub actualizaFolioEnAddendaREFERENCIA724(ByRef xml As XmlDocument, ByVal folio As Int64, ByVal serie As String)
        If xml.GetElementsByTagName("cfdi:Addenda").Count = 1 Then
            Dim nodAddenda As XmlNode
            For Each nodAddenda In xml.GetElementsByTagName("cfdi:Addenda")(0)
                If nodAddenda.Name = "add724:Referencia724" Then
                    Dim ReferAtributo As XmlAttribute = nodAddenda.Attributes("Referencia")
                    If ReferAtributo.Value.Contains("@SERIE@") Then
                        ReferAtributo.Value = ReferAtributo.Value.Replace("@SERIE@", serie)
                    End If
                    If Not ReferAtributo.Value.EndsWith("@FOLIO@") Then
                        Exit For
                    End If
                    ReferAtributo.Value = ReferAtributo.Value.Replace("@FOLIO@", folio.ToString)
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Polls records in status D and asks Bralador for their global-invoice stamps. A record is
    ''' queried no earlier than 5 minutes after deposit and not within 30 seconds of its last query.
    ''' Example: deposited at 10:00, it is skipped at 10:04; at 10:06 with a last query at 10:05:50
    ''' it waits until 10:06:20. An exception stops the remaining rows.
    ''' </summary>
    Public Sub procesaRespuestasFacturasGlobalesDepositadas()
        Dim tablaDeDeposiados As New DataTable
        Dim infoEquipo As New equipoBE
        Dim equipoData As New equipoDAL
        Dim bdCFDI As New UtileriasBuzon.cfdDAL
        Dim infoRfc As New rfcBE
        Dim infoRfcData As New rfcDAL


        Try
            tablaDeDeposiados = bdCFDI.getCFDIsForTimbre("D", infoServ.ConexionBD)
            infoEquipo = equipoData.getEquipo(infoServ.ConexionBD)
            Dim drDeposito As DataRow
            For Each drDeposito In tablaDeDeposiados.Rows
                If Convert.ToDateTime(drDeposito("fechaDepositado")).AddMinutes(5) <= DateTime.Now Then
                    ' Nothing or DBNull means the record was never queried, so only the 5-minute
                    ' rule applies.
                    If Not drDeposito("fechaUltimaConsultaObtenerTimbre") Is Nothing AndAlso Not IsDBNull(drDeposito("fechaUltimaConsultaObtenerTimbre")) Then
                        If Convert.ToDateTime(drDeposito("fechaUltimaConsultaObtenerTimbre")).AddSeconds(30) > DateTime.Now Then
                            Continue For
                        End If
                    End If

                    Dim infoCFDadicional As New UtileriasBuzon.csComprobanteInformacionAdicional
                    Dim rutaCfdi As String = "" 'Ruta donde se almacenará el archivo con Cfd procesado en el CRV
                    Dim strFolio As String = ""
                    Dim comp33 As SAT2017.Version3_3.Comprobante

                    ' RFC settings are read per row, since rows may belong to different emitters.
                    infoRfc = infoRfcData.getRFCByRFC(drDeposito("RfcCont").ToString(), infoServ.ConexionBD)

                    ' Rebuilds from the row the additional data that stamping and naming read,
                    ' including idPeticion for the recovery call.
                    infoCFDadicional.NombreLayout = drDeposito("NombreArchivo").ToString()
                    infoCFDadicional.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(drDeposito("TipoDocto").ToString())
                    infoCFDadicional.MotivoDescuento = drDeposito("motivoDescuento").ToString()
                    infoCFDadicional.NumeroCuenta = drDeposito("NumCtaPago").ToString()
                    infoCFDadicional.EmisorDomicilioFiscal = drDeposito("DFCont").ToString()
                    infoCFDadicional.EmisorExpedidoEn = drDeposito("EEEmisor").ToString()
                    infoCFDadicional.ReceptorDomicilio = drDeposito("RECliente").ToString()
                    infoCFDadicional.CantidadConceptos = Convert.ToInt32(drDeposito("cantConceptos"))
                    infoCFDadicional.Hash = drDeposito("Hash").ToString()
                    infoCFDadicional.IdPeticonFG = drDeposito("idPeticion").ToString()
                    rutaCfdi = csUtBuzones.getRutaCompletaSubFolderEntrada(infoCFDadicional.TipoDocumento, infoRfc.Rfc, drDeposito("Serie").ToString(), Convert.ToDateTime(drDeposito("Fecha")))
                    ' A partial Comprobante with Serie, Folio, Fecha and emitter RFC, built to
                    ' feed formaNombreCFDI; an empty Serie stays unset.
                    comp33 = New SAT2017.Version3_3.Comprobante
                    If drDeposito("Serie").ToString <> "" Then
                        comp33.Serie = drDeposito("Serie").ToString
                    End If
                    comp33.Folio = drDeposito("Folio").ToString
                    comp33.Fecha = Convert.ToDateTime(drDeposito("Fecha"))
                    comp33.Emisor = New SAT2017.Version3_3.ComprobanteEmisor
                    comp33.Emisor.Rfc = infoRfc.Rfc
                    strFolio = csUtBuzones.formaNombreCFDI(comp33, infoCFDadicional, infoCFDadicional.NombreLayout, infoRfc.CreaTxtResp)

                    ' Runs in global recovery mode, so no CFDI is resent; the result handling in
                    ' timbraCfdi33_Bralador sets the next status.
                    timbraCfdi33_Bralador(infoRfc, infoEquipo, drDeposito("Serie").ToString(),
                                       Convert.ToInt32(drDeposito("IdCFDFacturas")), Convert.ToInt64(drDeposito("Folio")),
                                       infoCFDadicional, rutaCfdi, strFolio, csUtBuzones.getMaximoConceptosMetodoNormal(),
                                       recogeTimbreFacturaGlobal:=True)

                End If

            Next

        Catch ex As Exception
            Call writeLog("Ocurrio el siguiente error al procesar las respuestas de las Facturas Globales Depositadas:  " + ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Joins a stamp XML string to a CFDI document and reports whether the seals match. It finds or
    ''' creates cfdi:Complemento before any cfdi:Addenda, parses the stamp as a fragment with xsi
    ''' predeclared, and makes it the first child of Complemento. True means both seals are
    ''' non-empty and equal; messages are appended to pResMsg. The stamp is inserted before the
    ''' comparison, so a False result leaves it in xmlCfdi.
    ''' </summary>
    Private Function integraTimbre11(ByVal timbre As String, ByRef xmlCfdi As Xml.XmlDocument, ByRef pResMsg As String) As Boolean
        Dim nodoComplemento As Xml.XmlNode
        Dim nodoAddenda As Xml.XmlNode
        Dim nodoTimbre As Xml.XmlNode
        Dim xmlNsm As Xml.XmlNamespaceManager
        Dim boolSellosCorresponden As Boolean = False
        Dim selloCfdi As String = ""
        Dim selloTimbre As String = ""

        Try
            xmlNsm = New Xml.XmlNamespaceManager(xmlCfdi.NameTable)
            xmlNsm.AddNamespace("cfdi", "http://www.sat.gob.mx/cfd/3")
            xmlNsm.AddNamespace("implocal", "http://www.sat.gob.mx/implocal")
            xmlNsm.AddNamespace("tfd", "http://www.sat.gob.mx/TimbreFiscalDigital")

            ' Paths are relative to the root, so only direct children named cfdi:Complemento or
            ' cfdi:Addenda are found.
            nodoComplemento = xmlCfdi.DocumentElement.SelectSingleNode("cfdi:Complemento", xmlNsm)
            nodoAddenda = xmlCfdi.DocumentElement.SelectSingleNode("cfdi:Addenda", xmlNsm)

            If nodoComplemento Is Nothing Then
                ' A new Complemento must precede the Addenda in CFDI element order, hence
                ' InsertBefore when an addenda exists.
                nodoComplemento = xmlCfdi.CreateNode(Xml.XmlNodeType.Element, "cfdi", "Complemento", "http://www.sat.gob.mx/cfd/3")
                If nodoAddenda Is Nothing Then
                    xmlCfdi.DocumentElement.AppendChild(nodoComplemento)
                Else
                    xmlCfdi.DocumentElement.InsertBefore(nodoComplemento, nodoAddenda)
                End If
            End If

            'Genera el nodo de timbre para su integracion dentro del CFD
            Dim nameT As New NameTable
            Dim nsM As New XmlNamespaceManager(nameT)
            nsM.AddNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance")
            ' The parser context lets the fragment use the xsi prefix without declaring it;
            ' ReadNode creates the node owned by xmlCfdi so it can be inserted there.
            Dim contextoParser As New Xml.XmlParserContext(Nothing, nsM, Nothing, Xml.XmlSpace.None)
            Dim settings As New Xml.XmlReaderSettings()
            settings.ConformanceLevel = Xml.ConformanceLevel.Fragment
            Dim xmlRTrasnf As Xml.XmlReader = Xml.XmlReader.Create(New IO.StringReader(timbre), settings, contextoParser)
            nodoTimbre = xmlCfdi.ReadNode(xmlRTrasnf)

            nodoComplemento.PrependChild(nodoTimbre)

            selloCfdi = xmlCfdi.DocumentElement.Attributes("Sello").Value
            selloTimbre = nodoTimbre.Attributes("SelloCFD").Value

            If selloCfdi <> "" And selloTimbre <> "" AndAlso selloCfdi = selloTimbre Then
                boolSellosCorresponden = True
            Else
                pResMsg += "No es posible integrar el timbre al CFDI: No hay correspondencia entre los sellos." & vbCrLf
            End If

            integraTimbre11 = boolSellosCorresponden
        Catch ex As Exception
            pResMsg += ex.Message & vbCrLf
            integraTimbre11 = False
        End Try
    End Function

    ''' <summary>
    ''' Retries the 3.3 records in status P. For each it rebuilds the data stamping needs from the
    ''' row, computes the file name and calls timbraCfdi33_Bralador. Rows with CodError 307 are not
    ''' resent; their stamp is recovered by hash instead. An exception stops the remaining rows.
    ''' </summary>
    Public Sub enviaCfdisPendientes()
        Dim tablaDeCFDISPendientes As New DataTable
        Dim infoEquipo As New equipoBE
        Dim equipoData As New equipoDAL
        Dim bdCFDI As New UtileriasBuzon.cfdDAL
        Dim infoRfc As New rfcBE
        Dim infoRfcData As New rfcDAL

        Try
            ' Status P includes records reactivated by procesaVerificacionTimbradoCFDI and those
            ' set aside by the preferred-route check.
            tablaDeCFDISPendientes = bdCFDI.getCFDIsForTimbre("P", infoServ.ConexionBD)
            infoEquipo = equipoData.getEquipo(infoServ.ConexionBD)

            For Each drDeposito As DataRow In tablaDeCFDISPendientes.Rows
                ' CFDI 3.2 rows are retried by clsConnBralador.enviaPendientesWsBRALADOR.
                If drDeposito("VersionCfdi").ToString() = "3.2" Then Continue For

                Dim infoCFDadicional As New csComprobanteInformacionAdicional
                Dim rutaCfdi As String = "" 'Ruta donde se almacenará el archivo con Cfd procesado en el CRV
                Dim strFolio As String = ""
                Dim comp33 As SAT2017.Version3_3.Comprobante

                infoRfc = infoRfcData.getRFCByRFC(drDeposito("RfcCont").ToString(), infoServ.ConexionBD)

                infoCFDadicional.NombreLayout = drDeposito("NombreArchivo").ToString()
                infoCFDadicional.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(drDeposito("TipoDocto").ToString())
                infoCFDadicional.MotivoDescuento = drDeposito("motivoDescuento").ToString()
                infoCFDadicional.NumeroCuenta = drDeposito("NumCtaPago").ToString()
                infoCFDadicional.EmisorDomicilioFiscal = drDeposito("DFCont").ToString()
                infoCFDadicional.EmisorExpedidoEn = drDeposito("EEEmisor").ToString()
                infoCFDadicional.ReceptorDomicilio = drDeposito("RECliente").ToString()
                infoCFDadicional.CantidadConceptos = Convert.ToInt32(drDeposito("cantConceptos"))
                infoCFDadicional.Hash = drDeposito("Hash").ToString()
                rutaCfdi = csUtBuzones.getRutaCompletaSubFolderEntrada(infoCFDadicional.TipoDocumento, infoRfc.Rfc, drDeposito("Serie").ToString(), Convert.ToDateTime(drDeposito("Fecha")))
                comp33 = New SAT2017.Version3_3.Comprobante
                If drDeposito("Serie").ToString <> "" Then
                    comp33.Serie = drDeposito("Serie").ToString
                End If
                comp33.Folio = drDeposito("Folio").ToString
                comp33.Fecha = Convert.ToDateTime(drDeposito("Fecha"))
                comp33.Emisor = New SAT2017.Version3_3.ComprobanteEmisor
                comp33.Emisor.Rfc = infoRfc.Rfc
                strFolio = csUtBuzones.formaNombreCFDI(comp33, infoCFDadicional, infoCFDadicional.NombreLayout, infoRfc.CreaTxtResp)

                ' Example: CodError 307 calls with recogeTimbreFacturaNormal True and uses GetXML;
                ' any other code, empty included, sends the partial XML again.
                If drDeposito("CodError").ToString <> "307" Then
                    'Reenvio de CFDI Normal
                    Call timbraCfdi33_Bralador(infoRfc, infoEquipo, drDeposito("Serie").ToString(),
                                           Convert.ToInt32(drDeposito("IdCFDFacturas")), Convert.ToInt64(drDeposito("Folio")),
                                           infoCFDadicional, rutaCfdi, strFolio, csUtBuzones.getMaximoConceptosMetodoNormal())
                Else
                    'Recuperación del timbre de CFDI Normal
                    Call timbraCfdi33_Bralador(infoRfc, infoEquipo, drDeposito("Serie").ToString(),
                                           Convert.ToInt32(drDeposito("IdCFDFacturas")), Convert.ToInt64(drDeposito("Folio")),
                                           infoCFDadicional, rutaCfdi, strFolio, csUtBuzones.getMaximoConceptosMetodoNormal(), False, True)
                End If
            Next

        Catch ex As Exception
            Call writeLog("Ocurrio el siguiente error al enviar las facturas pendientes:  " + ex.Message)
        End Try
    End Sub

#Region "Verificar Timbrado"
    ''' <summary>
    ''' Reads the CFDI references listed in a verification layout and passes each CFDI entry to
    ''' procesaVerificacionTimbradoCFDI. A retention or unknown entry throws, which sends the layout
    ''' to Erroneos after earlier entries were already handled. When all entries pass, the layout
    ''' goes to an OTROS subfolder of Entrada, created if missing.
    ''' </summary>
    Public Sub verificaTimbrado(ByVal pRutaLayout As String,
                                ByRef continuarProcesando As Boolean, ByRef observaciones As String,
                                ByVal pTipoRedondeo As MidpointRounding)
        Dim lsInfVerTimb As List(Of InfoVerificaTimbrado) = New List(Of InfoVerificaTimbrado)
        Dim strBuzonTXT_ENV_OTROS As String   'Buzón de archivos TXT NO CFDI
        Try
            lsInfVerTimb = UtileriasBuzon.csUtilsLayout.obtenInformacionDeLayoutVerificatimbrado(pRutaLayout, infoServ)
            For Each infoVT As InfoVerificaTimbrado In lsInfVerTimb
                Select Case infoVT.Tipo
                    Case InfoVerificaTimbrado.tipoXml.CFDI
                        procesaVerificacionTimbradoCFDI(infoVT)
                    Case InfoVerificaTimbrado.tipoXml.RETENCION
                        Throw New NotImplementedException("Proceso no implementado para Retenciones!")
                    Case Else
                        Throw New NotImplementedException("Proceso no implementado para tipo de documento desconocido")
                End Select
            Next

            strBuzonTXT_ENV_OTROS = csUtBuzones.getRutaCompletaBuzon(csUtilsBuzones.tipoBuzon.Entrada, csUtilsBuzones.tipoArchivoEntrada.Ninguno)
            strBuzonTXT_ENV_OTROS = IO.Path.Combine(strBuzonTXT_ENV_OTROS, "OTROS")
            If Not IO.Directory.Exists(strBuzonTXT_ENV_OTROS) Then IO.Directory.CreateDirectory(strBuzonTXT_ENV_OTROS)
            csUtBuzones.mueveLayoutABuzonEntradaFinal(pRutaLayout, strBuzonTXT_ENV_OTROS, "Procesamiento terminado", "TXT Verificación de Timbrado")
        Catch ex As Exception
            Call writeLog("Ocurrió un error al procesar el Layout de Verificación de Timbrado: " & ex.Message & vbCrLf & ex.StackTrace)
            csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", False, ex.Message)
        End Try
    End Sub

    Private Sub procesaVerificacionTimbradoCFDI(ByVal pInfVerTimb As InfoVerificaTimbrado)
        Dim bdCFDI As New cfdDAL

        Try
            'Obtiene el Status Actual del CFDI en la BD local
            If Not cfdDAL.getInformacionEsttusCfdi(infoServ.ConexionBD, pInfVerTimb) Then
                Call writeLog(String.Format("No se obtuvo informacion del CFDI del Emisor <{0}> Serie <{1}> Folio <{2}>", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio))
                Exit Sub
            End If

            If pInfVerTimb.esTimbrado Then
                Call writeLog(String.Format("El CFDI del Emisor <{0}> Serie <{1}> Folio <{2}> ya está timbrado!", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio))
                Exit Sub
            Else
                If Not pInfVerTimb.Status = "I" Then
                    Call writeLog(String.Format("Operación no aplicable al CFDI del Emisor <{0}> Serie <{1}> Folio <{2}>: Estatus <{3}>!", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio, pInfVerTimb.Status))
                    Exit Sub
                End If
                ' A 401 record needs a new date set by hand, so it is not reactivated here.
                If pInfVerTimb.CodError.Trim = "401" Then
                    Call writeLog(String.Format("El CFDI del Emisor <{0}> Serie <{1}> Folio <{2}> generó error 401, debe asignar nueva fecha desde Visor CFDI Premium", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio, pInfVerTimb.Status))
                    Exit Sub
                End If
                If bdCFDI.cambiaStatus(pInfVerTimb.IdCfdi, infoServ.ConexionBD, "P") Then
                    Call writeLog(String.Format("Se cambió el STATUS del CFDI del Emisor <{0}> Serie <{1}> Folio <{2}>!!", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio))
                Else
                    Call writeLog(String.Format("No pudo cambiarse correctamente el STATUS del CFDI del Emisor <{0}> Serie <{1}> Folio <{2}>!!", pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio))
                End If
            End If
        Catch ex As Exception
            Call writeLog(String.Format("Ocurrió un error al verificar estatus del CFDI del Emisor <{0}> Serie <{1}> Folio <{2}>: {3}",
                                        pInfVerTimb.RfcEmisor, pInfVerTimb.Serie, pInfVerTimb.Folio, ex.Message))
        End Try
    End Sub
#End Region

#Region "Cancelaciones 2018"

    ''' <summary>
    ''' Reads an emitter RFC and cancellation request ids from the layout and loads the requests
    ''' still waiting for a response. Each runs through ProcesaLayoutCancelacionCFDI_2018 in
    ''' VERIFICAR_RESPUESTA mode with an empty layout path, since this method moves the layout
    ''' itself. The layout ends in TXT_CANC_VR, or in Erroneos on a parse failure or exception.
    ''' </summary>
    Public Sub verificaRespuestaPeticionCancelacion(boolCancelaOtros As Boolean, pRutaLayout As String)
        Dim rfcEmisor As String = ""
        Dim lsPeticionesInvalido As List(Of String) = New List(Of String)
        Dim strMsgError As String = ""
        Dim strBuzonTXT_CANC As String

        'Se procesan las peticiones localmente, sin importar el servicio o el RFC
        Dim lsPeticiones As List(Of PeticionesCancBE) = Nothing
        Dim peticionesData As New PeticionesCancelacionDAL

        Try
            If Not csUtilsLayoutCancelacion2018.obtenInformacionVerificarRespuestaCancelacion(pRutaLayout, strMsgError, rfcEmisor, lsPeticionesInvalido) Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True, strMsgError) 'Mueve layout a folder de Erroneos
                Exit Sub
            End If

            'Verificar si existen Peticiones Pendientes de Respuesta
            lsPeticiones = peticionesData.getInfoPeticionPendienteDeRespuestaByIdPeticion(rfcEmisor, lsPeticionesInvalido, csUtilsServicio.conexionBD())
            ' A count mismatch only logs. Example: 3 ids in the layout with 2 pending requests
            ' give one log line and 2 processed requests.
            If lsPeticiones.Count <> lsPeticionesInvalido.Count Then Call writeLog("Algunas peticiones no están registradas o no cuentan con pendientes de respuestas, se procesarán únicamente las que cumplan con las condiciones")

            For Each infoPetic As PeticionesCancBE In lsPeticiones
                writeLog("Procesando peticiones pendientes de respuesta de <" & infoPetic.IdPeticion & ">:")
                Call ProcesaLayoutCancelacionCFDI_2018("", boolCancelaOtros,
                                                       csCancelacionNe.tipoProcesamientoCancelacion.VERIFICAR_RESPUESTA, infoPetic)
            Next

            'El aviso moverá el Layout al Buzón de Enviados
            strBuzonTXT_CANC = csUtBuzones.getRutaCompletaSubFolderEntrada(Layout3_3.enTipoDocumento.OTROS, rfcEmisor, "", Date.Now, True)
            ' The final folder is TXT_CANC_VR inside the OTROS folder of the RFC for the current
            ' date.
            csUtBuzones.mueveLayoutABuzonEntradaFinal(pRutaLayout, IO.Path.Combine(strBuzonTXT_CANC, "TXT_CANC_VR"),
                                                      "Procesamiento terminado", "TXT Cancelación (Verificar Respuesta)")
        Catch ex As Exception
            csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True,
                                          String.Format("Error no controlado al  verificar las peticiones pendientes de respuesta del layout <{0}>: {1}",
                                                        IO.Path.GetFileName(pRutaLayout), ex.Message), False)
        End Try
    End Sub

    ''' <summary>
    ''' Makes two passes over stored cancellation requests. ENVIO_EXITOSO requests, fetched with
    ''' getHorasConsultaQr, are checked for their response as VERIFICAR_RESPUESTA. NO_PROCESADO
    ''' requests, fetched with 0, are processed as PETICION_REGISTRADA. Ids starting with Visor_ are
    ''' skipped in both passes, and an exception in the first pass also skips the second.
    ''' </summary>
    Public Sub procesaPeticionesPendientesCancelacion(ByVal boolCancelaOtros As Boolean)
        'Porceso se ejecuta por FolderByRfc si tiene configurado el SERVICIO preferente
        Dim peticionesData As New PeticionesCancelacionDAL
        Dim lsPeticiones As List(Of PeticionesCancBE) = New List(Of PeticionesCancBE)

        Try
            writeLog("Iniciando procesamiento de peticiones de cancelación pendientes de respuesta")
            lsPeticiones = peticionesData.getPeticionesPendientesDeRespuesta(PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO,
                                    csUtBuzones.getHorasConsultaQr, conexionBD())
            If lsPeticiones.Count > 0 Then
                For Each peticion As PeticionesCancBE In lsPeticiones
                    ' Both sides are upper-cased, so the Visor_ prefix matches in any letter case.
                    If peticion.IdPeticion.ToUpper.StartsWith("Visor_".ToUpper) Then
                        writeLog(String.Format("Omitiendo procesamiento de Petición <{0}>.  Se procesa manualmente", peticion.IdPeticion))
                        Continue For
                    End If

                    Call ProcesaLayoutCancelacionCFDI_2018("", boolCancelaOtros,
                                                           csCancelacionNe.tipoProcesamientoCancelacion.VERIFICAR_RESPUESTA, peticion)
                Next
            End If

            writeLog("Concluyó procesamiento de peticiones de cancelación pendientes de respuesta")
            writeLog("Iniciando procesamiento de peticiones de cancelación no procesadas")
            lsPeticiones = peticionesData.getPeticionesPendientesDeRespuesta(PeticionesCancDetalleBE.TipoEstatus.NO_PROCESADO, 0, conexionBD())
            If lsPeticiones.Count > 0 Then
                For Each peticion As PeticionesCancBE In lsPeticiones
                    If peticion.IdPeticion.ToUpper.StartsWith("Visor_".ToUpper) Then
                        writeLog(String.Format("Omitiendo procesamiento de Petición <{0}>.  Se procesa manualmente", peticion.IdPeticion))
                        Continue For
                    End If

                    Me.ProcesaLayoutCancelacionCFDI_2018("", boolCancelaOtros,
                                                         csCancelacionNe.tipoProcesamientoCancelacion.PETICION_REGISTRADA, peticion)
                Next
            End If
            writeLog("Concluyendo procesamiento de peticiones de cancelación no procesadas")
        Catch ex As Exception
            writeLog("Ocurrio el siguiente error al procesar las peticiones pendientes de cancelación:  " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one cancellation request. In CABECERA_PETICION mode it reads the request from the
    ''' layout at pRutaLayout and registers it in the DB; the callers shown pass an empty path and
    ''' infoCanc for the other modes. It finds each detail's stored XML, requires the emitter's PFX
    ''' and runs csCancelacionNe.procesaCancelacion. Success writes the PDF acknowledgment and the
    ''' response TXT and moves the layout to TXT_CANC; failures move it to Erroneos.
    ''' </summary>
    Public Sub ProcesaLayoutCancelacionCFDI_2018(ByVal pRutaLayout As String, ByVal boolCancelaOtros As Boolean,
                                            ByVal tipoProcesamiento As csCancelacionNe.tipoProcesamientoCancelacion,
                                            Optional infoCanc As PeticionesCancBE = Nothing)
        Dim rfc As rfcBE = Nothing
        Dim peticionesData As New PeticionesCancelacionDAL
        Dim infoPFX As pfxBE = Nothing
        Dim rfcData As New rfcDAL
        Dim strMsgError As String = ""
        Dim pfxData As New pfxDAL
        Dim timbreData As New timbreDAL  'Acceso a la BD
        Dim rutaLogoEmisor As logoDAL   'Accesso a la BD para obtener la ruta del logotipo del Emisor
        Dim strBuzonTXT_CANC As String
        Dim nuevoNombreCFD As String

        infoPFX = New pfxBE
        ' Layout parsing runs before the Try, so an exception from it goes to the caller instead
        ' of moving the layout.
        If tipoProcesamiento = csCancelacionNe.tipoProcesamientoCancelacion.CABECERA_PETICION Then
            If Not csUtilsLayoutCancelacion2018.obtenInformacionCancelacion(pRutaLayout, strMsgError, infoCanc, boolCancelaOtros, csUtilsServicio.conexionBD()) Then
                csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True, strMsgError) 'Mueve layout a folder de Erroneos
                Exit Sub
            End If
        End If

        Try
            ' Emitter settings supply CreaTxtResp and the logo lookup; without them the layout
            ' goes to Erroneos.
            rfc = rfcData.getRFCByRFC(infoCanc.RfcEmisor, csUtilsServicio.conexionBD())
            If rfc Is Nothing Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True, "No se obtuvo información del RFC para la cancelación")
                Exit Sub
            End If

            rutaLogoEmisor = New logoDAL
            Dim strRutaLogoEmisor As String = rutaLogoEmisor.getRutaLogoByRFC(rfc.Rfc, infoServ.MySettingsRuta, csUtilsServicio.conexionBD())

            'Ruta donde se almacenará el archivo con Cfd procesado en el CRV y su nombre
            For Each infoDet As PeticionesCancDetalleBE In infoCanc.LsDetalle
                ' For details found in the DB, builds the expected XML\<name>.xml path under the
                ' emitter's folder; it stays empty when the file does not exist, as it does for
                ' details missing from the DB.
                If infoDet.ExisteEnBD Then
                    Dim comp33 As New SAT2017.Version3_3.Comprobante

                    nuevoNombreCFD = ""
                    If infoDet.Serie <> "" Then
                        comp33.Serie = infoDet.Serie
                    End If
                    comp33.Folio = infoDet.Folio
                    comp33.Fecha = infoDet.FechaEmision
                    comp33.Emisor = New SAT2017.Version3_3.ComprobanteEmisor
                    comp33.Emisor.Rfc = infoCanc.RfcEmisor
                    infoDet.RutaSaveCFD = csUtBuzones.getRutaCompletaSubFolderEntrada(infoDet.CfdiInfoAdic.TipoDocumento, infoCanc.RfcEmisor, infoDet.Serie, infoDet.FechaEmision)
                    nuevoNombreCFD = csUtBuzones.formaNombreCFDI(comp33, infoDet.CfdiInfoAdic, infoDet.CfdiInfoAdic.NombreLayout, rfc.CreaTxtResp)
                    infoDet.RutaSaveCFD = IO.Path.Combine(infoDet.RutaSaveCFD, String.Format("XML\{0}.xml", nuevoNombreCFD))
                    If Not IO.File.Exists(infoDet.RutaSaveCFD) Then
                        infoDet.RutaSaveCFD = ""
                    End If
                Else
                    infoDet.RutaSaveCFD = ""
                End If
            Next

            'Verifica que ya se tenga un Certificado Digital PFX
            infoPFX = pfxData.getPFX(infoCanc.RfcEmisor, infoServ.MySettingsRuta, conexionBD())
            ' Without a PFX the layout goes to Erroneos; the first detail is passed so a response
            ' TXT can refer to it.
            If infoPFX Is Nothing Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True,
                                        "Este RFC <" & infoCanc.RfcEmisor & "> no cuenta con un archivo PFX generado, por favor, vaya a la configuración y genere uno",
                                        rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.Ninguno, infoCanc.LsDetalle(0), "")
                Exit Sub
            End If

            ' Registration only in CABECERA_PETICION mode, so requests read back from the DB are
            ' not registered again.
            If tipoProcesamiento = csCancelacionNe.tipoProcesamientoCancelacion.CABECERA_PETICION Then
                If Not peticionesData.registraPeticionCancelacion(infoCanc, csUtilsServicio.conexionBD()) Then
                    Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True,
                                         "No fue posible almacenar la información de la petición de cancelación en BD.",
                                         rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.Ninguno, infoCanc.LsDetalle(0), "")
                    Exit Sub
                End If
            End If

            Dim ce As New csCancelacionNe(ApplicationPath(), tipoProcesamiento, csUtilsServicio.conexionBD(), csUtilsServicio.conexionBDCatalogosSAT(), rfc, strRutaLogoEmisor, infoCanc)
            strMsgError = ""
            Call writeLog("Iniciando procesamiento de Petición de Cancelación: " & vbCrLf & infoCanc.IdPeticion)
            ' strMsgError holds the processing error on failure and the SAT response on success,
            ' which is logged.
            If Not ce.procesaCancelacion(strMsgError, infoPFX) Then
                Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True,
                                       "Hubo un error al procesar la petición de cancelación ante el SAT:" & vbCrLf & strMsgError,
                                       rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.Ninguno, ce.getInfoCancelacion.LsDetalle(0), "")
            Else
                Call writeLog("Respuesta del SAT: " & vbCrLf & strMsgError)

                'Generar los archivos del Acuse de Solicitud de Cancelación y una Respuesta al Buzón Enviados
                strMsgError = ""
                ' strMsgError is cleared before the PDF and before the TXT, so each file's result
                ' is judged on its own; a failed file is logged and the layout is still moved.
                strBuzonTXT_CANC = csUtBuzones.getRutaCompletaSubFolderEntrada(Layout3_3.enTipoDocumento.OTROS,
                                              ce.getInfoCancelacion.RfcEmisor, "", ce.getInfoCancelacion.FechaProcesamInic, True)

                'PDF Acuse
                ce.generaPDFAcuseSolicitudCancelacion(strBuzonTXT_CANC, strMsgError)
                If strMsgError = "" Then
                    Call writeLog("PDF del Acuse de Solicitud de Cancelación generado...")
                Else
                    Call writeLog("Error al generar el PDF del Acuse: " & strMsgError)
                End If

                'TXT de Respuesta
                strMsgError = ""
                ce.generaArchivoRespuestaSolicitudCancelacion(IO.Path.Combine(strBuzonTXT_CANC, "TXT_RESP_IDPETCANC"), strMsgError)
                If strMsgError = "" Then
                    Call writeLog("TXT de Respuesta de la Solicitud de Cancelación generado...")
                Else
                    Call writeLog("Error al generar el TXT de Respuesta: " & strMsgError)
                End If

                'El aviso moverá el Layout al Buzón de Enviados
                csUtBuzones.mueveLayoutABuzonEntradaFinal(pRutaLayout, IO.Path.Combine(strBuzonTXT_CANC, "TXT_CANC"),
                                                          "Procesamiento terminado", "TXT Cancelación")
            End If
        Catch ex As Exception
            ' Detail data for a response TXT are passed only when the RFC asks for response files
            ' and at least one detail exists.
            Dim infoDetRes As PeticionesCancDetalleBE = Nothing
            Dim boolCreaTXTResp As Boolean = False

            If Not rfc Is Nothing Then boolCreaTXTResp = rfc.CreaTxtResp
            If boolCreaTXTResp AndAlso Not infoCanc Is Nothing AndAlso Not infoCanc.LsDetalle Is Nothing AndAlso
                    infoCanc.LsDetalle.Count > 0 Then infoDetRes = infoCanc.LsDetalle(0)

            Call csUtBuzones.mueveLayoutABuzon(pRutaLayout, csUtilsBuzones.tipoBuzon.Erroneos, "", "", True,
                                   String.Format("Error no controlado al procesar la petición de cancelación <{0}>: {1}",
                                                 infoCanc.IdPeticion, ex.Message), boolCreaTXTResp, csUtilsBuzones.tipoArchivoEntrada.Ninguno, infoDetRes, "")
        End Try
    End Sub

#End Region

End Class
