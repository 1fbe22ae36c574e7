' Takes one layout file through validation, folio assignment, XML generation, database storage and
' dispatch to a stamping service, with one routine for CFDI 3.2 invoices and one for withholdings.
' In both, the steps run in a fixed order. datoLayout fills the RFC, series and folio data,
' validEquipo checks the machine, and the note validation fills the comprobante objects. A folio
' then comes from obtenFolioLocal or verificaCantidadERP, the XML is generated and stored, its
' send status is updated, it is saved to XML_PARCIAL and the layout is moved to TXT_PARCIAL. Last
' comes the send call chosen by procesaWSBralador. Both routines share class-level state such as
' Serie, conexion, the buzon folder paths and the procesaWSBralador and procesaFacturadorWeb
' flags. When a folio was obtained but the document could not be finished, both save
' continuaProcesando as False through configDAL.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Security.Cryptography.X509Certificates
Imports System.IO

Imports UtileriasBuzon.XML
Imports UtileriasBuzon
Imports WSFacturadorService


Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase


    ''' <summary>
    ''' Processes one CFDI 3.2 layout end to end. It reads the layout data, checks the machine and
    ''' the demo RFC rule, validates the note and its complements, and assigns a folio. It then
    ''' generates and stores the XML and sends it to Bralador or Edicom, or builds a base XML for
    ''' the web invoicing service. Every rejection files the layout in Erroneos with a message.
    ''' </summary>
    Private Sub procesaLayoutLocal_CFDI_3_2(ByVal pNombreLayout As String, ByVal version As String)
        ' Stays Nothing unless the note validation call assigns it; the web-invoicing branch
        ' refuses the layout while it is still Nothing.
        Dim pDocumentoRes As WSFacturadorService.FacturadorBE = Nothing
        Dim regimen As regimenBE
        Dim rfc As rfcBE
        Dim doc As XmlNode
        Dim CadenaResp As String
        Dim serieLayout As serieBE
        ' Zero means no folio has been obtained; the final halt and the "no valid folio" rejection
        ' both test for a value above zero.
        Dim pFolioLayout As Long = 0
        Dim dal As cfdDAL
        Dim pCadenaOri As String
        Dim CambioSerieLocal As Boolean
        Dim equipo As equipoBE
        Dim utf8Xml As Boolean
        ' Falla is set only on failures after a folio is held; together with pFolioLayout it
        ' decides whether processing is halted at the end.
        Dim Falla As Boolean = False
        ' Turns True as soon as a positive folio exists, so an exception thrown after that point
        ' is treated as a failure that holds a folio.
        Dim folioAsignado As Boolean = False
        Dim continua As Boolean
        Dim referencia724 As Boolean
        Dim ListaConceptos As List(Of conceptosBE)
        Dim esPedidoTelnevex As Boolean
        Dim esValidaImpLocal As Boolean
        Dim esValidaIEDU As Boolean
        Dim esNomina As Boolean
        Dim esNomina12 As Boolean
        Dim esDetallistaSAT As Boolean
        Dim EsPagosTerceros As Boolean
        Dim EsVentaVehiculos As Boolean
        Dim esIne1_0 As Boolean
        Dim esComercioExterior10 As Boolean
        Dim esComercioExterior11 As Boolean
        Dim EsIne1_1 As Boolean
        ' Collects error text from the helpers; an empty string means success, and most steps test
        ' it right after their call.
        Dim CadenaLog As String = ""
        Dim nombreLayoutWeb As String = ""
        Dim rfcLayout As String = ""

        Dim versionCFDI As String

        ' Derived from the layout name; used for the buzon folder, the database record and the
        ' send calls.
        versionCFDI = tipoComprobante(pNombreLayout)

        continua = True
        Dim xmlDocResp As New XmlDocument()
        ' A new XmlDocument has no root element, so doc starts as Nothing; the addenda scan and
        ' the later uses of doc depend on the note validation call supplying it.
        doc = xmlDocResp.DocumentElement
        pCadenaOri = ""
        serieLayout = New serieBE
        CadenaLog = ""
        rfcLayout = ""
        CadenaResp = ""
        regimen = New regimenBE
        rfc = New rfcBE
        CambioSerieLocal = True
        ListaConceptos = New List(Of conceptosBE)
        utf8Xml = True
        dal = New cfdDAL()
        equipo = New equipoBE
        nombreLayoutWeb = ""
        esPedidoTelnevex = False
        esValidaImpLocal = False
        esValidaIEDU = False
        esNomina = False
        esNomina12 = False
        esDetallistaSAT = False
        EsPagosTerceros = False
        EsVentaVehiculos = False
        esIne1_0 = False
        esComercioExterior10 = False
        esComercioExterior11 = False
        EsIne1_1 = False
        referencia724 = False
        ' Serie is a class-level field; clearing it keeps a previous layout's series out of the
        ' messages filed for this one.
        Serie = ""
        Try
            ' Fills rfcLayout, rfc, serieLayout, CambioSerieLocal and pFolioLayout from the
            ' layout, and returns the regime; any text left in CadenaLog aborts the layout.
            regimen = datoLayout_3_0_2(version, pNombreLayout, Serie,
                              rfcLayout, CadenaLog, rfc, serieLayout, CambioSerieLocal, pFolioLayout)

            If CadenaLog <> "" Then
                ' The Catch files the layout in Erroneos using CadenaLog as the message;
                ' folioAsignado is still False, so no halt follows.
                Throw New Exception(CadenaLog)
            End If

            ' The RFC setting decides whether the layout is read as UTF-8 during validation.
            utf8Xml = rfc.ProcesaUTF8

            ' And evaluates both sides, so validEquipo always runs; the layout continues only if
            ' it returns True and leaves CadenaLog empty, otherwise it is filed with that log
            ' text.
            If validEquipo(CadenaLog, conexion, equipo) And CadenaLog = "" Then
                ' The demo RFC is accepted only when sending to Bralador. Any other RFC goes to
                ' any provider.
                If (rfcLayout = demos.CfdiDemo And procesaWSBralador = True) Or (rfcLayout <> demos.CfdiDemo) Then
                    ' These objects start empty and are passed to the validation call, which fills
                    ' the comprobante and any payroll or retailer complement.
                    Dim comprobante = New UtileriasBuzon.version3_2.Comprobante

                    Dim comprobanteNomina = New Nomina.Nomina
                    Dim comprobanteDetallista = New Detallista.detallista

                    ' Throws only when the call returns False and also leaves text in CadenaLog.
                    ' For example, False with an empty log, or True with a message, both let
                    ' processing go on.
                    If Not (UtileriasBuzon.csUtilsNOTACFDI.esNotaValidaVersion3_X(comprobante, pNombreLayout, CadenaLog,
                                                    continua, doc, conexion, regimen, pCadenaOri, pDocumentoRes, ListaConceptos, utf8Xml,
                                                    comprobanteNomina, comprobanteDetallista, nombreLayoutWeb, esPedidoTelnevex, esValidaImpLocal, esValidaIEDU, esNomina, esDetallistaSAT, EsPagosTerceros, EsVentaVehiculos, esIne1_0, esComercioExterior10, EsIne1_1, esNomina12, esComercioExterior11, getCurrentVersion()) Or CadenaLog = "") Then
                        Throw New Exception(CadenaLog)
                    End If

                    ' The extra schema check runs only when validation flagged payroll 1.2 or
                    ' foreign trade 1.1; each XSD path is paired with the flag that says whether
                    ' that complement is present.
                    If (esNomina12 Or esComercioExterior11) Then
                        If esValidoReglasSAT(comprobante, ApplicationPath() & "\CFDI\Xsd\cfdv3_2.xsd",
                            ApplicationPath() & "\CFDI\Xsd\implocal.xsd", esValidaImpLocal,
                             ApplicationPath() & "\CFDI\Xsd\iedu.xsd", esValidaIEDU,
                             ApplicationPath() & "\CFDI\Xsd\nomina11.xsd", esNomina,
                             ApplicationPath() & "\CFDI\Xsd\detallista.xsd", esDetallistaSAT,
                             ApplicationPath() & "\CFDI\Xsd\terceros11.xsd", EsPagosTerceros,
                             ApplicationPath() & "\CFDI\Xsd\ventavehiculos11.xsd", EsVentaVehiculos,
                             ApplicationPath() & "\CFDI\Xsd\ine10.xsd", esIne1_0, ApplicationPath() & "\CFDI\Xsd\ComercioExterior10.xsd",
                             esComercioExterior10, ApplicationPath() & "\CFDI\Xsd\ine11.xsd",
                             EsIne1_1, ApplicationPath() & "\CFDI\Xsd\nomina12.xsd",
                             esNomina12, ApplicationPath() & "\CFDI\Xsd\ComercioExterior11.xsd", esComercioExterior11, CadenaLog) = False Then
                            ' A schema failure throws before any folio is taken, so it is filed
                            ' without halting processing.
                            Throw New Exception(CadenaLog)
                        End If
                    End If

                    ' Looks only at the direct children of doc, and compares the prefixed name
                    ' exactly; the flag is passed to XML generation so the REFERENCIA724 addenda
                    ' is handled.
                    For Each elemento As XmlNode In doc
                        If elemento.Name = "add724:Referencia724" Then
                            referencia724 = True
                            Exit For
                        End If
                    Next

                    ' Without web invoicing, a folio is obtained here and the XML is stored and
                    ' sent by this service; otherwise only a base XML is built for the web
                    ' service.
                    If Not procesaFacturadorWeb Then
                        ' CambioSerieLocal True takes the next folio from the local series; False
                        ' checks the folio read from the layout against the ERP through
                        ' verificaCantidadERP.
                        If CambioSerieLocal Then
                            pFolioLayout = obtenFolioLocal(serieLayout)
                        ElseIf Not CambioSerieLocal Then
                            pFolioLayout = verificaCantidadERP(serieLayout, pFolioLayout)
                        End If

                        ' Any value of zero or less means no folio; that rejection leaves Falla
                        ' False, so the service keeps processing.
                        If pFolioLayout > 0 Then
                            ' Set before generating the XML so that any exception from here on
                            ' makes the Catch raise the halt.
                            folioAsignado = True
                            ' Builds the CFDI from comprobante with the assigned folio and series,
                            ' using the original-chain XSLT and the XSDs whose flags are True;
                            ' errors come back in CadenaLog.
                            xmlDocResp = ValidaLayout_GeneraXml.GeneraXML_Version3_X(CadenaLog, CadenaResp, serieLayout, comprobante, pFolioLayout,
                                                ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt",
                                               ApplicationPath() & "\CFDI\Xsd\cfdv3_2.xsd",
                                            ApplicationPath() & "\CFDI\Xsd\implocal.xsd", esValidaImpLocal,
                                         ApplicationPath() & "\CFDI\Xsd\iedu.xsd", esValidaIEDU,
                                         ApplicationPath() & "\CFDI\Xsd\nomina11.xsd", esNomina,
                                         ApplicationPath() & "\CFDI\Xsd\detallista.xsd", esDetallistaSAT,
                                         ApplicationPath() & "\CFDI\Xsd\terceros11.xsd", EsPagosTerceros,
                                         ApplicationPath() & "\CFDI\Xsd\ventavehiculos11.xsd", EsVentaVehiculos,
                                         ApplicationPath() & "\CFDI\Xsd\ine10.xsd", esIne1_0, ApplicationPath() & "\CFDI\Xsd\ComercioExterior10.xsd",
                                         esComercioExterior10, ApplicationPath() & "\CFDI\Xsd\ine11.xsd",
                                         EsIne1_1, ApplicationPath() & "\CFDI\Xsd\nomina12.xsd",
                                         esNomina12,
                                         referencia724, ApplicationPath() & "\CFDI\Xsd\ComercioExterior11.xsd", esComercioExterior11)
                            ' CadenaResp is logged as is and then again as its GetHash value.
                            writeLog(CadenaResp)
                            Dim strCadenaResp As String = GetHash(CadenaResp)
                            writeLog(strCadenaResp)
                            ' Not applies only to the Is test, so this requires a document and an
                            ' empty CadenaLog; otherwise the folio is held with no XML and Falla
                            ' is raised.
                            If Not xmlDocResp Is Nothing And CadenaLog = "" Then

                                Dim strNombreCFDI As String = ""
                                ' The final name joins the trimmed layout base name, a dash and
                                ' the generated name; for layout "C:\in\FAC001.txt" and a
                                ' generated "A123" it becomes "FAC001-A123".
                                strNombreCFDI = UtileriasBuzon.csUtilsCFD.formaNombreCFDI(pNombreLayout, xmlDocResp)
                                strNombreCFDI = System.IO.Path.GetFileNameWithoutExtension(pNombreLayout).Trim + "-" + strNombreCFDI

                                ' With CreaTxtResp the name comes from the XML alone and is also
                                ' kept in the class field nombreComprobanteEnviado.
                                If rfc.CreaTxtResp Then
                                    nombreComprobanteEnviado = UtileriasBuzon.csUtilsCFD.formaNombreEnvio(xmlDocResp)
                                    strNombreCFDI = ""
                                    strNombreCFDI = nombreComprobanteEnviado
                                End If

                                'Obtener el nombre de la carpeta del pac hacia donde se
                                'esta enviando el comprobante

                                Dim ruta As String = ""
                                ' ruta is later handed to the send routine and to the error filing
                                ' when storage fails.
                                GeneraBuzon(ruta, rfc.Rfc, versionCFDI, serieLayout.Serie, version)
                                Dim li_Nvo_ID_CFDI As Integer
                                Dim utilsCFDxml As csUtilsCFDxml = New csUtilsCFDxml
                                Dim Error_Renamed As String = ""
                                Dim pNombreArchivo As String
                                pNombreArchivo = System.IO.Path.GetFileName(pNombreLayout)

                                ' Returns the new record ID; zero or less means the store failed,
                                ' and Error_Renamed carries the reason into the Erroneos message.
                                li_Nvo_ID_CFDI = utilsCFDxml.almacenaCFDIenBD(xmlDocResp, Error_Renamed, UtileriasBuzon.csUtilsCFDxml.tipoCFD.Factura_3_x, versionCFDI,
                                                                            pNombreArchivo, conexion, pCadenaOri,
                                                                            ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", ListaConceptos, nombreLayoutWeb)
                                If li_Nvo_ID_CFDI > 0 Then
                                    ' The folio is written into the REFERENCIA724 addenda before
                                    ' the addenda is stored, so the stored copy carries it.
                                    actualizaFolioEnAddendaREFERENCIA724(doc, pFolioLayout)
                                    utilsCFDxml.almacenaAddendaenBD(doc.OuterXml, li_Nvo_ID_CFDI, conexion)
                                    ' Send status starts as "N". It becomes "P" for a Telnevex
                                    ' order and "S" when the addenda contains DSCargaRemisionProv.
                                    ' The second test runs last, so "S" wins when both apply.
                                    Dim estatusEnvio As String = "N"
                                    ' Safekeeping status starts as "N" and becomes "P" only when
                                    ' the RFC asks for PDF safekeeping.
                                    Dim estatusResguardo As String = "N"

                                    If esPedidoTelnevex Then
                                        estatusEnvio = "P"
                                    End If
                                    If doc.OuterXml.Contains("DSCargaRemisionProv") Then
                                        estatusEnvio = "S"
                                    End If

                                    If rfc.ResguardoPDF Then
                                        estatusResguardo = "P"
                                    End If

                                    ' A failed status update is only logged; the CFDI is still
                                    ' saved and sent.
                                    If dal.actualizaEnvio(estatusEnvio, estatusResguardo, li_Nvo_ID_CFDI, conexion) = False Then
                                        writeLog("No se lograron actualizar los status de Envío.")
                                    End If

                                    writeLog("CFDI " & strNombreCFDI & " almacenado en la BD.")
                                    ' The unstamped XML is named by its database ID, so ID 1532 is
                                    ' saved as XML_PARCIAL\1532.xml under the input buzon.
                                    xmlDocResp.Save(strBzEntrada & "\XML_PARCIAL\" & li_Nvo_ID_CFDI.ToString & ".xml")
                                    writeLog("Guardando CFD del archivo " & System.IO.Path.GetFileName(pNombreLayout) & " como " & System.IO.Path.GetFileNameWithoutExtension(strNombreCFDI) & ".xml")
                                    ' The layout is filed as processed in TXT_PARCIAL before the
                                    ' send call, with empty series, folio and route.
                                    mueveLayoutABuzon(pNombreLayout, strBzEntrada & "\TXT_PARCIAL\", "Procesados", "", "", "", ControlaBralador, False, "Se obtuvo un CFDI aun sin timbrar para el Layout")
                                    ' procesaWSBralador picks the Bralador service. Every other
                                    ' configuration sends through Edicom.
                                    If procesaWSBralador = True Then
                                        enviaAWSBralador(rfc, ruta, strNombreCFDI, pNombreLayout, li_Nvo_ID_CFDI, doc, Serie, pFolioLayout, versionCFDI, equipo)
                                    Else
                                        ' This send call also receives the original chain and the
                                        ' generated XML, which the other call does not; the other
                                        ' receives equipo instead.
                                        enviaAWSEdicom(rfc, ruta, strNombreCFDI, pNombreLayout, li_Nvo_ID_CFDI, doc, Serie, pFolioLayout, pCadenaOri, xmlDocResp, versionCFDI)
                                    End If

                                    ' Nothing after this point on the success path reads rfc.
                                    rfc = Nothing

                                Else
                                    ' The XML was generated with a folio but could not be stored,
                                    ' so Falla is raised and processing halts below.
                                    mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString,
                                                      ruta, ControlaBralador, False, "Error al guardar el CFDI " & strNombreCFDI & " " & Error_Renamed)
                                    Falla = True
                                End If

                                Error_Renamed = Nothing
                                utilsCFDxml = Nothing
                            Else
                                Falla = True
                                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)

                            End If
                        Else
                            mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "No se obtuvio Folio válido desde el WS Bralador. Favor de contactar al administrador del Sistema")
                        End If
                        ' Nothing later reads versionCFDI in this routine.
                        versionCFDI = Nothing
                    Else
                        ' The web path needs the response object from the note validation; without
                        ' it the layout is refused because its data and the configuration
                        ' disagree.
                        If Not (pDocumentoRes Is Nothing) Then
                            ' Same generation as the local path, but the folio may be zero because
                            ' none was taken from a series.
                            Dim docXmlXBase As XmlDocument = ValidaLayout_GeneraXml.GeneraXML_Version3_X(CadenaLog, CadenaResp, serieLayout, comprobante, pFolioLayout,
                                                ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt",
                                               ApplicationPath() & "\CFDI\Xsd\cfdv3_2.xsd",
                                            ApplicationPath() & "\CFDI\Xsd\implocal.xsd", esValidaImpLocal,
                                         ApplicationPath() & "\CFDI\Xsd\iedu.xsd", esValidaIEDU,
                                         ApplicationPath() & "\CFDI\Xsd\nomina11.xsd", esNomina,
                                         ApplicationPath() & "\CFDI\Xsd\detallista.xsd", esDetallistaSAT,
                                         ApplicationPath() & "\CFDI\Xsd\terceros11.xsd", EsPagosTerceros,
                                         ApplicationPath() & "\CFDI\Xsd\ventavehiculos11.xsd", EsVentaVehiculos,
                                         ApplicationPath() & "\CFDI\Xsd\ine10.xsd", esIne1_0, ApplicationPath() & "\CFDI\Xsd\ComercioExterior10.xsd",
                                         esComercioExterior10, ApplicationPath() & "\CFDI\Xsd\ine11.xsd",
                                         EsIne1_1, ApplicationPath() & "\CFDI\Xsd\nomina12.xsd",
                                         esNomina12,
                                         referencia724, ApplicationPath() & "\CFDI\Xsd\ComercioExterior11.xsd", esComercioExterior11)

                            ' With no folio, the folio attribute is written explicitly as "0" in
                            ' the base XML.
                            If pFolioLayout = 0 Then
                                'actualiza el folio en cero
                                csUtilsXML.actualizaAtributoEnCFDI(docXmlXBase, "folio", "0")
                            End If

                            ' The target folder depends on two flags. For example, with buzon
                            ' "D:\Buzon", RFC folders on and series folders on, series "A" gives
                            ' "D:\Buzon\<rfc>\A\".
                            Dim pRuta As String = ""
                            If CrearCarpertaRfc = False Then
                                pRuta = strBzEntrada & "\"
                            Else
                                If CrearCarpetaSerie = True Then
                                    pRuta = strBzEntrada & "\" & rfc.Rfc & "\" & serieLayout.Serie & "\"
                                Else
                                    pRuta = strBzEntrada & "\" & rfc.Rfc & "\"
                                End If
                            End If

                            ' Or evaluates both tests; a missing document or any log text refuses
                            ' the layout with a structure message, while the detail only goes to
                            ' the log.
                            If docXmlXBase Is Nothing Or CadenaLog <> "" Then
                                writeLog("Error al formar el XML Base: " & CadenaLog)
                                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, pRuta, ControlaBralador, False, "El Layout no cumple con la estructura requerida por el XML Base")
                            Else
                                ''Validar que exista la carpeta de trabajo

                                existRutas(pRuta, version)
                                'Generar el XML base y llamar al ws con los nuevos 
                                'parametros para que lo procese
                                enviaFacturadorWeb(pDocumentoRes, pNombreLayout, docXmlXBase, doc, pCadenaOri, versionCFDI, ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", ListaConceptos, rfc.RutaFacturador)

                            End If
                        Else
                            mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "Se tienen datos en el layout que indican que debe ir hacia un Facturador Web, pero la configuracion muestra que debe de ir hacia otro lado, por favor, verifique bien los datos del layout" & Serie)
                        End If

                    End If
                Else
                    mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "Con los RFC Demo solo se permite timbrar con bralador, por favor, verifique su timbrador.")
                End If
            Else
                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)
            End If
        Catch ex As Exception
            ' Only a failure after a folio was assigned counts; earlier exceptions file the layout
            ' and processing continues.
            Falla = folioAsignado
            ' The filed message is CadenaLog, which can be empty when the exception came from
            ' elsewhere; the exception text and stack trace go to the log only.
            mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)
            writeLog("Ocurrió un error al procesar el Layout localmente: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' The two failure paths that set Falla reach this halt, and so does an exception thrown
        ' after a folio was assigned. When it runs, continuaProcesando is saved as False for
        ' idConfig with an observation naming the layout, so no further layouts are processed
        ' while a folio is held by a document that was never invoiced.
        If pFolioLayout > 0 And Falla = True Then
            continuaProcesando = False
            observaciones = "Se asignó folio al comprobante " & Path.GetFileName(pNombreLayout) & " , el cual no pudo facturarse"
            Dim dalConfig As New configDAL()
            dalConfig.modificaContinuar(idConfig, continuaProcesando, observaciones, conexion)
        End If
    End Sub


    ''' <summary>
    ''' Processes one tax-withholding layout. It reads the layout data, checks the machine and the
    ''' demo rule, validates the withholding, and assigns a folio. It then generates and stores the
    ''' XML, files the layout and sends it to Bralador or Edicom.
    ''' </summary>
    Private Sub procesaLayoutLocal_Retencion(ByVal pNombreLayout As String, ByVal version As String)
        Dim rfc As rfcBE
        Dim doc As XmlNode
        Dim serieLayout As serieBE
        Dim CadenaResp As String
        Dim pFolioLayout As Long = 0
        Dim dal As cfdDAL
        Dim pCadenaOri As String
        Dim CambioSerieLocal As Boolean
        Dim equipo As equipoBE
        Dim utf8Xml As Boolean
        Dim Falla As Boolean = False
        Dim folioAsignado As Boolean = False
        Dim versionCFDI As String

        ' Derived from the layout name and used for the buzon folder, the stored record and the
        ' send calls.
        versionCFDI = tipoComprobante(pNombreLayout)

        Dim CadenaLog As String = ""
        Dim nombreLayoutWeb As String = ""
        Dim xmlDocResp As XmlDocument = New XmlDocument()

        ' As in the invoice routine, doc starts as Nothing because the new document has no root
        ' element.
        doc = xmlDocResp.DocumentElement
        pCadenaOri = ""
        serieLayout = New serieBE
        CadenaLog = ""
        nombreLayoutWeb = ""
        CadenaResp = ""
        rfc = New rfcBE
        CambioSerieLocal = True
        utf8Xml = True
        dal = New cfdDAL()
        equipo = New equipoBE
        ' Filled during validation as text and passed to XML generation next to the numeric folio.
        Dim Folio As String = ""
        Try

            ' Here nombreLayoutWeb takes the slot that rfcLayout has in the invoice routine, and
            ' it is the value the demo test compares. A False result throws with the log text
            ' appended.
            If Not datoLayout_Retencion(version, pNombreLayout, Serie, nombreLayoutWeb,
                             CadenaLog, rfc, serieLayout, CambioSerieLocal, pFolioLayout) Then
                Throw New Exception("No se obtuvieron los datos del metodo datoLayout. " & CadenaLog)
            End If

            ' The RFC setting decides whether the layout is read as UTF-8.
            utf8Xml = rfc.ProcesaUTF8

            ' Both sides run; the layout continues only if the machine is valid and CadenaLog
            ' stays empty.
            If validEquipo(CadenaLog, conexion, equipo) And CadenaLog = "" Then
                ' Same demo rule as for invoices: the demo value is accepted only when
                ' procesaWSBralador is set.
                If (nombreLayoutWeb = demos.CfdiDemo And procesaWSBralador = True) Or (nombreLayoutWeb <> demos.CfdiDemo) Then
                    Dim comprobanteRetencion = New UtileriasBuzon.Retenciones

                    ' A result other than True aborts only when CadenaLog has text; a failed check
                    ' with an empty log lets processing go on.
                    If Not UtileriasBuzon.csUtilsNOTACFDI.esNotaValidaRetencion(comprobanteRetencion, pNombreLayout, CadenaLog, pCadenaOri, utf8Xml, Folio) = True Then
                        If Not CadenaLog = "" Then
                            Throw New Exception(CadenaLog)
                        End If
                    End If

                    ' Withholdings have no web-invoicing path; with procesaFacturadorWeb set the
                    ' layout is refused.
                    If Not procesaFacturadorWeb Then
                        ' Same folio choice as for invoices: the local series, or the layout folio
                        ' checked against the ERP.
                        If CambioSerieLocal Then
                            pFolioLayout = obtenFolioLocal(serieLayout)
                        ElseIf Not CambioSerieLocal Then
                            pFolioLayout = verificaCantidadERP(serieLayout, pFolioLayout)
                        End If

                        ' No positive folio means rejection without a halt, since Falla stays
                        ' False.
                        If pFolioLayout > 0 Then
                            ' From here on, an exception counts as a failure holding a folio.
                            folioAsignado = True
                            ' Every withholding complement XSD is passed without flags, together
                            ' with the withholdings XSLT, the series, the validated object and the
                            ' text folio.
                            xmlDocResp = ValidaLayout_GeneraXml.GeneraXML_Retencion(CadenaLog, CadenaResp, pFolioLayout,
                                                ApplicationPath() & "\CFDI\XsltSat\Version3_2\retenciones.xslt",
                                               ApplicationPath() & "\CFDI\Xsd\retencionpagov1.xsd",
                                            ApplicationPath() & "\CFDI\Xsd\enajenaciondeacciones.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\dividendos.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\intereses.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\arrendamientoenfideicomiso.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\pagosaextranjeros.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\premios.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\fideicomisonoempresarial.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\planesderetiro.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\intereseshipotecarios.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\operacionesconderivados.xsd",
                                      ApplicationPath() & "\CFDI\Xsd\sectorfinanciero.xsd", serieLayout, comprobanteRetencion, Folio,
                                                 ApplicationPath() & "\CFDI\Xsd\planesderetiro11.xsd")
                            writeLog(CadenaResp)
                            Dim strCadenaResp As String = GetHash(CadenaResp)
                            writeLog(strCadenaResp)
                            ' Requires a generated document and an empty log; otherwise Falla is
                            ' raised because a folio is already held.
                            If Not xmlDocResp Is Nothing And CadenaLog = "" Then

                                Dim strNombreCFDI As String = ""
                                ' Name built as in the invoice routine: trimmed layout base name,
                                ' a dash and the generated name, unless CreaTxtResp replaces it.
                                strNombreCFDI = UtileriasBuzon.csUtilsCFD.formaNombreCFDI(pNombreLayout, xmlDocResp)
                                strNombreCFDI = System.IO.Path.GetFileNameWithoutExtension(pNombreLayout).Trim + "-" + strNombreCFDI

                                If rfc.CreaTxtResp Then
                                    nombreComprobanteEnviado = UtileriasBuzon.csUtilsCFD.formaNombreEnvio(xmlDocResp)
                                    strNombreCFDI = ""
                                    strNombreCFDI = nombreComprobanteEnviado
                                End If

                                'Obtener el nombre de la carpeta del pac hacia donde se
                                'esta enviando el comprobante

                                Dim ruta As String = ""
                                ' ruta is passed on to the send routine and to the error filing
                                ' when storage fails.
                                GeneraBuzon(ruta, rfc.Rfc, versionCFDI, serieLayout.Serie, version)
                                Dim li_Nvo_ID_CFDI As Integer
                                Dim utilsCFDxml As csUtilsCFDxml = New csUtilsCFDxml
                                Dim Error_Renamed As String = ""
                                Dim pNombreArchivo As String
                                pNombreArchivo = System.IO.Path.GetFileName(pNombreLayout)

                                ' Unlike the invoice store, this one also receives the series and
                                ' folio; a result of zero or less means failure, with the reason
                                ' in Error_Renamed.
                                li_Nvo_ID_CFDI = utilsCFDxml.almacenaRetencionenBD(xmlDocResp, Error_Renamed, versionCFDI,
                                                                            pNombreArchivo, conexion, pCadenaOri,
                                                                            ApplicationPath() & "\CFDI\XsltSat\Version3_2\retenciones.xslt", Serie, pFolioLayout)

                                If li_Nvo_ID_CFDI > 0 Then
                                    Dim estatusEnvio As String = "N"
                                    Dim estatusResguardo As String = "N"
                                    ' ElseIf gives "P" priority here: an addenda holding both
                                    ' markers ends with "P", while the invoice routine ends with
                                    ' "S" in that case.
                                    If doc IsNot Nothing Then
                                        If doc.OuterXml.Contains("mf:MASFACTURA2") Then
                                            estatusEnvio = "P"
                                        ElseIf doc.OuterXml.Contains("DSCargaRemisionProv") Then
                                            estatusEnvio = "S"
                                        End If
                                    End If

                                    ' Safekeeping becomes "P" only when the RFC asks for PDF
                                    ' safekeeping.
                                    If rfc.ResguardoPDF Then
                                        estatusResguardo = "P"
                                    End If

                                    ' Failure here is only logged; the XML is still saved and
                                    ' sent.
                                    If dal.actualizaEnvioRet(estatusEnvio, estatusResguardo, li_Nvo_ID_CFDI, conexion) = False Then
                                        writeLog("No se lograron actualizar los status de Envío.")
                                    End If


                                    writeLog("CFDI " & strNombreCFDI & " almacenado en la BD.")
                                    ' Saved under XML_PARCIAL using the database ID as the file
                                    ' name.
                                    xmlDocResp.Save(strBzEntrada & "\XML_PARCIAL\" & li_Nvo_ID_CFDI.ToString & ".xml")
                                    writeLog("Guardando CFD del archivo " & System.IO.Path.GetFileName(pNombreLayout) & " como " & System.IO.Path.GetFileNameWithoutExtension(strNombreCFDI) & ".xml")
                                    ' Filed as processed in TXT_PARCIAL before sending, with empty
                                    ' series, folio and route.
                                    mueveLayoutABuzon(pNombreLayout, strBzEntrada & "\TXT_PARCIAL\", "Procesados", "", "", "", ControlaBralador, False, "Se obtuvo Retención aun sin timbrar para el Layout")
                                    If procesaWSBralador = True Then
                                        ' The withholding variant of the send call is used here;
                                        ' the alternative call is the one the invoice routine
                                        ' uses.
                                        enviaAWSBraladorRetencion(rfc, ruta, strNombreCFDI, pNombreLayout, li_Nvo_ID_CFDI, doc, Serie, pFolioLayout, versionCFDI, equipo)
                                    Else
                                        enviaAWSEdicom(rfc, ruta, strNombreCFDI, pNombreLayout, li_Nvo_ID_CFDI, doc, Serie, pFolioLayout, pCadenaOri, xmlDocResp, versionCFDI)
                                    End If

                                    rfc = Nothing

                                Else
                                    ' Storage failed after a folio was assigned, so Falla is
                                    ' raised and processing halts below.
                                    mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString,
                                                      ruta, ControlaBralador, False, "Error al guardar el CFDI " & strNombreCFDI & " " & Error_Renamed)
                                    Falla = True
                                End If

                                Error_Renamed = Nothing
                                utilsCFDxml = Nothing
                            Else
                                Falla = True
                                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)

                            End If
                        Else
                            mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "No se obtuvio Folio válido desde el WS Bralador. Favor de contactar al administrador del Sistema")
                        End If
                        versionCFDI = Nothing
                    Else
                        ' Withholdings cannot be routed to the web facturador, so they are refused
                        ' while procesaFacturadorWeb is set.
                        mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "No se ha definido timbrado de Retenciones hacia FACTURADOR WEB")
                    End If
                Else
                    mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, "Con los RFC Demo solo se permite timbrar con bralador, por favor, verifique su timbrador.")
                End If
            Else
                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)
            End If
        Catch ex As Exception
            ' Only exceptions after folio assignment count as a failure; the exception is logged
            ' before the layout is filed.
            Falla = folioAsignado
            writeLog(ex.Message & vbNewLine & ex.StackTrace)
            ' The filed message is CadenaLog, which may be empty if the exception did not come
            ' from a helper.
            mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", Serie, pFolioLayout.ToString, "", ControlaBralador, False, CadenaLog)
        End Try

        ' Same halt as for invoices: the failure paths that set Falla and an exception after the
        ' folio was assigned reach it, and the configuration is then saved with
        ' continuaProcesando False and an observation naming the layout.
        If pFolioLayout > 0 And Falla = True Then
            continuaProcesando = False
            observaciones = "Se asignó folio al comprobante " & Path.GetFileName(pNombreLayout) & " , el cual no pudo facturarse"
            Dim dalConfig As New configDAL()
            dalConfig.modificaContinuar(idConfig, continuaProcesando, observaciones, conexion)
        End If
    End Sub


End Class
