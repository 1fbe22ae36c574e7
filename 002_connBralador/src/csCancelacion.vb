' Cancels stamped invoices and withholding documents through a remote cancellation web service,
' then records and reports the outcome locally. Each public cancel method picks the service URL,
' sends the credentials, the PFX bytes and the UUID list, and parses the returned acknowledgement
' XML into an AcuseBE with trataAcuse or trataAcuseRet. The acknowledgement is stored first. Only
' after that insert succeeds are the per-UUID details walked: accepted UUIDs are marked cancelled,
' generaPDF renders a CANCELADO PDF for each, and generaPDFAcuse writes one acknowledgement PDF.
' Progress and errors go into the caller's ByRef msg text rather than escaping as exceptions.
Imports UtileriasBuzon

''' <summary>
''' Keeps a settings-based base path, adjusted once in the constructor, and a deposit path that
''' generaPDF rewrites for each document it processes.
''' </summary>
Public Class csCancelacion
    ''' <summary>
    ''' Supplies the demo RFC values and the demo service URL; any cancellation for one of those
    ''' RFCs is sent to that URL instead.
    ''' </summary>
    Private demos As New RFCsDEMO

    ''' <summary>
    ''' Base path read from settings when the instance is created. generaPDF passes it to the logo
    ''' lookup after the constructor has edited it.
    ''' </summary>
    Private ruta As String = My.Settings.ruta
    ''' <summary>
    ''' Deposit destination for the cancelled PDF. generaPDF resets it from frmVisor.RutaPdfDeposito
    ''' for each document before adding the file name.
    ''' </summary>
    Private rutaPdfResultado As String = ""

    ''' <summary>
    ''' Returns the folder of the entry assembly. The invoice and withholding report templates and
    ''' the XSLT files are resolved under it, whereas generaPDFAcuse uses Application.StartupPath
    ''' instead.
    ''' </summary>
    Public Shared Function ApplicationPath() As String
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)
    End Function

    ''' <summary>
    ''' Strips "\bd" from the settings path, for example "C:\sistema\bd\datos" becomes
    ''' "C:\sistema\datos". Replace removes every occurrence, and the check is case-sensitive, so
    ''' "\BD" is left unchanged.
    ''' </summary>
    Public Sub New()
        'quita el bd de la cadena de conexion
        'para ajustarla al cfdi
        If ruta.Contains("\bd") Then
            ruta = ruta.Replace("\bd", "")
        End If
    End Sub
    ''' <summary>
    ''' Cancels invoice UUIDs for the RFC's own documents. It returns True once the acknowledgement
    ''' is stored, even when the service rejected every UUID. It returns False on any exception,
    ''' with that exception's text appended to msg. Text already in msg is kept, and each new line
    ''' is added after it.
    ''' </summary>
    Public Function cancela(ByRef msg As String, ByVal listaUUIDS() As String, ByVal rfc As rfcBE, ByVal pfx As pfxBE, _
                             ByVal rutaBuzon As String, ByVal conexion As String, ByVal conexionBdSat As String) As Boolean
        ' A new service proxy is created for each call, so the URL chosen below applies only to
        ' this cancellation.
        Dim braladorService As New Cancelacion.BRALADORService

        Dim respuesta As String = ""
        Dim strPAss As String = ""
        Dim AcuseLocal As New AcuseBE
        Dim AcuseDAO As New AcuseDAL
        Dim cdd As New cfdDAL

        Dim resp As Boolean
        'RutasBE para obtner la ruta del WS
        Dim rb As New RutasBE
        Dim rdal As New RutaDAL

        Try
            'Se obtiene la ruta del WS
            rb = rdal.getRutaByNombre("SIFEISERVICE", conexion)
            ' With no route row in the database, a fixed default endpoint is used.
            If Not rb Is Nothing Then
                braladorService.Url = rb.Url
            Else
                braladorService.Url = "https://timbrado.example:8443/servicio/cancelacion?wsdl"
                'verifica si el RFC en cuestion es de pruebas
            End If
            ' The demo override runs after the route lookup, so it wins over both the database
            ' route and the default.
            If rfc.Rfc = demos.CfdDemo Or rfc.Rfc = demos.CfdiDemo Then
                braladorService.Url = demos.RutaCfdiDemo
            End If
            strPAss = rijndaelSimple.desencriptaDefault(rfc.Contrasena)
            ' Without the PFX file on disk, the service is never called. The exception thrown
            ' below becomes the msg text, and the method returns False.
            If IO.File.Exists(pfx.Ruta) Then

                ' Arguments in order: RFC, decrypted account password, the same RFC again, PFX
                ' file bytes, decrypted PFX password, and the UUIDs. cancelaOtro passes a
                ' different RFC in the third position.
                respuesta = braladorService.cancelaCFDI(rfc.Rfc, rijndaelSimple.desencriptaDefault(rfc.Contrasena), rfc.Rfc,
                                                     csUtilsArchivo.convierteRutaToBytes(pfx.Ruta), rijndaelSimple.desencriptaDefault(pfx.Password), listaUUIDS)

                ' trataAcuse throws on unparsable XML or a missing Acuse element. The Catch below
                ' turns that into msg text and a False result.
                AcuseLocal = trataAcuse(respuesta, msg, conexion)
                ' The acknowledgement is persisted before any local status change. If this insert
                ' fails, no document is marked cancelled and no PDF is produced.
                If AcuseDAO.insertaAcuse(AcuseLocal, conexion) Then

                    'comprueba que existan elementos
                    If AcuseLocal.AcuseDetalle.Count = 0 Then
                        ' An empty detail list is what trataAcuse builds when the response carries
                        ' an overall CodEstatus. That code is translated with getMensaje; for
                        ' example "300" yields "AUTENTICACIÓN INVÁLIDA". The method still returns
                        ' True here.
                        msg = msg & vbNewLine & "La cancelación no de pudo efectuar por el siguiente motivo: " & vbNewLine & getMensaje(AcuseLocal.Status)
                    Else
                        ' escanceladoAl records whether at least one UUID was accepted. uuid keeps
                        ' the first accepted UUID, which goes into the acknowledgement PDF file
                        ' name.
                        Dim escanceladoAl As Boolean = False
                        Dim uuid As String = ""
                        For Each detalle As AcuseDetalleBE In AcuseLocal.AcuseDetalle
                            msg = msg & vbNewLine & "EL UUID " & detalle.UUID & " tiene como estatus: " & getMensaje(detalle.Status)
                            ' Only 201 and 202 (CANCELADO and PREVIAMENTE CANCELADO in getMensaje)
                            ' are acted on; every other code is only reported. With details 205,
                            ' 201, 202, all three get a message line, the last two are processed,
                            ' and uuid takes the 201 one.
                            If detalle.Status = "201" Or detalle.Status = "202" Then
                                'obtiene el id del cfd
                                If cdd.cancelaCFD(detalle.IdCFDI, conexion) Then
                                Else
                                    ' A failed status update is reported, but the CANCELADO PDF is
                                    ' still generated for this UUID.
                                    msg = msg & vbNewLine & "No se actualizo status. "
                                End If
                                ' generaPDF catches its own errors into msg, so one failing PDF
                                ' does not stop the loop over the remaining UUIDs. False selects
                                ' the invoice branch.
                                generaPDF(detalle, msg, rutaBuzon, conexion, rfc.ImprimeReporte, False, conexionBdSat)
                                escanceladoAl = True
                                If uuid = "" Then
                                    uuid = detalle.UUID
                                End If
                            End If
                        Next
                        ' At most one acknowledgement PDF is produced per call, and only when some
                        ' UUID was accepted.
                        If escanceladoAl Then
                            'genera el pdf del Acuse
                            generaPDFAcuse(AcuseLocal, rutaBuzon, msg, uuid)
                        End If
                    End If
                    resp = True
                Else
                    Throw New Exception("No se pudo guardar el acuse en el sistema")
                End If

            Else
                Throw New Exception("El archivo PFX, no existe, imposible cancelar")
            End If
        Catch ex As Exception
            ' Every failure path, including the two thrown messages above, ends here with its
            ' message appended to msg.
            msg = msg & vbNewLine & ex.Message
            resp = False
        Finally
            ' Clears local references only; nothing is disposed or closed here.
            braladorService = Nothing
            respuesta = Nothing
            strPAss = Nothing
            AcuseLocal = Nothing
            AcuseDAO = Nothing
        End Try
        Return resp
    End Function
    ''' <summary>
    ''' Same flow as cancela but for withholding documents. It uses a separate route name and
    ''' default URL, and parses with trataAcuseRet. It stores through insertaAcuseRet, translates
    ''' with getMensajeRet, and accepts codes 1201 and 1202. generaPDF is called with Retenciones
    ''' set to True.
    ''' </summary>
    Public Function cancelaRetencion(ByRef msg As String, ByVal listaUUIDS() As String, ByVal rfc As rfcBE, ByVal pfx As pfxBE, _
                         ByVal rutaBuzon As String, ByVal conexion As String, ByVal conexionBdSAT As String) As Boolean
        Dim cancel As New CancelacionRetencion.BRALADORService

        Dim respuesta As String = ""
        Dim strPAss As String = ""
        Dim AcuseLocal As New AcuseBE
        Dim AcuseDAO As New AcuseDAL
        Dim cdd As New cfdDAL

        'objeto de rutas
        Dim rb As New RutasBE
        Dim rdal As New RutaDAL
        Try
            'Se obtiene la ruta del WS
            rb = rdal.getRutaByNombre("SIFEIRETENCIONES", conexion)
            ' A missing route row falls back to the fixed withholding endpoint.
            If Not rb Is Nothing Then
                cancel.Url = rb.Url
            Else
                cancel.Url = "https://timbrado.example:8443/retenciones/cancelacion?wsdl"
                'verifica si el RFC en cuestion es de pruebas
            End If
            ' Demo RFCs are redirected to the same demo URL that cancela uses.
            If rfc.Rfc = demos.CfdDemo Or rfc.Rfc = demos.CfdiDemo Then
                cancel.Url = demos.RutaCfdiDemo
            End If
            strPAss = rijndaelSimple.desencriptaDefault(rfc.Contrasena)
            ' A missing PFX file means no service call and a False result, with the reason in msg.
            If IO.File.Exists(pfx.Ruta) Then
                respuesta = cancel.cancelaRetencion(rfc.Rfc, rijndaelSimple.desencriptaDefault(rfc.Contrasena), rfc.Rfc,
                                                     csUtilsArchivo.convierteRutaToBytes(pfx.Ruta), rijndaelSimple.desencriptaDefault(pfx.Password), listaUUIDS)
                AcuseLocal = trataAcuseRet(respuesta, msg, conexion)
                ' The withholding acknowledgement must be stored before any withholding is marked
                ' cancelled.
                If AcuseDAO.insertaAcuseRet(AcuseLocal, conexion) Then

                    'comprueba que existan elementos
                    If AcuseLocal.AcuseDetalle.Count = 0 Then
                        ' As in cancela, an empty detail list means an overall error code. Here it
                        ' is read through the withholding table, so "1300" gives "AUTENTICACIÓN
                        ' INVÁLIDA".
                        msg = msg & vbNewLine & "La cancelación no de pudo efectuar por el siguiente motivo: " & vbNewLine & getMensajeRet(AcuseLocal.Status)
                    Else

                        Dim escanceladoAl As Boolean = False
                        Dim uuid As String = ""
                        For Each detalle As AcuseDetalleBE In AcuseLocal.AcuseDetalle
                            msg = msg & vbNewLine & "EL UUID " & detalle.UUID & " tiene como estatus: " & getMensajeRet(detalle.Status)
                            ' Withholding acceptance uses the 12xx codes. A 201 from this service
                            ' would be reported but not acted on.
                            If detalle.Status = "1201" Or detalle.Status = "1202" Then
                                ' Unlike cancela, the result of this update is not checked or
                                ' reported in msg.
                                cdd.cancelaRetencion(detalle.IdCFDI, conexion)
                                generaPDF(detalle, msg, rutaBuzon, conexion, rfc.ImprimeReporte, True, conexionBdSAT)
                                escanceladoAl = True
                                If uuid = "" Then
                                    uuid = detalle.UUID
                                End If
                            End If
                        Next
                        If escanceladoAl Then
                            'genera el pdf del Acuse
                            generaPDFAcuse(AcuseLocal, rutaBuzon, msg, uuid)
                        End If
                    End If
                    ' Returning from inside Try still runs the Finally block before control leaves
                    ' the method.
                    Return True
                Else
                    Throw New Exception("No se pudo guardar el acuse en el sistema")
                End If
            Else
                Throw New Exception("El archivo PFX, no existe, imposible cancelar")
            End If
        Catch ex As Exception
            msg = msg & vbNewLine & ex.Message
            Return False
        Finally
            cancel = Nothing
            respuesta = Nothing
            strPAss = Nothing
            AcuseLocal = Nothing
            AcuseDAO = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Cancels UUIDs where the service's third argument is RfcCanc instead of the caller's own RFC.
    ''' listaPDF decides, per UUID, whether the local update and PDF happen. nombreAcuse receives
    ''' the acknowledgement PDF path when one is produced.
    ''' </summary>
    Public Function cancelaOtro(ByRef msg As String, ByVal listaUUIDS() As String, ByVal rfc As rfcBE, ByVal RfcCanc As String, ByVal pfx As pfxBE, _
                         ByVal rutaBuzon As String, ByVal conexion As String, ByVal listaPDF As List(Of CancelaOtroBE), _
                                ByRef nombreAcuse As String, ByVal conexionBDSAT As String) As Boolean
        Dim braladorService As New Cancelacion.BRALADORService

        Dim respuesta As String = ""
        Dim strPAss As String = ""
        Dim AcuseLocal As New AcuseBE
        Dim AcuseDAO As New AcuseDAL
        Dim cdd As New cfdDAL

        'obtendra la ruta del WS
        Dim rb As New RutasBE
        Dim rdal As New RutaDAL
        Dim resp As Boolean
        Try
            'Se obtiene la ruta del WS
            rb = rdal.getRutaByNombre("SIFEISERVICE", conexion)
            If Not rb Is Nothing Then
                braladorService.Url = rb.Url
            Else
                braladorService.Url = "https://timbrado.example:8443/servicio/cancelacion?wsdl"
                'verifica si el RFC en cuestion es de pruebas
            End If
            If rfc.Rfc = demos.CfdDemo Or rfc.Rfc = demos.CfdiDemo Then
                braladorService.Url = demos.RutaCfdiDemo
            End If
            strPAss = rijndaelSimple.desencriptaDefault(rfc.Contrasena)
            If IO.File.Exists(pfx.Ruta) Then
                ' RfcCanc is sent in the position where cancela repeats rfc.Rfc; the other
                ' arguments match cancela.
                respuesta = braladorService.cancelaCFDI(rfc.Rfc, rijndaelSimple.desencriptaDefault(rfc.Contrasena), RfcCanc,
                                                     csUtilsArchivo.convierteRutaToBytes(pfx.Ruta), rijndaelSimple.desencriptaDefault(pfx.Password), listaUUIDS)
                AcuseLocal = trataAcuse(respuesta, msg, conexion)

                ' If the acknowledgement cannot be stored, no local updates, PDFs or
                ' acknowledgement name are produced.
                If AcuseDAO.insertaAcuse(AcuseLocal, conexion) Then
                    'checa que tenga uuids

                    'comprueba que existan elementos
                    If AcuseLocal.AcuseDetalle.Count = 0 Then
                        msg = msg & vbNewLine & "La cancelación no de pudo efectuar por el siguiente motivo: " & vbNewLine & getMensaje(AcuseLocal.Status)
                    Else
                        Dim escanceladoAl As Boolean = False
                        Dim uuid As String = ""
                        For Each detalle As AcuseDetalleBE In AcuseLocal.AcuseDetalle
                            msg = msg & vbNewLine & "EL UUID " & detalle.UUID & " tiene como estatus: " & getMensaje(detalle.Status)
                            If detalle.Status = "201" Or detalle.Status = "202" Then
                                ' bandera takes Existe from the last listaPDF entry whose UUID
                                ' matches, and stays False if none match. For example, entries (A,
                                ' False) then (A, True) give True for UUID A.
                                Dim bandera As Boolean = False
                                'obtiene el id del cfd
                                'aki checa si tiene el xml pa cancelarlo
                                For Each canOtro As CancelaOtroBE In listaPDF
                                    If canOtro.UUID = detalle.UUID Then
                                        bandera = canOtro.Existe
                                    End If
                                Next
                                ' When bandera is False, the UUID is neither updated locally nor
                                ' rendered, yet it still counts as accepted below.
                                If bandera Then
                                    If cdd.cancelaCFD(detalle.IdCFDI, conexion) Then
                                    Else
                                        msg = msg & vbNewLine & "No se actualizo status. "
                                    End If
                                    generaPDF(detalle, msg, rutaBuzon, conexion, rfc.ImprimeReporte, False, conexionBDSAT)

                                End If
                                ' Set for every 201 or 202, independent of bandera, so the
                                ' acknowledgement is produced even when no local PDF was made.
                                escanceladoAl = True
                                If uuid = "" Then
                                    uuid = detalle.UUID
                                End If
                            End If
                        Next
                        If escanceladoAl Then
                            generaPDFAcuse(AcuseLocal, rutaBuzon, msg, uuid)
                            ' Rebuilds the same name generaPDFAcuse exports, so the two must
                            ' change together. VB strings do not escape backslashes, so "\\" puts
                            ' doubled separators into the path. The pattern is
                            ' <rutaBuzon>\\ACUSES\\Acuse_<Rfc>-<uuid>-<IdAcusePadre>-<yyyyMMdd>.pdf.
                            nombreAcuse = rutaBuzon & "\\ACUSES\\" & "Acuse_" & AcuseLocal.Rfc & "-" &
                                uuid & "-" & AcuseLocal.IdAcusePadre & "-" & AcuseLocal.Fecha.ToString("yyyyMMdd") & ".pdf"
                        End If
                    End If
                    resp = True
                Else
                    Throw New Exception("No se pudo guardar el acuse en el sistema")
                End If

            Else
                Throw New Exception("El archivo PFX, no existe, imposible cancelar")
            End If
        Catch ex As Exception
            msg = msg & vbNewLine & ex.Message
            resp = False
        Finally
            braladorService = Nothing
            respuesta = Nothing
            strPAss = Nothing
            AcuseLocal = Nothing
            AcuseDAO = Nothing
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Translates an invoice cancellation status into display text. The string is compared against
    ''' numeric cases, so "201" matches Case 201. Any code not listed returns an empty string,
    ''' leaving the message line ending after "estatus: ".
    ''' </summary>
    Public Shared Function getMensaje(ByVal estatus As String) As String
        Dim resp As String = ""
        Select Case estatus
            Case 201
                resp = "CANCELADO"
            Case 202
                resp = "PREVIAMENTE CANCELADO"
            Case 203
                resp = "UUID NO CORRESPONDE A EMISOR"
            Case 204
                resp = "UUID NO APLICABLE PARA CANCELACION"
            Case 205
                resp = "UUID NO EXISTE"
            Case 300
                resp = "AUTENTICACIÓN INVÁLIDA"
            Case 301
                resp = "XML MAL FORMADO"
            Case 302
                resp = "SELLO MAL FORMADO O INVÁLIDO"
            Case 303
                resp = "SELLO NO CORRESPONDE A EMISOR O CADUCO"
            Case 304
                resp = "CERTIFICADO REVOCADO O CADUCO"
            Case 305
                resp = "LA FECHA DE EMISION NO ESTA DENTRO DE LA VIGENCIA DEL CSD DEL EMISOR"
            Case 306
                resp = "EL CERTIFICADO NO ES DE TIPO DE CSD"
            Case 307
                resp = "EL CFDI CONTIENE UN TIMBRE PREVIO"
            Case 308
                resp = "CERTIFICADO NO EXPEDIDO POR EL SAT"
        End Select
        Return resp
    End Function
    ''' <summary>
    ''' Withholding counterpart of getMensaje, covering the 12xx and 13xx codes. There is no case
    ''' for 1204, so that code and any unlisted one return an empty string.
    ''' </summary>
    Public Shared Function getMensajeRet(ByVal estatus As String) As String
        Dim resp As String = ""
        Select Case estatus
            Case 1201
                resp = "CANCELADO"
            Case 1202
                resp = "PREVIAMENTE CANCELADO"
            Case 1203
                resp = "UUID NO CORRESPONDE A EMISOR"
            Case 1205
                resp = "UUID NO EXISTE"
            Case 1300
                resp = "AUTENTICACIÓN INVÁLIDA"
            Case 1301
                resp = "XML MAL FORMADO"
            Case 1302
                resp = "ESTRUCTURA DE FOLIOS NO VÁLIDA"
            Case 1303
                resp = "ESTRUCTURA DE RFC NO VÁLIDA"
            Case 1304
                resp = "ESTRUCTURA DE FECHA NO VÁLIDA"
            Case 1305
                resp = "CERTIFICADO NO CORRESPONDE AL EMISOR"
            Case 1306
                resp = "CERTIFICADO NO VIGENTE"
            Case 1307
                resp = "USO DE FIEL NO PERMITIDO"
            Case 1308
                resp = "CERTIFICADO REVOCADO O CADUCO"
            Case 1309
                resp = "FIRMA MAL FORMADA O INVÁLIDA"
        End Select
        Return resp
    End Function

#Region "Funciones Privadas"
    ''' <summary>
    ''' Parses the service response into an AcuseBE and gives it one of two shapes. When the Acuse
    ''' element has CodEstatus, the result is an error with that status and an empty detail list.
    ''' Otherwise it holds one detail per Folios element, each carrying its UUID, its EstatusUUID
    ''' and the local document id found by UUID.
    ''' </summary>
    Private Function trataAcuse(ByVal acuse As String, ByRef msg As String, ByVal conexion As String) As AcuseBE
        Dim xml As New System.Xml.XmlDocument
        Dim nodos As System.Xml.XmlNodeList
        Dim nodosSellos As System.Xml.XmlNodeList
        Dim acdetalle As AcuseDetalleBE
        Dim Folios As New List(Of AcuseDetalleBE)
        Dim resultado As New AcuseBE
        Dim tDAL As New timbreDAL
        Dim fecha As Date
        Dim rfcEmisor As String = ""
        Try
            ' With no resolver, loading fetches no external DTDs or entities referenced by the
            ' response.
            xml.XmlResolver = Nothing
            xml.LoadXml(acuse)
            ' GetElementsByTagName matches the qualified name, so a prefixed element such as
            ' "x:Acuse" would not be found and the response would be rejected below.
            nodos = xml.GetElementsByTagName("Acuse")
            nodosSellos = xml.GetElementsByTagName("SignatureValue")
            ' Zero or several Acuse elements both end in the "no existe el elemento Acuse"
            ' exception.
            If nodos.Count = 1 Then
                ' Fecha and RfcEmisor are required in both shapes. A missing attribute makes
                ' GetNamedItem return Nothing and the access throws. CDate parses the date using
                ' the current culture.
                fecha = CDate(nodos.Item(0).Attributes.GetNamedItem("Fecha").Value)
                rfcEmisor = CStr(nodos.Item(0).Attributes.GetNamedItem("RfcEmisor").Value)
                ' The presence of CodEstatus alone marks the failure shape; its value is not
                ' inspected here.
                If nodos.Item(0).Attributes.GetNamedItem("CodEstatus") IsNot Nothing Then
                    'caso afirmativo
                    'tiene falla
                    'se debe de efectuar el armado correcto del acuse
                    resultado.Fecha = fecha
                    resultado.Rfc = rfcEmisor
                    resultado.Acuse = acuse
                    resultado.Status = CStr(nodos.Item(0).Attributes.GetNamedItem("CodEstatus").Value)
                    resultado.AcuseDetalle = New List(Of AcuseDetalleBE)
                    ' Takes the first SignatureValue in the document. A response without one
                    ' throws here, which the callers report as a failed cancellation.
                    resultado.Sello = nodosSellos.Item(0).InnerText
                Else
                    'caso autorizado
                    'autorizado no trae el status
                    'y se llena el detalle
                    nodos = xml.GetElementsByTagName("Folios")
                    ' Each Folios element must contain UUID and EstatusUUID children; if either is
                    ' missing, the indexer returns Nothing and InnerText throws.
                    For Each nodo As System.Xml.XmlNode In nodos
                        acdetalle = New AcuseDetalleBE
                        acdetalle.UUID = nodo("UUID").InnerText
                        acdetalle.Status = nodo("EstatusUUID").InnerText
                        ' This id later drives cancelaCFD and the PDF lookup in generaPDF. It is
                        ' resolved here, before the acknowledgement is stored.
                        acdetalle.IdCFDI = tDAL.getIdCfdByUUID(acdetalle.UUID, conexion)
                        Folios.Add(acdetalle)
                    Next
                    ' In this shape Status is left unset, so callers rely on each detail's status
                    ' rather than the header.
                    resultado.Acuse = acuse
                    resultado.AcuseDetalle = Folios
                    resultado.Rfc = rfcEmisor
                    resultado.Fecha = fecha
                    resultado.Sello = nodosSellos.Item(0).InnerText
                End If
            Else
                Throw New Exception("Error, no existe el elemento Acuse")
            End If
            Return resultado
        Catch ex As Exception
            ' Rewrapping keeps only the message text; callers append it to msg.
            Throw New Exception(ex.Message)
        Finally
            xml = Nothing
            nodos = Nothing
            Folios = Nothing
            acdetalle = Nothing
            tDAL = Nothing
            fecha = Nothing
            rfcEmisor = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same parsing rules and shapes as trataAcuse. The only difference is that the local id is
    ''' resolved from the withholding records.
    ''' </summary>
    Private Function trataAcuseRet(ByVal acuse As String, ByRef msg As String, ByVal conexion As String) As AcuseBE
        Dim xml As New System.Xml.XmlDocument
        Dim nodos As System.Xml.XmlNodeList
        Dim nodosSellos As System.Xml.XmlNodeList
        Dim acdetalle As AcuseDetalleBE
        Dim Folios As New List(Of AcuseDetalleBE)
        Dim resultado As New AcuseBE
        Dim tDAL As New timbreDAL
        Dim fecha As Date
        Dim rfcEmisor As String = ""
        Try
            xml.XmlResolver = Nothing
            xml.LoadXml(acuse)
            nodos = xml.GetElementsByTagName("Acuse")
            nodosSellos = xml.GetElementsByTagName("SignatureValue")
            If nodos.Count = 1 Then
                fecha = CDate(nodos.Item(0).Attributes.GetNamedItem("Fecha").Value)
                rfcEmisor = CStr(nodos.Item(0).Attributes.GetNamedItem("RfcEmisor").Value)
                If nodos.Item(0).Attributes.GetNamedItem("CodEstatus") IsNot Nothing Then
                    'caso afirmativo
                    'tiene falla
                    'se debe de efectuar el armado correcto del acuse
                    resultado.Fecha = fecha
                    resultado.Rfc = rfcEmisor
                    resultado.Acuse = acuse
                    resultado.Status = CStr(nodos.Item(0).Attributes.GetNamedItem("CodEstatus").Value)
                    resultado.AcuseDetalle = New List(Of AcuseDetalleBE)
                    resultado.Sello = nodosSellos.Item(0).InnerText
                Else
                    'caso autorizado
                    'autorizado no trae el status
                    'y se llena el detalle
                    nodos = xml.GetElementsByTagName("Folios")
                    For Each nodo As System.Xml.XmlNode In nodos
                        acdetalle = New AcuseDetalleBE
                        acdetalle.UUID = nodo("UUID").InnerText
                        acdetalle.Status = nodo("EstatusUUID").InnerText
                        ' A UUID unknown locally still gets a detail row, with whatever id this
                        ' lookup returns.
                        acdetalle.IdCFDI = tDAL.getIdRetByUUID(acdetalle.UUID, conexion)
                        Folios.Add(acdetalle)
                    Next
                    resultado.Acuse = acuse
                    resultado.AcuseDetalle = Folios
                    resultado.Rfc = rfcEmisor
                    resultado.Fecha = fecha
                    resultado.Sello = nodosSellos.Item(0).InnerText
                End If
            Else
                Throw New Exception("Error, no existe el elemento Acuse")
            End If
            Return resultado
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            xml = Nothing
            nodos = Nothing
            Folios = Nothing
            acdetalle = Nothing
            tDAL = Nothing
            fecha = Nothing
            rfcEmisor = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Renders the CANCELADO PDF for one accepted UUID. It loads the document by IdCFDI, locates
    ''' its XML and exports the report to &lt;rutaBuzon&gt;\CANCELADO. It can then print the report,
    ''' move it to a deposit path, and upload it to the backup service. Every failure is appended to
    ''' msg and never thrown, so the caller's loop continues.
    ''' </summary>
    Private Sub generaPDF(ByVal acuse As AcuseDetalleBE, ByRef msg As String, ByVal rutaBuzon As String, ByVal conexion As String, _
                          ByVal ImprimeReporte As Boolean, ByVal Retenciones As Boolean, ByVal conexionBdSAt As String)
        Try
            Dim cfdFac As New cfdBE
            Dim Dct As New cfdDAL
            Dim info As csComprobanteInformacionAdicional
            Dim nombre2 As String
            Dim ret As New RetencionBE
            Dim rfcBE As rfcBE
            Dim rfc As New rfcDAL
            ' The preview form is used only to compute the XML file path from RFC, series, folio
            ' and date.
            Dim frm As frmCFDPreview = New frmCFDPreview(acuse.IdCFDI, rutaBuzon)
            Dim finalPDF As String = ""
            nombre2 = ""
            info = New csComprobanteInformacionAdicional
            If Not Retenciones Then
                ' If no invoice record exists for the id, nothing is rendered and nothing is added
                ' to msg.
                cfdFac = Dct.getCfdByIdCFDFacturas(acuse.IdCFDI, conexion)
                'caso facturas
                If cfdFac IsNot Nothing Then
                    ' finalPDF holds the located XML path (it is later loaded as XML), and an
                    ' empty result means none was found. CLng throws on a non-numeric folio, which
                    ' is caught and reported. The date is formatted as yyyyMMdd, so a date's year,
                    ' month and day run together as eight digits.
                    finalPDF = frm.calculaNombreArchivoCanceladoCFDI(cfdFac.RfcCont, cfdFac.Serie, CLng(cfdFac.Folio), String.Format("{0:yyyyMMdd}", cfdFac.Fecha))
                    If finalPDF = "" Then
                        msg = msg & vbNewLine & "No se encuentra el XML para generar el PDF"
                    Else
                        ' The CANCELADO folder is created on first use under the mailbox path.
                        If Not IO.Directory.Exists(rutaBuzon & "\CANCELADO\") Then
                            IO.Directory.CreateDirectory(rutaBuzon & "\CANCELADO\")
                        End If
                        ' The RFC record is reloaded from the document's issuer. Logo, deposit and
                        ' backup settings therefore come from that record, while ImprimeReporte
                        ' comes from the caller.
                        rfcBE = rfc.getRFCByRFC(cfdFac.RfcCont, conexion)
                        Dim logo As New logoDAL
                        Dim rutaLogo As String = logo.getRutaLogoByRFC(rfcBE.Rfc, ruta, conexion)
                        Dim TipoComprobante As String = cfdFac.TipoDocto
                        Dim helpbd As New csUtilsPdf
                        'Formando la ruta del reporte
                        Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = Nothing

                        ' Any version other than "3.3" uses the generic generator with the TFD 1.0
                        ' XSLT. Version 3.3 fills info and uses the 3.3 generator, the TFD 1.1
                        ' XSLT and the SAT database connection.
                        If cfdFac.Version <> "3.3" Then
                            report = csUtilsPdf.generaPdfCFDI(finalPDF, Nothing, nombre2, _
                               ApplicationPath() & "\Reportes\cfdiCarta.rpt", ApplicationPath() & "\Reportes\",
                               ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", TipoComprobante, "CANCELADO", _
                               rutaLogo, rfcBE)
                        Else
                            ' These extra fields are only consumed by the 3.3 generator.
                            info.NombreLayout = cfdFac.nombreArchivo
                            info.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(TipoComprobante)
                            info.MotivoDescuento = cfdFac.motivoDescuento
                            info.NumeroCuenta = cfdFac.NumCtaPago
                            info.EmisorDomicilioFiscal = cfdFac.DFCont
                            info.EmisorExpedidoEn = cfdFac.EEEmisor
                            info.ReceptorDomicilio = cfdFac.RECliente
                            report = csUtilsPdf.generaPdfCFDI_33(finalPDF, Nothing, nombre2, _
                               ApplicationPath() & "\Reportes\cfdiCarta.rpt", ApplicationPath() & "\Reportes\",
                               ApplicationPath() & "\CFDI\XsltSat\3_3\cadenaoriginal_TFD_1_1.xslt", TipoComprobante, "CANCELADO", _
                               rutaLogo, rfcBE, conexionBdSAt, info, conexion)
                        End If
                        ' A Nothing report means generation failed; the text left in nombre2 is
                        ' then appended to msg.
                        If report IsNot Nothing Then
                            ' The output name is the XML base name plus "_CA.pdf"; for example,
                            ' "C:\xml\F-100.xml" becomes <rutaBuzon>\\CANCELADO\\F-100_CA.pdf.
                            report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaBuzon & "\\CANCELADO\\" & IO.Path.GetFileNameWithoutExtension(finalPDF) & "_CA" & ".pdf")
                            If ImprimeReporte Then
                                ' Prints one uncollated copy on the machine's default printer;
                                ' start and end pages of 0 print all pages.
                                report.PrintOptions.PrinterName = New System.Drawing.Printing.PrinterSettings().PrinterName
                                report.PrintToPrinter(1, False, 0, 0)
                            End If
                            ' The same path as the export above, recomputed for the deposit move
                            ' and the backup upload.
                            Dim destinoPDFCA As String = rutaBuzon & "\\CANCELADO\\" & IO.Path.GetFileNameWithoutExtension(finalPDF) & "_CA" & ".pdf"
                            ' Moving to the deposit path only happens when the RFC asks for it and
                            ' the addenda gives a RutaPdf. The addenda-based name plus ".pdf" is
                            ' then appended to it.
                            If rfcBE.CreaTxtResp Then
                                ' Both optional steps below read the original XML, so without it
                                ' they only report that it is missing.
                                If IO.File.Exists(finalPDF) Then
                                    Dim efos As New System.Xml.XmlDocument
                                    Dim addendeNodo As System.Xml.XmlNodeList
                                    efos.XmlResolver = Nothing
                                    efos.Load(finalPDF)
                                    addendeNodo = efos.GetElementsByTagName("cfdi:Addenda")
                                    ' The deposit folder comes from the addenda through the shared
                                    ' frmVisor.RutaPdfDeposito. That value is cleared first so a
                                    ' path from an earlier document cannot leak in.
                                    Dim resultadoAddenda As String = csUtilsCFD.formaNombreEnvio(efos)
                                    frmVisor.RutaPdfDeposito = ""
                                    frmVisor.ObtieneRutasDeposito(addendeNodo)
                                    rutaPdfResultado = frmVisor.RutaPdfDeposito
                                    If rutaPdfResultado <> "" Then
                                        ' Folder plus XML-derived name; for example, "D:\dep\"
                                        ' with name "ABC" becomes "D:\dep\ABC.pdf".
                                        rutaPdfResultado &= resultadoAddenda & ".pdf"
                                        frmVisor.mueveComprobantes(destinoPDFCA, rutaPdfResultado)
                                    End If
                                Else
                                    msg &= vbNewLine & "El Pdf no ha sido resguardado ya que el comprobante: " & destinoPDFCA & " no cuenta con archivo XML."
                                End If
                            End If

                            ' Uploads the cancelled PDF to the backup service when the RFC record
                            ' requests it.
                            If rfcBE.ResguardoPDF Then
                                If IO.File.Exists(finalPDF) Then
                                    Dim xmlTimbre As New System.Xml.XmlDocument
                                    Dim timbre As System.Xml.XmlNodeList
                                    xmlTimbre.XmlResolver = Nothing
                                    xmlTimbre.Load(finalPDF)
                                    ' The UUID is read from the first element named exactly
                                    ' "tfd:TimbreFiscalDigital"; without it, Item(0) is Nothing
                                    ' and the upload is abandoned through the Catch.
                                    timbre = xmlTimbre.GetElementsByTagName("tfd:TimbreFiscalDigital")
                                    Dim wsPDF As New Resguardos.WS_Backup_Documents
                                    Dim rutasBE As New RutasBE
                                    Dim rutasDAL As New RutaDAL
                                    Dim requestPdf As New Resguardos.requestPdf
                                    ' Uses the database route when present, otherwise the fixed
                                    ' backup endpoint.
                                    rutasBE = rutasDAL.getRutaByNombre("RESGUARDOS", conexion)
                                    If Not rutasBE Is Nothing Then
                                        wsPDF.Url = rutasBE.Url
                                    Else
                                        wsPDF.Url = "https://resguardos.example/server_WS/WSReceptionDocuments.php?wsdl"
                                    End If
                                    requestPdf.rfc = rfcBE.Rfc
                                    requestPdf.password = rijndaelSimple.desencriptaDefault(rfcBE.Contrasena)
                                    requestPdf.uuid = timbre.Item(0).Attributes("UUID").Value.ToString
                                    Dim contenido As Byte()
                                    contenido = My.Computer.FileSystem.ReadAllBytes(destinoPDFCA)
                                    ' The PDF is sent as Base64, and the hash is computed over
                                    ' that Base64 string rather than the raw bytes.
                                    Dim contenidoString As String = Convert.ToBase64String(contenido)
                                    requestPdf.pdf = contenidoString
                                    requestPdf.hash = frmVisor.GetHash(contenidoString)
                                    Dim resp As Resguardos.response
                                    resp = wsPDF.agregaPdf(requestPdf)
                                    ' On success, the document's backup flag is set to "E" by RFC,
                                    ' series and folio. On failure, the service's description is
                                    ' added to msg.
                                    If resp.status Then
                                        If Not Dct.actualizaEnviaResguardo("E", cfdFac.RfcCont, cfdFac.Serie, cfdFac.Folio, conexion) Then
                                            msg &= vbNewLine & "No se pudo actualizar el status de resguardo."
                                        End If
                                        msg &= vbNewLine & "El Pdf ha sido resguardado: " & destinoPDFCA
                                    Else
                                        msg &= vbNewLine & resp.description
                                        msg &= vbNewLine & "El Pdf no ha sido resguardado por lo siguiente: " & resp.description
                                    End If
                                Else
                                    msg &= vbNewLine & "El Pdf no ha sido resguardado ya que el comprobante: " & destinoPDFCA & " no cuenta con archivo XML."
                                End If
                            End If
                        Else
                            msg = msg & vbNewLine & nombre2
                        End If

                    End If

                End If
            Else
                ' Withholding branch, following the same steps with the retention record: name
                ' lookup, export, print, deposit move and backup. It has no version split, always
                ' uses the retention template and the TFD 1.0 XSLT, and updates the backup flag
                ' through actualizaEnviaResguardoRet.
                ret = Dct.getRetByIdRet(acuse.IdCFDI, conexion)
                'caso facturas
                If ret IsNot Nothing Then
                    ' Same XML lookup as the invoice branch, keyed by the withholding issuer,
                    ' series, numeric folio and yyyyMMdd date.
                    finalPDF = frm.calculaNombreArchivoCanceladoCFDI(ret.RFCEmisor, ret.Serie, CLng(ret.Folio), String.Format("{0:yyyyMMdd}", ret.Fecha))
                    If finalPDF = "" Then
                        msg = msg & vbNewLine & "No se encuentra el XML para generar el PDF"
                    Else
                        If Not IO.Directory.Exists(rutaBuzon & "\CANCELADO\") Then
                            IO.Directory.CreateDirectory(rutaBuzon & "\CANCELADO\")
                        End If
                        rfcBE = rfc.getRFCByRFC(ret.RFCEmisor, conexion)
                        Dim logo As New logoDAL
                        Dim rutaLogo As String = logo.getRutaLogoByRFC(rfcBE.Rfc, ruta, conexion)
                        Dim TipoComprobante As String = ret.TipoDocto
                        Dim helpbd As New csUtilsPdf
                        'Formando la ruta del reporte
                        Dim report As CrystalDecisions.CrystalReports.Engine.ReportDocument = Nothing

                        report = csUtilsPdf.generaPdfRetencion(finalPDF, Nothing, nombre2, _
                           ApplicationPath() & "\Reportes\cfdiCartaRetencion.rpt", ApplicationPath() & "\Reportes\",
                           ApplicationPath() & "\XsltSat\cadenaoriginal_TFD_1_0.xslt", TipoComprobante, "CANCELADO", _
                           rutaLogo, rfcBE)
                        If report IsNot Nothing Then
                            ' The same "_CA.pdf" naming as invoices, in the shared CANCELADO
                            ' folder.
                            report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, rutaBuzon & "\\CANCELADO\\" & IO.Path.GetFileNameWithoutExtension(finalPDF) & "_CA" & ".pdf")
                            If ImprimeReporte Then
                                report.PrintOptions.PrinterName = New System.Drawing.Printing.PrinterSettings().PrinterName
                                report.PrintToPrinter(1, False, 0, 0)
                            End If
                            Dim destinoPDFCA As String = rutaBuzon & "\\CANCELADO\\" & IO.Path.GetFileNameWithoutExtension(finalPDF) & "_CA" & ".pdf"
                            If rfcBE.CreaTxtResp Then
                                If IO.File.Exists(finalPDF) Then
                                    Dim efos As New System.Xml.XmlDocument
                                    Dim addendeNodo As System.Xml.XmlNodeList
                                    efos.XmlResolver = Nothing
                                    efos.Load(finalPDF)
                                    addendeNodo = efos.GetElementsByTagName("cfdi:Addenda")
                                    Dim resultadoAddenda As String = csUtilsCFD.formaNombreEnvio(efos)
                                    frmVisor.RutaPdfDeposito = ""
                                    frmVisor.ObtieneRutasDeposito(addendeNodo)
                                    ' Deposit path resolved exactly as in the invoice branch,
                                    ' through the shared frmVisor state.
                                    rutaPdfResultado = frmVisor.RutaPdfDeposito
                                    If rutaPdfResultado <> "" Then
                                        rutaPdfResultado &= resultadoAddenda & ".pdf"
                                        frmVisor.mueveComprobantes(destinoPDFCA, rutaPdfResultado)
                                    End If

                                Else
                                    msg &= vbNewLine & "El Pdf no ha sido resguardado ya que el comprobante: " & destinoPDFCA & " no cuenta con archivo XML."
                                End If
                            End If

                            If rfcBE.ResguardoPDF Then
                                If IO.File.Exists(finalPDF) Then
                                    Dim xmlTimbre As New System.Xml.XmlDocument
                                    Dim timbre As System.Xml.XmlNodeList
                                    xmlTimbre.XmlResolver = Nothing
                                    xmlTimbre.Load(finalPDF)
                                    timbre = xmlTimbre.GetElementsByTagName("tfd:TimbreFiscalDigital")
                                    Dim wsPDF As New Resguardos.WS_Backup_Documents
                                    Dim rutasBE As New RutasBE
                                    Dim rutasDAL As New RutaDAL
                                    Dim requestPdf As New Resguardos.requestPdf
                                    rutasBE = rutasDAL.getRutaByNombre("RESGUARDOS", conexion)
                                    If Not rutasBE Is Nothing Then
                                        wsPDF.Url = rutasBE.Url
                                    Else
                                        wsPDF.Url = "https://resguardos.example/server_WS/WSReceptionDocuments.php?wsdl"
                                    End If
                                    requestPdf.rfc = rfcBE.Rfc
                                    requestPdf.password = rijndaelSimple.desencriptaDefault(rfcBE.Contrasena)
                                    requestPdf.uuid = timbre.Item(0).Attributes("UUID").Value.ToString
                                    Dim contenido As Byte()
                                    ' Reads the exported PDF from the CANCELADO folder for upload.
                                    contenido = My.Computer.FileSystem.ReadAllBytes(destinoPDFCA)
                                    Dim contenidoString As String = Convert.ToBase64String(contenido)
                                    requestPdf.pdf = contenidoString
                                    requestPdf.hash = frmVisor.GetHash(contenidoString)
                                    Dim resp As Resguardos.response
                                    resp = wsPDF.agregaPdf(requestPdf)
                                    If resp.status Then
                                        If Not Dct.actualizaEnviaResguardoRet("E", ret.RFCEmisor, ret.Serie, ret.Folio, conexion) Then
                                            msg &= vbNewLine & "No se pudo actualizar el status de resguardo."
                                        End If
                                        msg &= vbNewLine & "El Pdf ha sido resguardado: " & destinoPDFCA
                                    Else
                                        msg &= vbNewLine & "El Pdf no ha sido resguardado por lo siguiente: " & resp.description
                                    End If
                                Else
                                    msg &= vbNewLine & "El Pdf no ha sido resguardado ya que el comprobante: " & destinoPDFCA & " no cuenta con archivo XML."
                                End If
                            End If
                        Else
                            msg = msg & vbNewLine & nombre2
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' An exception stops only this document's remaining steps; the caller goes on to the
            ' next UUID.
            msg = msg & vbNewLine & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Writes the acknowledgement PDF. It loads the AcuseBE into a dataset, binds it to
    ''' rptAcuse.rpt from the startup folder and exports to &lt;entrada&gt;\ACUSES with the same
    ''' name pattern as cancelaOtro's nombreAcuse. An exception ends the method without adding
    ''' anything to msg.
    ''' </summary>
    Private Sub generaPDFAcuse(ByVal acuse As AcuseBE, ByVal entrada As String, ByRef msg As String, ByVal UUID As String)
        Try
            Dim ds As AcuseDataser
            ' A Nothing acknowledgement produces neither a file nor a message.
            If Not acuse Is Nothing Then
                ds = New AcuseDataser
                ds = csUtilsPdf.cargaAcuseOnDataSet(acuse)
                ' Only a dataset that fails to load is reported through msg.
                If Not ds Is Nothing Then
                    If Not IO.Directory.Exists(entrada & "\ACUSES\") Then
                        IO.Directory.CreateDirectory(entrada & "\ACUSES\")
                    End If
                    'vamos a ponerle nombre
                    Dim nombreAcuse As String = ""
                    ' The template is resolved from Application.StartupPath, unlike the
                    ' per-document templates, which use ApplicationPath.
                    nombreAcuse = Application.StartupPath & "\Reportes\rptAcuse.rpt"
                    Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                    report.Load(nombreAcuse)
                    report.SetDataSource(ds)

                    ' IdAcusePadre and Fecha come from the stored acknowledgement, and UUID is the
                    ' first accepted one. Two calls with the same values therefore target the same
                    ' file.
                    report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, _
                                        entrada & "\\ACUSES\\" & "Acuse_" & acuse.Rfc & "-" &
                                        UUID & "-" & acuse.IdAcusePadre & "-" & acuse.Fecha.ToString("yyyyMMdd") & ".pdf")
                Else
                    msg = msg & vbNewLine & "Hubo un problema al cargar el DataSet"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
