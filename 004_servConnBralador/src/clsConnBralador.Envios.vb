Imports System.IO
Imports System.Text
Imports System.Xml
Imports UtileriasBuzon
Imports UtileriasBuzon.XML

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Timbra con el WS Bralador el CFDI guardado en XML_PARCIAL\&lt;id&gt;.xml (con el RFC, la
    ''' dirección y la serie de demostración si es el RFC demo). Con timbre: status A, bitácora,
    ''' addenda y archivos (recogeTimbradosWSSIFEI); sin él, cachaErrorWebService con el código.
    ''' </summary>
    Private Sub enviaAWSBralador(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal idCFDI As Integer,
                                 ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal tipoDocto As String, ByVal equipo As equipoBE)
        ' msgError is passed to GetTimbre and later to integraAddenda; the error reported to
        ' cachaErrorWebService comes from resp.CodigoError or from the exception instead.
        Dim msgError As String = ""
        Try
            ' The client is first built for the configured endpoint; the demo branch below
            ' replaces it, so a real RFC always uses rutaWSBralador.
            Dim cliente As New WSBralador.conectaWS(rutaWSBralador)
            Dim usuario As String = rfc.Rfc, pass As String = rfc.Contrasena, serieWS As String = serie, claveEquipo As String = equipo.Clave
            ' For the demo RFC, the endpoint, user, password, series and equipment key are all
            ' swapped for demo values. The demo password is encrypted with encriptaDefault so it
            ' goes through the same desencriptaDefault call as a stored password.
            If rfc.Rfc = demos.CfdiDemo Then
                cliente = New WSBralador.conectaWS(demos.RutaCfdiDemo)
                usuario = "AAA010101AAA"
                pass = RijndaelSimple.encriptaDefault("<DEMO_PASSWORD>")
                serieWS = "A"
                claveEquipo = "<DEMO_EQUIPMENT_KEY>"
            End If
            Dim xmlParcial As New XmlDocument
            ' The partial XML must already exist under the database ID; timbraXmlNomina saves it
            ' before calling here. If the file is missing, Load throws and the Catch reports the
            ' failure through cachaErrorWebService.
            xmlParcial.Load(strBzEntrada & "\XML_PARCIAL\" & idCFDI & ".xml")
            ' The document goes as the UTF-8 bytes of OuterXml, named after the ID (ID 57 is sent
            ' as "57.xml"). The password is decrypted only for this call.
            Dim resp As WSBralador.ReturnTimbre = cliente.GetTimbre(usuario, RijndaelSimple.desencriptaDefault(pass), msgError,
                New MemoryStream(Encoding.UTF8.GetBytes(xmlParcial.OuterXml)), idCFDI & ".xml", serieWS, claveEquipo, "")
            If resp.IsTimbrado Then
                writeLog("Timbrado Exitoso para la factura " & nombreCFDI)
                If UsaBitacora Then AlmacenaBitacoraTim(folio.ToString, serie)
                ' The status becomes "A" before the addenda is merged and the files are written. A
                ' later exception still reaches the Catch and cachaErrorWebService with the status
                ' already changed.
                Call New cfdDAL().cambiaStatus(idCFDI, conexion, "A")
                Dim xmlTimbrado As XmlDocument = resp.Xml
                ' The addenda is merged into the stamped XML returned by the service, not into the
                ' partial file on disk.
                If addenda IsNot Nothing Then Call New csUtilsCFDI2().integraAddenda(msgError, xmlTimbrado, addenda.OuterXml)
                recogeTimbradosWSSIFEI(xmlTimbrado, rutaSalida, nombreCFDI, Path.GetFileName(rutaLayout), idCFDI, "", "", tipoDocto, rfc)
            Else
                writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " & resp.CodigoError & " - " & resp.ErrorDetalle)
                ' Only CodigoError goes to cachaErrorWebService; ErrorDetalle appears only in the
                ' log.
                cachaErrorWebService(resp.CodigoError, idCFDI, tipoDocto)
            End If
        Catch ex As Exception
            writeLog("Hubo un error al enviar a timbrar el CFDI " & nombreCFDI & ": " & ex.Message)
            ' The exception message takes the place of the service error code.
            cachaErrorWebService(ex.Message, idCFDI, tipoDocto)
        End Try
    End Sub

    ''' <summary>Lo mismo para una retención, con el WS de retenciones (cambiaStatusRet, recogeTimbradosWSRETENCION).</summary>
    Private Sub enviaAWSBraladorRetencion(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal idRet As Integer,
                                          ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal tipoDocto As String, ByVal equipo As equipoBE)
        Dim msgError As String = ""
        Try
            ' The flow matches enviaAWSBralador but uses the withholding service. The demo branch
            ' uses RutaRetDemo and a different demo user.
            Dim ws As New WSBraladorRetencion.conectaWS(rutaWSRetencion)
            Dim usuario As String = rfc.Rfc, pass As String = rfc.Contrasena, serieWS As String = serie, claveEquipo As String = equipo.Clave
            If rfc.Rfc = demos.CfdiDemo Then
                ws = New WSBraladorRetencion.conectaWS(demos.RutaRetDemo)
                usuario = "XDM010101AB2"
                pass = RijndaelSimple.encriptaDefault("<DEMO_PASSWORD>")
                serieWS = "A"
                claveEquipo = "<DEMO_EQUIPO_KEY>"
            End If
            Dim xmlParcial As New XmlDocument
            xmlParcial.Load(strBzEntrada & "\XML_PARCIAL\" & idRet & ".xml")
            ' This GetTimbre takes one argument fewer than the invoice client's version.
            Dim resp As WSBraladorRetencion.ReturnTimbre = ws.GetTimbre(usuario, RijndaelSimple.desencriptaDefault(pass), msgError,
                New MemoryStream(Encoding.UTF8.GetBytes(xmlParcial.OuterXml)), idRet & ".xml", serieWS, claveEquipo)
            If resp.IsTimbrado Then
                writeLog("Timbrado Exitoso para la retención " & nombreCFDI)
                If UsaBitacora Then AlmacenaBitacoraTim(folio.ToString, serie)
                ' cambiaStatusRet marks the withholding record, not the invoice table.
                Call New cfdDAL().cambiaStatusRet(idRet, conexion, "A")
                writeLog("Se Cambio el Status de la Retención a 'A' ")
                ' The stamped XML is passed on as returned, with no addenda merge. Series and
                ' folio travel with it.
                recogeTimbradosWSRETENCION(resp.Xml, rutaSalida, nombreCFDI, Path.GetFileName(rutaLayout), idRet, "", "", tipoDocto, rfc, serie, folio.ToString)
            Else
                writeLog("No se pudo generar correctamente el timbre, debido al siguiente error:  " & resp.CodigoError & " - " & resp.ErrorDetalle)
                cachaErrorWebService(resp.CodigoError, idRet, tipoDocto)
            End If
        Catch ex As Exception
            writeLog("Hubo un error al enviar a timbrar la retención " & nombreCFDI & ": " & ex.Message)
            cachaErrorWebService(ex.Message, idRet, tipoDocto)
        End Try
    End Sub

    ''' <summary>
    ''' Flujo por GUID (timbrador EDICOM) para un comprobante o una retención ("RE"): sesión
    ''' (getLoginWS), GUID guardado, envío, status A, timbre (pedirTimbrado) validado, integrado al
    ''' XML parcial con la addenda, guardado en la base y archivos.
    ''' </summary>
    Private Sub enviaAWSEdicom(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal id As Integer,
                               ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal cadenaOriginal As String, ByVal xml As XmlDocument,
                               ByVal tipoDocto As String)
        Dim msg As String = "", guid As String = "", timbre As String
        ' tipoDocto "RE" selects the withholding variants of every later step.
        Dim esRetencion As Boolean = tipoDocto = "RE"
        ' These objects are created outside the Try, so a failure in their constructors reaches
        ' the caller instead of cachaErrorWebService.
        Dim com As New commBraladorWS.csComunicacion(rutaWSBralador)
        Dim dal As New cfdDAL, utils As New csUtilsCFDI2
        Try
            ' The equipment key of the licence record (the callers already checked it with validEquipo).
            Dim equipo As equipoBE = New equipoDAL().getEquipo(conexion)
            ' Login, GUID storage and sending are chained with AndAlso, so the first False stops
            ' the chain and msg keeps its reason. For a withholding, OrElse short-circuits and
            ' ingresaGUID is never called. A missing licence record sends an empty equipment key.
            If com.getLoginWS(rfc.Rfc, RijndaelSimple.desencriptaDefault(rfc.Contrasena), If(equipo Is Nothing, "", equipo.Clave), serie, msg, guid) AndAlso
               (esRetencion OrElse dal.ingresaGUID(id, conexion, guid)) AndAlso com.enviaCFDParaTimbrar(guid, xml, msg) Then
                ' The status becomes "A" as soon as the document is sent, before the stamp is
                ' requested.
                If esRetencion Then dal.cambiaStatusRet(id, conexion, "A") Else dal.cambiaStatus(id, conexion, "A")
                timbre = utils.pedirTimbrado(guid, msg, rutaWSBralador)
                ' Success needs msg to be empty after pedirTimbrado and the stamp to validate
                ' against TimbreFiscalDigital.xsd. Otherwise control falls to the common error
                ' tail below.
                If msg = "" AndAlso utils.IsTimbreValido(timbre, ApplicationPath() & "\CFDI\Xsd\TimbreFiscalDigital.xsd") Then
                    Dim textoAddenda As String = If(addenda Is Nothing, "", addenda.OuterXml)
                    ' The stamp is merged into the partial XML found under strBzEntrada for this
                    ' ID, together with the addenda text. A Nothing result also falls to the error
                    ' tail.
                    Dim xmlFinal As XmlDocument = If(esRetencion, utils.integraTimbreRet(timbre, strBzEntrada, id.ToString, msg, textoAddenda, conexion, False),
                                                                  utils.integraTimbre(timbre, strBzEntrada, id.ToString, msg, textoAddenda, conexion, False))
                    If xmlFinal IsNot Nothing Then
                        If esRetencion Then
                            recogeTimbradosWSRETENCION(xmlFinal, rutaSalida, nombreCFDI, Path.GetFileName(rutaLayout), id, "", "", tipoDocto, rfc, serie, folio.ToString)
                        Else
                            ' Only invoices store the stamp in the database, and a failed insert
                            ' is only logged; the files are still produced.
                            If Not utils.insertaTimbreEnBD(timbre, msg, id, xmlFinal, conexion) Then writeLog("Hubo un problema al guardar el timbre en la base de datos: " & msg)
                            recogeTimbrados(xmlFinal, rutaSalida, nombreCFDI, Path.GetFileName(rutaLayout), id, "", "", tipoDocto)
                        End If
                        writeLog("El timbrado para el archivo " & nombreCFDI & " ha sido exitoso")
                        ' Return skips the shared failure report below, which every unsuccessful
                        ' branch reaches.
                        Return
                    End If
                End If
            End If
            ' msg can be empty here, for example when the stamp fails schema validation without a
            ' message.
            writeLog("No se puede obtener el timbre por la siguiente razon: " & msg & " " & nombreCFDI)
            cachaErrorWebService(msg, id, tipoDocto)
        Catch ex As Exception
            writeLog("Hubo un error al enviar a timbrar " & nombreCFDI & ": " & ex.Message)
            cachaErrorWebService(ex.Message, id, tipoDocto)
        End Try
    End Sub

    ''' <summary>
    ''' XML de nómina (CFDI 3.2 con nomina12) dejado en Pendientes: revisa el equipo y lo timbra
    ''' (timbraXmlNomina); si el equipo no es válido va a Erroneos con el motivo.
    ''' </summary>
    Private Sub procesaLayoutLocal_CFDI_XML_NOMINA(ByVal rutaXml As String, ByVal version As String)
        Dim msg As String = ""
        Dim equipo As New equipoBE
        ' And evaluates both operands, so validEquipo always runs and fills msg; msg must also be
        ' empty for the XML to be stamped.
        If validEquipo(msg, conexion, equipo) And msg = "" Then
            timbraXmlNomina(rutaXml, version, equipo)
        Else
            ' A rejected machine only moves the file to Erroneos with the reason; nothing is
            ' logged here.
            mueveLayoutABuzon(rutaXml, strBzErroneos, "Erroneos", "", "", "", ControlaBralador, False, msg)
        End If
    End Sub

    ''' <summary>
    ''' Sella el XML de nómina con el CSD de su serie (si no trae sello), lo valida, lo guarda como
    ''' recibo de nómina (RN), lo deja en XML_PARCIAL\&lt;id&gt;.xml y en TXT_PARCIAL, y lo manda a
    ''' timbrar; la carpeta es la de RN más MM\semana\Departamento\RfcLabora\ del complemento.
    ''' </summary>
    Private Sub timbraXmlNomina(ByVal rutaXml As String, ByVal version As String, ByVal equipo As equipoBE)
        Dim msg As String = "", cadena As String = "", serie As String = "", folio As String = ""
        Try
            ' ver is shared class state, overwritten for every payroll XML processed.
            ver = version
            Dim xml As New XmlDocument
            xml.Load(rutaXml)
            Dim c As XmlElement = xml.DocumentElement
            ' Serie and folio are read before anything can fail, so the Catch can file the XML
            ' under them. Missing attributes give empty strings.
            serie = c.GetAttribute("serie")
            folio = c.GetAttribute("folio")
            Dim rfc As rfcBE = New rfcDAL().getRFCByRFC(csUtilsXML.sacaRFCEmi(xml), conexion)
            If rfc Is Nothing Then Throw New Exception("No existe un RFC registrado con el valor: " & csUtilsXML.sacaRFCEmi(xml))
            Dim serieBE As serieBE = New serieDAL().getSerieByName(conexion, serie, rfc.Rfc, My.Settings.ruta)
            If serieBE Is Nothing Then Throw New Exception("La Serie " & serie & " no se encontro registrada, favor de verificar.")
            ' The certificate data is filled in only when the XML has no seal yet; an already
            ' sealed XML is kept as is.
            If c.GetAttribute("sello") = "" Then
                c.SetAttribute("noCertificado", serieBE.noCertificado)
                c.SetAttribute("certificado", Convert.ToBase64String(File.ReadAllBytes(serieBE.rutaCert)))
            End If
            ' sello is still empty here because the step above sets only noCertificado and
            ' certificado. sellaXml also fills cadena, which almacenaCFDIenBD receives; for a
            ' pre-sealed XML cadena stays "".
            If c.GetAttribute("sello") = "" AndAlso Not ValidaLayout_GeneraXml.sellaXml(xml, "sello", serieBE, ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", cadena, msg) Then
                Throw New Exception(msg)
            End If
            If Not New csValidaXML().IsCFDIXmlValidVersion3_2(xml, msg, ApplicationPath() & "\CFDI\Xsd\cfdv3_2.xsd", "", "", "", "", "", "", "", "", "", False,
                                                              ApplicationPath() & "\CFDI\Xsd\nomina12.xsd", "") Then
                Throw New Exception("XML del comprobante inválido: " & msg)
            End If
            ' The first 10 characters of fecha lose their hyphens, so a yyyy-MM-dd prefix becomes
            ' yyyyMMdd. With file N01.xml, RFC R1, series A and folio 5, the name is "N01-R1_A5_"
            ' + those digits + "_RN". A fecha shorter than 10 characters throws and reaches the
            ' Catch.
            Dim nombreCFDI As String = Path.GetFileNameWithoutExtension(rutaXml) & "-" & rfc.Rfc & "_" & serie & folio & "_" & c.GetAttribute("fecha").Substring(0, 10).Replace("-", "") & "_RN"
            If rfc.CreaTxtResp Then nombreCFDI = csUtilsCFD.formaNombreEnvio(xml)
            Dim ruta As String = ""
            GeneraBuzon(ruta, rfc.Rfc, "RN", serie, version)
            ' The complement-based folders are appended before existRutas and the send, which both
            ' receive the completed path.
            ruta &= ObtenDirectorioParcialRNRenroZo(xml)
            existRutas(ruta, version)
            Dim id As Integer = New csUtilsCFDxml().almacenaCFDIenBD(xml, msg, csUtilsCFDxml.tipoCFD.Factura_3_x, "RN", Path.GetFileName(rutaXml), conexion, cadena,
                                                                      ApplicationPath() & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", New List(Of conceptosBE), "")
            ' An ID of zero or less means nothing was stored, so the XML is rejected before any
            ' partial file is written.
            If id <= 0 Then Throw New Exception("Error al guardar el CFDI " & nombreCFDI & " " & msg)
            ' The partial file is named after the database ID, which is the name the send methods
            ' load.
            xml.Save(strBzEntrada & "\XML_PARCIAL\" & id & ".xml")
            ' The source XML leaves the input folder before the send. The send methods catch their
            ' own errors, so a stamping failure does not bring it to Erroneos.
            mueveLayoutABuzon(rutaXml, strBzEntrada & "\TXT_PARCIAL\", "Procesados", "", "", "", ControlaBralador, False, "Se obtuvo CFDI aun sin timbrar para el XML")
            If procesaWSBralador Then
                ' Val makes a non-numeric folio 0 and reads a leading number ("12B" gives 12).
                ' Payroll XML carries no addenda.
                enviaAWSBralador(rfc, ruta, nombreCFDI, rutaXml, id, Nothing, serie, CLng(Val(folio)), "RN", equipo)
            Else
                enviaAWSEdicom(rfc, ruta, nombreCFDI, rutaXml, id, Nothing, serie, CLng(Val(folio)), cadena, xml, "RN")
            End If
        Catch ex As Exception
            writeLog("Ocurrió un error al procesar el XML de nómina: " & ex.Message)
            ' Any failure before the send files the original XML in Erroneos with the series and
            ' folio read so far.
            mueveLayoutABuzon(rutaXml, strBzErroneos, "Erroneos", serie, folio, "", ControlaBralador, False, ex.Message)
        End Try
    End Sub

End Class
