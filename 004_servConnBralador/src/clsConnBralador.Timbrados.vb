' Sends a CFDI (Mexican electronic invoice) XML to a remote invoicing web service, then validates
' the returned fiscal stamp and files the results into mailbox folders. enviaFacturadorWeb writes
' the document to a partial file, asks the service for a ticket and, for immediate invoicing,
' saves the stamped XML, stores it in the database and hands it to
' recogeTimbradosWSFacturadorService. The recogeTimbrados* methods all follow the same order: find
' exactly one TimbreFiscalDigital, check it against the XSD, check its seals against the database,
' move the layout and XML, then export a Crystal Reports PDF. They share class-level state such as
' the mailbox roots strBzEntrada, strBzSalida and strBzErroneos, the connection string conexion
' and the Serie field. Some variants also print the report or copy outputs to deposit paths.
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports System.ServiceProcess
Imports UtileriasBuzon
Imports UtileriasBuzon.XML


Partial Public Class clsConnBralador
    Inherits ServiceBase

#Region "3. Variables a nivel de clase"
#End Region

#Region "5. Funciones"
    ''' <summary>
    ''' Routes one layout through the invoicing service. On success the layout goes to Carpeta/TXT.
    ''' On a listed transient connection or server error, when invoicing is not immediate, it goes
    ''' to the output mailbox so it can be retried. Every other failure sends it to the erroneous
    ''' mailbox.
    ''' </summary>
    Private Sub enviaFacturadorWeb(ByVal facturador As WSFacturadorService.FacturadorBE, ByVal pNombreLayout As String, ByVal xmlDoc As XmlDocument, ByVal addenda As XmlNode, ByVal mail As String,
                                    ByVal tipoCFD As String, ByVal rutaCad As String, ByVal listConceptoBE As List(Of conceptosBE), ByVal rutaFacturador As String)
        ' Declared outside the Try so the Catch block can delete the partial file. It stays "" if
        ' the failure happens before the path is built, and File.Exists("") is False, so nothing
        ' is deleted in that case.
        Dim archivoParcial As String = ""
        Try
            Dim FacturadorBralador As WSFacturadorService.Facturador
            ' An empty rutaFacturador falls back to the class-level rutaWSBralador endpoint, so a
            ' per-call route overrides the default one.
            If rutaFacturador = "" Then
                FacturadorBralador = New WSFacturadorService.Facturador(rutaWSBralador)
            Else
                FacturadorBralador = New WSFacturadorService.Facturador(rutaFacturador)
            End If

            Dim TXTrespuesta As String = ""
            Dim men1 As String = ""
            Dim idCFD As Integer
            ' A new GUID per call keeps concurrent or repeated layouts from overwriting each
            ' other's partial file, e.g. <strBzEntrada>/XML_PARCIAL/<guid>.xml.
            archivoParcial = strBzEntrada & "/XML_PARCIAL/" & Guid.NewGuid().ToString() & ".xml"
            ' Takes the rfc attribute of the first cfdi:Emisor element. If that element or
            ' attribute is missing, the resulting exception goes to the Catch block and the layout
            ' is classified as erroneous.
            Dim rfcEmisor As String = xmlDoc.GetElementsByTagName("cfdi:Emisor")(0).Attributes.GetNamedItem("rfc").Value
            Dim xmlDocAux As New XmlDocument
            Dim UtilsCFDXML As New csUtilsCFDxml
            Dim fechaArchivo As String = DateTime.Now.ToString("yyyyMMdd")
            Dim utilCFD As New csUtilsCFDI2
            Dim folComp As String = ""
            Dim Carpeta As String = ""

            ' Serie is a class-level field, not a local. Its value here is read later by the
            ' folder and file-name logic and stays set after this call returns.
            If xmlDoc.GetElementsByTagName("cfdi:Comprobante")(0).Attributes.GetNamedItem("serie") Is Nothing Then
                Serie = ""
            Else
                Serie = xmlDoc.GetElementsByTagName("cfdi:Comprobante")(0).Attributes.GetNamedItem("serie").Value
            End If

            ' The rfc and serie become folder and file-name segments. Rejecting separators and
            ' "."/".." keeps Carpeta inside strBzEntrada. A rejected value throws and ends in the
            ' erroneous mailbox.
            If Not esSegmentoDeRuta(rfcEmisor) OrElse Not esSegmentoDeRuta(Serie) Then
                Throw New ArgumentException("El rfc o la serie del comprobante contienen caracteres no permitidos en una ruta.")
            End If

            ' Only the first true flag applies, so CrearCarpetaSerie has effect only when
            ' CrearCarpertaRfc is False. Example: rfc R, serie A, only the serie flag set →
            ' strBzEntrada\R\A.
            If CrearCarpertaRfc = True Then
                Carpeta = strBzEntrada & "\" & rfcEmisor
            ElseIf CrearCarpetaSerie = True Then
                Carpeta = strBzEntrada & "\" & rfcEmisor & "\" & Serie
            Else
                Carpeta = strBzEntrada
            End If

            ' XML_PARCIAL must exist before xmlDoc.Save, which does not create missing
            ' directories.
            If Not Directory.Exists(System.IO.Path.GetDirectoryName(archivoParcial)) Then
                Directory.CreateDirectory(System.IO.Path.GetDirectoryName(archivoParcial))
            End If

            ' This checks and creates the XML subfolder, and Carpeta with it.
            ' The TXT check below runs only when the XML subfolder did not exist yet.
            If Not Directory.Exists(Carpeta & "/XML") Then
                Directory.CreateDirectory(Carpeta & "/XML")
                If Not Directory.Exists(Carpeta & "/TXT") Then
                    Directory.CreateDirectory(Carpeta & "/TXT")
                End If
            End If

            ' The addenda is merged into xmlDoc before saving, so the uploaded file contains it. A
            ' Nothing addenda makes addenda.OuterXml throw, which is handled as a general failure.
            utilCFD.integraAddenda(men1, xmlDoc, addenda.OuterXml)

            ' The service is told the file location through facturador.rutaArchivo, so the file
            ' must be on disk before generaTicket runs.
            xmlDoc.Save(archivoParcial)

            writeLog("Se guarda archivo: " & archivoParcial)

            facturador.rutaArchivo = archivoParcial
            ' This is a process-wide ServicePointManager setting. It turns off the HTTP
            ' 100-Continue handshake for every later request in the service, not just this one.
            System.Net.ServicePointManager.Expect100Continue = False

            ' After the call, men1 carries the error text used to classify failures and
            ' TXTrespuesta carries the service response that is parsed when invoicing is
            ' immediate.
            If FacturadorBralador.generaTicket(facturador, men1, TXTrespuesta) Then
                ' The original layout is moved into the TXT subfolder of Carpeta. The not-stored
                ' branch below later appends to and moves that same copy.
                mueveLayoutABuzon(pNombreLayout, Carpeta & "/TXT", "ENTRADA", "", "", "", ControlaBralador, False, "Moviendo el archivo TXT a buzon de entrada, ticket o timbrado exitoso")

                ' The partial XML is only a hand-off to the service. Once the ticket succeeds it
                ' is removed, and immediate invoicing writes its own file from the response.
                If IO.File.Exists(archivoParcial) Then
                    IO.File.Delete(archivoParcial)
                End If
                writeLog("Borrando archivo parcial: " & archivoParcial)

                ' When facturaInmediato is False, the ticket alone is the result and nothing is
                ' parsed, stored or stamped here.
                If facturador.facturaInmediato Then

                    ' The response is expected to be the stamped comprobante XML. Non-XML text
                    ' makes LoadXml throw, and the layout is then classified from the exception
                    ' message.
                    xmlDocAux.LoadXml(TXTrespuesta)
                    ' A missing folio falls back to "0", so the file name is still built, e.g.
                    ' serie A without folio gives "A0".
                    If Not xmlDocAux.GetElementsByTagName("cfdi:Comprobante")(0).Attributes.GetNamedItem("folio") Is Nothing Then
                        folComp = xmlDocAux.GetElementsByTagName("cfdi:Comprobante")(0).Attributes.GetNamedItem("folio").Value
                    Else
                        folComp = "0"
                    End If
                    ' The file-name pattern is
                    ' facturador-{rfc}_{serie}{folio}_{yyyyMMdd}_{tipoCFD}.xml. Example: serie A,
                    ' folio 15, tipoCFD FA → facturador-{rfc}_A15_{yyyyMMdd}_FA.xml under
                    ' strBzEntrada/{rfc}/XML when the rfc flag is on, otherwise under
                    ' strBzEntrada/XML.
                    If CrearCarpertaRfc = True Then
                        archivoParcial = String.Format("{0}/{1}/XML/facturador-{1}_{2}{3}_{4}_{5}.xml", strBzEntrada, rfcEmisor, Serie, folComp, fechaArchivo, tipoCFD)
                    Else
                        archivoParcial = String.Format("{0}/XML/facturador-{1}_{2}{3}_{4}_{5}.xml", strBzEntrada, rfcEmisor, Serie, folComp, fechaArchivo, tipoCFD)
                    End If

                    xmlDocAux.Save(archivoParcial)

                    writeLog(String.Format("XML guardado en la ruta '{0}'", archivoParcial))

                    ' lMaxReintentos is True only when a non-zero id came back. The loop allows at
                    ' most three attempts with a one-second pause after each failed one.
                    Dim lMaxReintentos As Boolean = False
                    Dim lContadorReintentos As Integer = 0
                    'La razón del ciclo y sleep, es para cuando el usuario realiza el copy-past o borra manualmente el archivo de la carpeta xml_parcial.
                    While Not lMaxReintentos And lContadorReintentos < 3
                        ' The returned id is classified by sign in the branch below: positive is a
                        ' stored CFDI, negative is a storage problem described in men1, and zero
                        ' on every attempt counts as not stored.
                        idCFD = UtilsCFDXML.almacenaCFDIenBD(xmlDocAux, men1, csUtilsCFDxml.tipoCFD.factura, "FA", Path.GetFileName(pNombreLayout), conexion, mail, rutaCad, listConceptoBE, "")
                        If idCFD <> 0 Then
                            lMaxReintentos = True
                            Exit While
                        End If
                        Threading.Thread.Sleep(1000)
                        lContadorReintentos += 1
                    End While

                    If lMaxReintentos Then
                        ' Only a positive id is used as a database key for the addenda and the
                        ' stamp. The file base name from archivoParcial becomes the name of the
                        ' PDF.
                        If idCFD > 0 Then
                            UtilsCFDXML.almacenaAddendaenBD(addenda.OuterXml, idCFD, conexion)
                            recogeTimbradosWSFacturadorService(xmlDocAux, Carpeta & "\", Path.GetFileNameWithoutExtension(archivoParcial), Path.GetFileName(pNombreLayout), idCFD, tipoCFD)
                            writeLog("Comprobante guardado de forma correcta, procesando timbre...")
                        Else
                            writeLog("Se detectó un problema al guardar el comprobante en la base de datos: " & men1)
                        End If
                    Else
                        ' The stream is opened in append mode (True), so the note is added to the
                        ' end of the layout copy in Carpeta\TXT before that copy is moved to the
                        ' erroneous mailbox.
                        Dim swError As New IO.StreamWriter(Carpeta & "\TXT\" & System.IO.Path.GetFileName(pNombreLayout), True, System.Text.Encoding.UTF8)
                        swError.WriteLine(vbCrLf & "El Comprobante ya ha sido timbrado.")
                        swError.Close()
                        writeLog("No fue posible almacenar el comprobante en la base de datos. Se movio a erroneos.")
                        mueveLayoutABuzon(Carpeta & "\TXT\" & System.IO.Path.GetFileName(pNombreLayout), strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, "No fue posible almacenar el comprobante en la base de datos.")
                    End If
                Else
                    writeLog("Ticket Levantado Correctamente")
                End If

            Else
                ' men1 now holds the service error text. It is matched by substring against known
                ' connection, timeout and server messages, in Spanish and English.
                writeLog("Hubo un error al levantar el ticket: " & men1)
                ' The parenthesised Or group is combined with Not facturaInmediato. A transient
                ' error is therefore sent back for retry only for ticket-only requests, and
                ' immediate requests always go to erroneous.
                If (men1.Contains("No se puede resolver el nombre remoto: 'facturador.bralador.com.mx'") _
                Or men1.Contains("The remote name could not be resolved: 'facturador.bralador.com.mx'") _
                Or men1.Contains("Se excedió el tiempo de espera de la operación") _
                Or men1.Contains("Error en tiempo de ejecución") _
                Or men1.Contains("Error de servidor en la aplicación") _
                Or men1.Contains("Error de aplicación en el servidor.") _
                Or men1.Contains("Error de la solicitud con el código de estado HTTP 404: Site or Page Not Found.") _
                Or men1.Contains("No es posible conectar con el servidor remoto") _
                Or men1.Contains("Se ha terminado la conexión: Una conexión que se esperaba que se mantuviera activa fue cerrada por el servidor.")) _
                And Not facturador.facturaInmediato Then
                    ' On the retry path the partial file is deleted because the next attempt
                    ' writes a new GUID-named one. The erroneous path keeps the partial file.
                    mueveLayoutABuzon(pNombreLayout, strBzSalida, "Salida", "", "", "", ControlaBralador, False, "Hubo un error al subir al facturador Web: " & men1)
                    If IO.File.Exists(archivoParcial) Then
                        IO.File.Delete(archivoParcial)
                    End If
                    writeLog("Borrando archivo parcial: " & archivoParcial)
                Else
                    mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, "Hubo un error al subir al facturador Web: " & men1)
                End If
            End If
        Catch ex As Exception
            ' Exceptions thrown by the steps above are classified the same way as service errors,
            ' using ex.Message in place of men1.
            writeLog("Hubo un error al subir al facturador web: " & ex.Message)
            If (ex.Message.Contains("No se puede resolver el nombre remoto: 'facturador.bralador.com.mx'") _
                Or ex.Message.Contains("The remote name could not be resolved: 'facturador.bralador.com.mx'") _
                Or ex.Message.Contains("Se excedió el tiempo de espera de la operación") _
                Or ex.Message.Contains("Error en tiempo de ejecución") _
                Or ex.Message.Contains("Error de servidor en la aplicación") _
                Or ex.Message.Contains("Error de aplicación en el servidor.") _
                Or ex.Message.Contains("Error de la solicitud con el código de estado HTTP 404: Site or Page Not Found.") _
                Or ex.Message.Contains("No es posible conectar con el servidor remoto") _
                Or ex.Message.Contains("Se ha terminado la conexión: Una conexión que se esperaba que se mantuviera activa fue cerrada por el servidor.")) _
                And Not facturador.facturaInmediato Then
                mueveLayoutABuzon(pNombreLayout, strBzSalida, "Salida", "", "", "", ControlaBralador, False, "Hubo un error al subir al facturador Web: " & ex.Message)
                If IO.File.Exists(archivoParcial) Then
                    IO.File.Delete(archivoParcial)
                End If
                writeLog("Borrando archivo parcial: " & archivoParcial)
            Else
                ' Non-transient exceptions, and all exceptions during immediate invoicing, send
                ' the layout to the erroneous mailbox and leave any partial file where it is.
                mueveLayoutABuzon(pNombreLayout, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, "Hubo un error al subir al facturador Web: " & ex.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Validates the stamp of an already-stamped CFDI, then files it. The layout moves from
    ''' TXT_PARCIAL to rutaSaveCFD\TXT, the XML is saved to rutaSaveCFD\XML and a PDF is exported to
    ''' rutaSaveCFD\PDF. rutaXml and rutaPdf are filled for the caller only on the success path.
    ''' This variant stores nothing in the database.
    ''' </summary>
    Private Sub recogeTimbrados(ByVal xml As XmlDocument, ByVal rutaSaveCFD As String,
                                ByVal nombreArchivo As String, ByVal nombreLayout As String,
                                ByVal idCfdi As Integer, ByRef rutaPdf As String,
                                ByRef rutaXml As String, ByVal TipoCFD As String)
        Dim cdsUtils As New csUtilsCFDI2
        Dim str_tur As String = ""
        Dim str_tur2 As String = ""

        ' Exactly one TimbreFiscalDigital must be present. Zero or several stamps only produce a
        ' log entry and leave every file in place.
        Dim regTimbrado As XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")
        Dim txtHtmTimbrado As String = ""
        Dim rfcB As New rfcBE
        Dim CadenaOriginalText As String = ""

        If regTimbrado.Count = 1 Then
            txtHtmTimbrado = regTimbrado(0).OuterXml
            ' The stamp fragment is validated against the XSD shipped under the application
            ' folder, so that file must sit in CFDI\Xsd next to the executable.
            If cdsUtils.IsTimbreValido(txtHtmTimbrado, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                ' The seal inside the stamp must match the one recorded in the database for this
                ' document. If it does not, the document is left unfiled.
                If cdsUtils.validaCorrespondenciaSellosBD_XML_Timbre(txtHtmTimbrado, xml) Then
                    mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & nombreLayout, rutaSaveCFD & "TXT\", "Procesado, timbrado", "", "", "", ControlaBralador, False, "Se ha generado correctamente el CFDI")
                    ' The partial XML is named after the database id, e.g. idCfdi 42 →
                    ' XML_PARCIAL\42.xml.
                    IO.File.Delete(strBzEntrada & "\XML_PARCIAL\" & CStr(idCfdi) & ".xml")
                    ' rutaSaveCFD is expected to end with a separator, because subfolders are
                    ' appended directly, e.g. "C:\B\" & "XML\" & name & ".xml".
                    rutaXml = rutaSaveCFD & "XML\" & nombreArchivo & ".xml"
                    rutaPdf = rutaSaveCFD & "PDF\" & nombreArchivo & ".pdf"
                    xml.Save(rutaXml)
                    writeLog("Procesado, timbrado, moviendo archivo: " & nombreArchivo & ".xml")
                    ' str_tur and str_tur2 are filled here and passed on to the report generator.
                    obtenDatosBdPDF(xml, str_tur, str_tur2)
                    ' An empty rfcBE is passed, so per-issuer settings are not available to the
                    ' report in this variant.
                    Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = csUtilsPdf.generaPdfCFDI(rutaXml, xml, CadenaOriginalText, ApplicationPath() & "\Reportes\cfdiCarta.rpt", ApplicationPath() & "\Reportes\", ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", TipoCFD, str_tur, str_tur2, rfcB)

                    ' With no report object there is nothing to export. Whatever
                    ' CadenaOriginalText holds after generation is logged, and the XML already
                    ' saved stays without a PDF.
                    If rep Is Nothing Then

                        writeLog(CadenaOriginalText)
                        Exit Sub
                    End If

                    ' ExportToDisk needs the PDF folder to exist, so it is created on demand.
                    If Not Directory.Exists(rutaSaveCFD & "PDF\") Then
                        Directory.CreateDirectory(rutaSaveCFD & "PDF\")
                    End If

                    ' The PDF name comes from the XML file name, so it matches the rutaPdf value
                    ' set above.
                    rep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaSaveCFD & "PDF\" & System.IO.Path.GetFileNameWithoutExtension(rutaXml) & ".pdf")
                    writeLog("Pdf generado para el CFDI " & rutaXml)
                    rep.Close()
                    rep.Dispose()

                Else
                    writeLog("No hay correspondencia entre los sellos de la BD y el timbre")
                End If
            Else
                writeLog("El timbre no es valido para el archivo ")
            End If
        Else
            writeLog("No se pudo encontrar el timbreFiscalDigital para su validacion y correspondencia de sellos.!")
        End If
        ' Clearing these locals has no effect on the result, because they go out of scope when the
        ' method returns anyway.
        txtHtmTimbrado = Nothing
        CadenaOriginalText = Nothing
        cdsUtils = Nothing
    End Sub
    ''' <summary>
    ''' Same validation and filing as recogeTimbrados. It also stores the stamp in the database,
    ''' handles XML-format layouts of type RN specially, optionally copies outputs to deposit paths
    ''' and writes a response file, and optionally prints. Any exception is logged and ends the
    ''' method, after which the Finally block still runs.
    ''' </summary>
    Private Sub recogeTimbradosWSSIFEI(ByVal xml As XmlDocument, ByVal rutaSaveCFD As String, ByVal nombreArchivo As String, ByVal nombreLayout As String, ByVal idCfdi As Integer, ByRef rutaPdf As String, ByRef rutaXml As String, ByVal tipoCFD As String, ByVal rfc As rfcBE)
        Dim cdsSQL As New cfdDAL
        Dim cdsUtils As New csUtilsCFDI2
        Dim str_tur As String = ""
        Dim str_tur2 As String = ""
        Dim txtHtmTimbrado As String = ""
        Dim CadenaOriginalText As String = ""
        Try
            Dim regTimbrado As XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")
            Dim rutaxmlParcial As String

            If regTimbrado.Count = 1 Then
                txtHtmTimbrado = regTimbrado(0).OuterXml
                If cdsUtils.IsTimbreValido(txtHtmTimbrado, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                    If cdsUtils.validaCorrespondenciaSellosBD_XML_Timbre(txtHtmTimbrado, xml) Then


                        ' A failed database insert is only logged. Filing, PDF export and printing
                        ' still go ahead.
                        If Not cdsUtils.insertaTimbreEnBD(txtHtmTimbrado, CadenaOriginalText, idCfdi, xml, conexion) Then
                            writeLog("Hubo un problema al guardar el timbre en la base de datos: " & CadenaOriginalText)

                        End If
                        ' For type RN with ver = "XML" the layout is itself XML. It is re-saved
                        ' under TXT with the id appended and the original is deleted, e.g.
                        ' pedido.xml with id 42 → TXT\pedido_42.xml. Every other combination is
                        ' moved unchanged.
                        If tipoCFD = "RN" And ver = "XML" Then
                            rutaxmlParcial = rutaSaveCFD & "TXT\" & Path.GetFileNameWithoutExtension(nombreLayout) & "_" & idCfdi & ".xml"
                            Dim xmlNew As New XmlDocument
                            xmlNew.Load(strBzEntrada & "\TXT_PARCIAL\" & nombreLayout)
                            xmlNew.Save(rutaxmlParcial)
                            IO.File.Delete(strBzEntrada & "\TXT_PARCIAL\" & nombreLayout)
                        Else
                            mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & nombreLayout, rutaSaveCFD & "TXT\", "Procesado, timbrado", "", "", "", ControlaBralador, False, "Se ha generado correctamente el CFDI")
                        End If

                        ' The partial XML is named after the database id and is deleted once the
                        ' stamp has been accepted.
                        IO.File.Delete(strBzEntrada & "\XML_PARCIAL\" & CStr(idCfdi) & ".xml")
                        rutaXml = rutaSaveCFD & "XML\" & nombreArchivo & ".xml"
                        rutaPdf = rutaSaveCFD & "PDF\" & nombreArchivo & ".pdf"
                        xml.Save(rutaXml)
                        writeLog("Procesado, timbrado, moviendo archivo: " & nombreArchivo & ".xml")
                        obtenDatosBdPDF(xml, str_tur, str_tur2)
                        ' This variant passes the caller's rfcBE, so issuer-specific settings
                        ' reach the report.
                        Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = csUtilsPdf.generaPdfCFDI(rutaXml, xml, CadenaOriginalText, ApplicationPath() & "\Reportes\cfdiCarta.rpt", ApplicationPath() & "\Reportes\", ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", tipoCFD, str_tur, str_tur2, rfc)
                        ' The cfdi:Addenda nodes are read once and reused by both the deposit-path
                        ' and the printing steps below.
                        Dim nodosAddenda As XmlNodeList = xml.GetElementsByTagName("cfdi:Addenda")

                        ' Leaving early here skips the deposit copies, the response file and
                        ' printing. Only the log of CadenaOriginalText remains.
                        If rep Is Nothing Then
                            writeLog(CadenaOriginalText)
                            Exit Sub
                        End If
                        writeLog("Se cargo correctamente el reporte para: " & rutaXml)
                        If Not Directory.Exists(rutaSaveCFD & "PDF\") Then
                            Directory.CreateDirectory(rutaSaveCFD & "PDF\")
                        End If

                        rep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaSaveCFD & "PDF\" & System.IO.Path.GetFileNameWithoutExtension(rutaXml) & ".pdf")
                        writeLog("Pdf generado para el CFDI " & rutaXml)

                        ' A second PDF with a _Copia suffix is exported only when the emitter RFC
                        ' equals this hard-coded value.
                        If csUtilsXML.sacaRFCEmi(xml) = "EJEM800101AB1" Then
                            rep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaSaveCFD & "PDF\" & System.IO.Path.GetFileNameWithoutExtension(rutaXml) & "_Copia.pdf")
                            writeLog("Copia de Pdf generado para el CFDI " & rutaXml)
                        End If
                        ' ObtieneRutasDeposito reads the addenda before the class-level
                        ' rutaXmlResultado, rutaPdfResultado and rutaTxtResultado are checked.
                        ' Each non-empty one is a folder to which nombreComprobanteEnviado and an
                        ' extension are appended.
                        If rfc.CreaTxtResp = True Then
                            ObtieneRutasDeposito(nodosAddenda)
                            ' The assignment overwrites the class-level field itself, so the path
                            ' now includes the file name for any later reader.
                            If rutaXmlResultado <> "" Then
                                rutaXmlResultado = rutaXmlResultado & nombreComprobanteEnviado & ".xml"
                                mueveComprobantes(rutaXml, rutaXmlResultado)

                            End If
                            If rutaPdfResultado <> "" Then
                                rutaPdfResultado = rutaPdfResultado & nombreComprobanteEnviado & ".pdf"
                                mueveComprobantes(rutaPdf, rutaPdfResultado)
                            End If
                            If rutaTxtResultado <> "" Then
                                Dim rutaDestino As String
                                Dim resultadoRB As resultadoBE
                                ' The result row is fetched by CFDI id and given the saved XML's
                                ' file name. The response file is then produced from it, with the
                                ' TXTRESPUESTA folder under the input mailbox as the destination.
                                resultadoRB = cdsSQL.getResultadoByIdCFDFacturas(idCfdi, conexion)
                                resultadoRB.NombreXml = System.IO.Path.GetFileName(rutaXml)
                                rutaDestino = strBzEntrada & "\TXTRESPUESTA\"
                                CreaArchivoRespuesta(resultadoRB, rutaTxtResultado, rutaDestino, False)

                            End If

                        End If
                        '---------------------------------------------------------------------------'
                        '-------------------- INICIA IMPRESION DE LA FACTURA -----------------------'
                        '------------------- ------------------------------ ---------------------- '
                        Try

                            ' Printing has its own Try, so a printer failure is logged without
                            ' stopping the report from being closed and disposed below.
                            If rfc.ImprimeReporte = True Then
                                Dim psPrint As Printing.PrinterSettings = New Printing.PrinterSettings()
                                Dim NombreImpresora As String
                                Dim Copias As Integer
                                ' The machine's default printer is used unless the addenda names
                                ' another one.
                                NombreImpresora = psPrint.PrinterName '// Nombre de la impresora por default.
                                Copias = 1
                                ' Indexing past the end of an XmlNodeList returns Nothing, so a
                                ' document without an addenda keeps the default printer and one
                                ' copy. An addenda with no child element makes ChildNodes(0)
                                ' Nothing, and the resulting error is caught by the inner Try.
                                If nodosAddenda(0) IsNot Nothing Then
                                    If nodosAddenda(0).ChildNodes(0).Attributes("Impresora") IsNot Nothing Then
                                        If nodosAddenda(0).ChildNodes(0).Attributes("Impresora").Value <> "" Then
                                            NombreImpresora = nodosAddenda(0).ChildNodes(0).Attributes("Impresora").Value
                                        ElseIf csUtilsPersonalizaciones.esRfcDeInmobiliaria(rfc.Rfc) Then
                                            ' An empty Impresora attribute suppresses printing,
                                            ' but only for RFCs that esRfcDeInmobiliaria accepts.
                                            ' Other issuers keep the default printer.
                                            NombreImpresora = ""
                                        End If
                                    End If
                                End If

                                ' An empty printer name means printing is skipped entirely.
                                If NombreImpresora <> "" Then
                                    rep.PrintOptions.PrinterName = NombreImpresora
                                    writeLog("Impresora ..." & NombreImpresora)
                                    If nodosAddenda(0) IsNot Nothing Then
                                        If nodosAddenda(0).ChildNodes(0).Attributes("Copias") IsNot Nothing Then
                                            If nodosAddenda(0).ChildNodes(0).Attributes("Copias").Value <> "" Then
                                                ' A non-numeric Copias value makes Convert.ToInt32
                                                ' throw. The inner Catch logs it and no copy is
                                                ' printed.
                                                Copias = Convert.ToInt32(nodosAddenda(0).ChildNodes(0).Attributes("Copias").Value)
                                            End If
                                        End If
                                    End If

                                    ' One PrintToPrinter call per copy, so Copias = 3 gives three
                                    ' separate print jobs. Zero or a negative value prints
                                    ' nothing.
                                    For cop As Integer = 1 To Copias
                                        rep.PrintToPrinter(1, False, 0, 0)
                                        writeLog("Factura Impresa....!!!")
                                    Next

                                End If

                            End If
                        Catch ex As Exception
                            writeLog("Ocurrio el siguiente error al imprimir comprobante: " & rutaXml & " " & ex.Message)

                        End Try

                        '---------------------------------------------------------------------------'
                        '-------------------- FIN IMPRESION DE LA FACTURA --------------------------'
                        '---------------------------------------------------------------------------'
                        rep.Close()
                        rep.Dispose()

                    Else
                        writeLog("No hay correspondencia entre los sellos de la BD y el timbre")
                    End If
                Else
                    writeLog("El timbre no es valido para el archivo ")
                End If
            Else
                writeLog("No se pudo encontrar el timbreFiscalDigital para su validacion y correspondencia de sellos.!")
            End If
        Catch ex As Exception
            ' Return inside Catch still runs Finally. The caller gets no signal of failure, and
            ' rutaXml and rutaPdf keep whatever had been assigned before the error.
            writeLog("Ocurrio el siguiente error al recoger timbrado: " & ex.Message)
            Return
        Finally
            txtHtmTimbrado = Nothing
            CadenaOriginalText = Nothing
            cdsUtils = Nothing
        End Try


    End Sub
    ''' <summary>
    ''' Same validation, filing, PDF and printing sequence as recogeTimbradosWSSIFEI, applied to a
    ''' retention document. The stamp is stored through the retention-specific insert. serie and
    ''' Folio are used only to fetch report data, and nothing is copied to deposit paths.
    ''' </summary>
    Private Sub recogeTimbradosWSRETENCION(ByVal xml As XmlDocument, ByVal rutaSaveCFD As String, ByVal nombreArchivo As String, ByVal nombreLayout As String, ByVal idRet As Integer, ByRef rutaPdf As String, ByRef rutaXml As String, ByVal tipoCFD As String, ByVal rfc As rfcBE, ByVal serie As String, ByVal Folio As String)
        Dim cdsSQL As New cfdDAL
        Dim cdsUtils As New csUtilsCFDI2
        Dim str_tur As String = ""
        Dim str_tur2 As String = ""
        Dim txtHtmTimbrado As String = ""
        Dim CadenaOriginalText As String = ""
        Try
            Dim regTimbrado As XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")

            If regTimbrado.Count = 1 Then
                txtHtmTimbrado = regTimbrado(0).OuterXml
                If cdsUtils.IsTimbreValido(txtHtmTimbrado, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                    If cdsUtils.validaCorrespondenciaSellosBD_XML_Timbre(txtHtmTimbrado, xml) Then

                        ' As in the invoice variant, a failed stamp insert is only logged and
                        ' filing continues.
                        If Not cdsUtils.insertaTimbreEnBDRet(txtHtmTimbrado, CadenaOriginalText, idRet, xml, conexion) Then
                            writeLog("Hubo un problema al guardar el timbre en la base de datos: " & CadenaOriginalText)

                        End If


                        ' Unlike the SIFEI variant, the layout is always moved unchanged, whatever
                        ' its type.
                        mueveLayoutABuzon(strBzEntrada & "\TXT_PARCIAL\" & nombreLayout, rutaSaveCFD & "TXT\", "Procesado, timbrado", "", "", "", ControlaBralador, False, "Se ha generado correctamente el CFDI")


                        IO.File.Delete(strBzEntrada & "\XML_PARCIAL\" & CStr(idRet) & ".xml")
                        rutaXml = rutaSaveCFD & "XML\" & nombreArchivo & ".xml"
                        rutaPdf = rutaSaveCFD & "PDF\" & nombreArchivo & ".pdf"
                        xml.Save(rutaXml)
                        writeLog("Procesado, timbrado, moviendo archivo: " & nombreArchivo & ".xml")
                        ' Report data is looked up by issuer RFC, serie and folio rather than from
                        ' the XML alone.
                        obtenDatosBdPDFRet(xml, str_tur, str_tur2, rfc.Rfc, serie, Folio)
                        ' The retention report template and generator are used, but the same TFD
                        ' cadena original XSLT is used for the stamp.
                        Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = csUtilsPdf.generaPdfRetencion(rutaXml, xml, CadenaOriginalText, ApplicationPath() & "\Reportes\cfdiCartaRetencion.rpt", ApplicationPath() & "\Reportes\", ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", tipoCFD, str_tur, str_tur2, rfc)
                        ' Retention documents carry their addenda under the retenciones prefix.
                        ' Print settings are read from its first child, exactly as for invoices.
                        Dim nodosAddenda As XmlNodeList = xml.GetElementsByTagName("retenciones:Addenda")
                        If rep Is Nothing Then
                            writeLog(CadenaOriginalText)
                            Exit Sub
                        End If
                        writeLog("Se cargo correctamente el reporte para: " & rutaXml)
                        If Not Directory.Exists(rutaSaveCFD & "PDF\") Then
                            Directory.CreateDirectory(rutaSaveCFD & "PDF\")
                        End If

                        rep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaSaveCFD & "PDF\" & System.IO.Path.GetFileNameWithoutExtension(rutaXml) & ".pdf")
                        writeLog("Pdf generado para el CFDI " & rutaXml)

                        '---------------------------------------------------------------------------'
                        '-------------------- INICIA IMPRESION DE LA FACTURA -----------------------'
                        '------------------- ------------------------------ ---------------------- '
                        Try

                            ' Same printer and copy-count rules as the invoice variant, including
                            ' the suppression for flagged RFCs and the caught FormatException on a
                            ' bad Copias value.
                            If rfc.ImprimeReporte = True Then
                                Dim psPrint As Printing.PrinterSettings = New Printing.PrinterSettings()
                                Dim NombreImpresora As String
                                Dim Copias As Integer
                                NombreImpresora = psPrint.PrinterName '// Nombre de la impresora por default.
                                Copias = 1
                                If nodosAddenda(0) IsNot Nothing Then
                                    If nodosAddenda(0).ChildNodes(0).Attributes("Impresora") IsNot Nothing Then
                                        If nodosAddenda(0).ChildNodes(0).Attributes("Impresora").Value <> "" Then
                                            NombreImpresora = nodosAddenda(0).ChildNodes(0).Attributes("Impresora").Value
                                        ElseIf csUtilsPersonalizaciones.esRfcDeInmobiliaria(rfc.Rfc) Then
                                            NombreImpresora = ""
                                        End If
                                    End If
                                End If

                                If NombreImpresora <> "" Then
                                    rep.PrintOptions.PrinterName = NombreImpresora
                                    writeLog("Impresora ..." & NombreImpresora)
                                    If nodosAddenda(0) IsNot Nothing Then
                                        If nodosAddenda(0).ChildNodes(0).Attributes("Copias") IsNot Nothing Then
                                            If nodosAddenda(0).ChildNodes(0).Attributes("Copias").Value <> "" Then
                                                Copias = Convert.ToInt32(nodosAddenda(0).ChildNodes(0).Attributes("Copias").Value)
                                            End If
                                        End If
                                    End If
                                    For cop As Integer = 1 To Copias
                                        rep.PrintToPrinter(1, False, 0, 0)
                                        writeLog("Comprobante Impreso....!!!")
                                    Next

                                End If

                            End If
                        Catch ex As Exception
                            writeLog("Ocurrio el siguiente error al imprimir comprobante: " & rutaXml & " " & ex.Message)

                        End Try

                        '---------------------------------------------------------------------------'
                        '-------------------- FIN IMPRESION DE LA FACTURA --------------------------'
                        '---------------------------------------------------------------------------'
                        rep.Close()
                        rep.Dispose()
                    Else
                        writeLog("No hay correspondencia entre los sellos de la BD y el timbre")
                    End If
                Else
                    writeLog("El timbre no es valido para el archivo ")
                End If
            Else
                writeLog("No se pudo encontrar el timbreFiscalDigital para su validacion y correspondencia de sellos.!")
            End If
        Catch ex As Exception
            ' Any failure, including a missing report template or bad XML paths, ends here with
            ' only a log entry.
            writeLog("Ocurrio el siguiente error al recoger timbrado: " & ex.Message)
            Return
        Finally
            txtHtmTimbrado = Nothing
            CadenaOriginalText = Nothing
            cdsUtils = Nothing
        End Try


    End Sub
    ''' <summary>
    ''' Used right after immediate invoicing. It validates the stamp, stores it against idCfdi and
    ''' exports the PDF into rutaSaveCFD\PDF. The stamped XML was already saved by
    ''' enviaFacturadorWeb, so it is neither saved nor moved here, and no layout is moved either.
    ''' </summary>
    Private Sub recogeTimbradosWSFacturadorService(ByVal xml As XmlDocument, ByVal rutaSaveCFD As String, ByVal nombreArchivo As String, ByVal nombreLayout As String, ByVal idCfdi As Integer, ByVal TipoCFD As String)
        ' Despite its name, this holds the XML path. It is given to the report generator, and only
        ' its base name is reused for the PDF, e.g. XML\facturador-R_A15.xml →
        ' PDF\facturador-R_A15.pdf.
        Dim rutaPdf As String = rutaSaveCFD & "XML\" & nombreArchivo & ".xml"
        Dim str_tur As String = ""
        Dim str_tur2 As String = ""
        ' A fresh empty rfcBE means the report gets no issuer-specific settings.
        Dim rfc As New rfcBE
        Dim txtHtmTimbrado As String = ""
        Dim CadenaOriginalText As String = ""
        Dim cdsUtils As New csUtilsCFDI2
        Dim regTimbrado As XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")

        If regTimbrado.Count = 1 Then
            txtHtmTimbrado = regTimbrado(0).OuterXml
            If cdsUtils.IsTimbreValido(txtHtmTimbrado, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                If cdsUtils.validaCorrespondenciaSellosBD_XML_Timbre(txtHtmTimbrado, xml) Then
                    ' As elsewhere, a failed insert is logged and the PDF is still produced.
                    If Not cdsUtils.insertaTimbreEnBD(txtHtmTimbrado, CadenaOriginalText, idCfdi, xml, conexion) Then
                        writeLog("Hubo un problema al guardar el timbre en la base de datos: " & CadenaOriginalText)
                    End If

                    obtenDatosBdPDF(xml, str_tur, str_tur2)
                    ' CadenaOriginalText is passed to the generator and logged below if no report
                    ' comes back.
                    Dim rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = csUtilsPdf.generaPdfCFDI(rutaPdf, xml, CadenaOriginalText, ApplicationPath() & "\Reportes\cfdiCarta.rpt", ApplicationPath() & "\Reportes\", ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", TipoCFD, str_tur, str_tur2, rfc)

                    If rep Is Nothing Then
                        writeLog(CadenaOriginalText)
                        Exit Sub
                    End If

                    If Not Directory.Exists(rutaSaveCFD & "PDF\") Then
                        Directory.CreateDirectory(rutaSaveCFD & "PDF\")
                    End If

                    ' rutaSaveCFD is Carpeta plus a separator, so the PDF goes to Carpeta\PDF.
                    rep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaSaveCFD & "PDF\" & System.IO.Path.GetFileNameWithoutExtension(rutaPdf) & ".pdf")
                    writeLog("Pdf generado para el CFDI " & rutaPdf)
                    rep.Close()
                    rep.Dispose()

                Else
                    writeLog("No hay correspondencia entre los sellos de la BD y el timbre")
                End If
            Else
                writeLog("El timbre no es valido para el archivo ")
            End If
        Else
            writeLog("No se pudo encontrar el timbreFiscalDigital para su validacion y correspondencia de sellos.!")
        End If
        txtHtmTimbrado = Nothing
        CadenaOriginalText = Nothing
        cdsUtils = Nothing
    End Sub
    ''' <summary>
    ''' Returns the folder of the process's entry executable. The XSD, report and XSLT paths above
    ''' are built from it, so those resources must ship beside the executable.
    ''' </summary>
    Public Shared Function ApplicationPath() As String
        Return System.IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location)
    End Function
    ''' <summary>
    ''' Checks that a value can be used as one folder or file-name segment.
    ''' </summary>
    Private Shared Function esSegmentoDeRuta(ByVal nombre As String) As Boolean
        ' Nothing passes, because Nothing concatenated into a path adds no characters.
        If nombre Is Nothing Then Return True
        ' Path.GetInvalidFileNameChars includes the directory separators, so a value like "R/.."
        ' is rejected. "." and ".." are rejected separately because they contain no invalid
        ' characters but still navigate out of the intended folder.
        Return nombre.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 AndAlso nombre <> "." AndAlso nombre <> ".."
    End Function
#End Region

End Class
