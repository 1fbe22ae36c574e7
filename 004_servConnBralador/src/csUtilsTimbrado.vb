' Sorts the message returned by the stamping web service for one document and records the outcome
' in the database. A message that exactly equals a code in one of eleven fixed lists marks the
' document invalid with state "I". Every other message marks it pending with state "P".
' cachaErrorWebService is the only public entry point: it asks esErrorDeConexionWSo307 which
' branch applies, and that function ORs together the private list checks. Each branch calls the
' retention or the ordinary variant of the csUtilsCFDxml status and error-code methods, chosen by
' tipoCFD, and can write a csUtilsBitacora entry; the invalid branch can also write a response
' text file. No state is kept between calls, since every value is passed in or fetched during the
' call.
Imports System
Imports System.ServiceProcess
Imports System.IO
Imports System.Configuration.Install
Imports System.Data.SqlTypes
Imports System.Net.Mail
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Imports WSFacturadorService.servCertificacion
Imports connBralador.connDB

Imports UtileriasBuzon
Imports UtileriasBuzon.Layout3_3
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports commBraladorWS.CommFacturadorWS
Imports UtileriasBuzon.csUtilsBuzon
Imports connBralador.connFacturador
Imports servConnBralador.Mensajes
Imports connBralador.connBuzon
Imports System.Net.NetworkInformation
Imports System.ComponentModel.ComponentResourceManager
Imports System.Web.Mail

''' <summary>
''' Every member is Shared, so callers use the class without an instance; the only objects created
''' are helpers local to cachaErrorWebService.
''' </summary>
Public Class csUtilsTimbrado
    ''' <summary>
    ''' mensajeWebService is compared whole against the code lists and also searched for the
    ''' substrings "307" and "401", so a bare code and a longer text can behave differently. For
    ''' example, "401" takes the invalid branch, while "Error 401" matches no list and takes the
    ''' pending branch. rutaBuzonEntrada and strRutaTxtResultEspecifAddenda are used only when
    ''' creaTxtRespuesta is True and the message is invalid. esCFDIInvalido is only ever set to
    ''' True, never reset, so callers must start it at the value they want by default.
    ''' </summary>
    Public Shared Sub cachaErrorWebService(ByVal mensajeWebService As String, _
                             ByVal idCFDI As Integer, ByVal tipoCFD As enTipoDocumento, _
                             ByVal UsaBitacora As Boolean, ByVal creaTxtRespuesta As Boolean, ByVal rutaBuzonEntrada As String, _
                             ByVal strRutaTxtResultEspecifAddenda As String, Optional ByRef esCFDIInvalido As Boolean = False)
        ' Starts False and is assigned by whichever cambiaEstado call runs in the chosen branch,
        ' so the closing log reports whether that status update succeeded.
        Dim resultadoMoveArchivosServicio As Boolean
        ' Helper whose methods make every database change of status and error code for the id in
        ' this method.
        Dim objCFD As New csUtilsCFDxml
        ' True means the message matched none of the known code lists, so the document is left
        ' pending rather than rejected. Example: "307" is not in esCodigoErrorCfdi, which jumps
        ' from 306 to 308, so the exact text "307" lands in this branch.
        If (esErrorDeConexionWSo307(mensajeWebService)) Then
            ' This is a substring test, so any pending message that contains 307, not only the
            ' exact code, also triggers the error-code update.
            If (mensajeWebService.Contains("307")) Then
                If (tipoCFD = enTipoDocumento.Retencion) Then
                    ' Retention documents use the Retencion variants of the update. The return
                    ' value only chooses which log line is written, and the flow continues to the
                    ' status update either way.
                    If (objCFD.cambiaCodigoErrorRetencion(idCFDI, "307", csUtilsServicio.conexionBD(), mensajeWebService)) Then
                        csUtilsServicio.writeLog("Se detectó un codigo de error 307, Se procederá a recoger el timbre al WS para el id: " & idCFDI)
                    Else
                        csUtilsServicio.writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                Else
                    ' Same error-code update for every other document type, with the same rule: a
                    ' failure is logged but does not stop the status change below.
                    If (objCFD.cambiaCodigoError(idCFDI, "307", csUtilsServicio.conexionBD(), mensajeWebService)) Then
                        csUtilsServicio.writeLog("Se detectó un codigo de error 307, Se procederá a recoger el timbre al WS para el id: " & idCFDI)
                    Else
                        csUtilsServicio.writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                End If
            End If
            ' Exact match only. 1011 to 1013 appear in no list, so they always reach this pending
            ' branch.
            If (mensajeWebService = "1011" Or mensajeWebService = "1012" Or mensajeWebService = "1013") Then
                ' For retention documents these codes get no separate log line, but they still
                ' fall through to the pending status update.
                If (Not tipoCFD = enTipoDocumento.Retencion) Then
                    ' The id is appended straight after the closing bracket with no separator; for
                    ' example, message "1012" and id 57 log "...<1012>57".
                    csUtilsServicio.writeLog("Error procesando Factura global <" & mensajeWebService & ">" & idCFDI)
                End If
            End If
            ' Pending status "P" is written for every message in this branch, including connection
            ' texts and unknown messages, and only after any error-code update above.
            If tipoCFD = enTipoDocumento.Retencion Then
                ' Retention documents use their own status method; the Boolean it returns feeds
                ' the closing log.
                resultadoMoveArchivosServicio = objCFD.cambiaEstadoFacturaRetencion(idCFDI, csUtilsServicio.conexionBD(), mensajeWebService, "P")
            Else
                resultadoMoveArchivosServicio = objCFD.cambiaEstadoFactura(idCFDI, csUtilsServicio.conexionBD(), mensajeWebService, "P")
            End If

            ' The bitacora entry uses the same state letter as the database update, so the two
            ' records agree.
            If UsaBitacora Then
                csUtilsBitacora.AlmacenaBitacoraWS(idCFDI, mensajeWebService, "P")
            End If
        Else
            ' Only messages that exactly matched a list get here, and no listed code other than
            ' "401" itself contains 401, so in practice this runs for the bare code "401".
            If mensajeWebService.Contains("401") Then
                If (tipoCFD = enTipoDocumento.Retencion) Then
                    ' Records 401 as the error code. The log line tells the operator to reseal
                    ' from the viewer before sending again.
                    If (objCFD.cambiaCodigoErrorRetencion(idCFDI, "401", csUtilsServicio.conexionBD(), mensajeWebService)) Then
                        csUtilsServicio.writeLog("Se detectó un codigo de error 401, vaya al visor para volver a realizar el sello para poder hacer nuevamente el envio " & idCFDI)
                    Else
                        csUtilsServicio.writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                Else
                    ' Same 401 update for ordinary documents; a failure only changes the log text.
                    If (objCFD.cambiaCodigoError(idCFDI, "401", csUtilsServicio.conexionBD(), mensajeWebService)) Then
                        csUtilsServicio.writeLog("Se detectó un codigo de error 401, vaya al visor para volver a realizar el sello para poder hacer nuevamente el envio " & idCFDI)
                    Else
                        csUtilsServicio.writeLog("No se pudo cambiar el Codigo de Error para la factura con id " & idCFDI)
                    End If
                End If
            End If

            ' Invalid status "I" is written for every known code, whichever list it came from.
            If tipoCFD = enTipoDocumento.Retencion Then
                resultadoMoveArchivosServicio = objCFD.cambiaEstadoFacturaRetencion(idCFDI, csUtilsServicio.conexionBD(), mensajeWebService, "I")
            Else
                resultadoMoveArchivosServicio = objCFD.cambiaEstadoFactura(idCFDI, csUtilsServicio.conexionBD(), mensajeWebService, "I")
                ' Only non-retention documents report invalidity to the caller through the ByRef
                ' flag; for retention the caller's value is kept.
                esCFDIInvalido = True
            End If

            ' Mirrors the pending branch: the bitacora state "I" matches the database update just
            ' made.
            If UsaBitacora Then
                csUtilsBitacora.AlmacenaBitacoraWS(idCFDI, mensajeWebService, "I")
            End If

            ' The response file is produced only in this invalid branch. Pending messages get no
            ' file from this method. The block runs for both document types.
            If creaTxtRespuesta Then
                ' resAcuWs holds the response content, and resFolioFic is read only for its folio
                ' and serie.
                Dim resAcuWs As resultadoBE
                Dim resFolioFic As resultadoBE
                Dim objDAL As New cfdDAL
                Dim rutaBuzonEntradaRespuesta As String

                ' Folio and Serie are read by id so the response file can be tied to the source
                ' document. The same facturas lookup is used whatever tipoCFD is.
                resFolioFic = objDAL.getFolioByIdCFDFacturas(idCFDI, csUtilsServicio.conexionBD)
                ' Example: with rutaBuzonEntrada "Entrada", the file is written under
                ' "Entrada\TXTRESPUESTA".
                rutaBuzonEntradaRespuesta = Path.Combine(rutaBuzonEntrada, "TXTRESPUESTA")

                ' Only the error text, folio and serie are filled in; the other resultadoBE
                ' members keep their defaults.
                resAcuWs = New resultadoBE
                resAcuWs.Des_Error = mensajeWebService
                resAcuWs.Folio = resFolioFic.Folio
                resAcuWs.Serie = resFolioFic.Serie
                ' Writes the response using the addenda-specific result path and the TXTRESPUESTA
                ' folder; the last argument is always False on this path.
                csUtilsArchivoRespuesta.CreaArchivoRespuesta(resAcuWs, strRutaTxtResultEspecifAddenda, rutaBuzonEntradaRespuesta, False)

            End If
        End If

        ' Uses clsConnBralador.writeLog, not the csUtilsServicio logger used above. False here
        ' means the status update of whichever branch ran did not succeed.
        If resultadoMoveArchivosServicio = False Then
            clsConnBralador.writeLog("No se pudo cambiar el status a la factura con id " & idCFDI)
        Else
            clsConnBralador.writeLog("Se cambio correctamente el estado de la factura")
        End If

    End Sub
    ''' <summary>
    ''' Returns False when the message equals any code in the eleven lists, and True otherwise. The
    ''' message must not be Nothing: the list comparisons treat Nothing like an empty string, but
    ''' the Contains calls at the end would throw.
    ''' </summary>
    Private Shared Function esErrorDeConexionWSo307(ByVal mensajeWebService As String) As Boolean
        ' Or, unlike OrElse, evaluates every list check even after a match, so the order of the
        ' checks doesn't matter. A code present in two lists, such as 180 to 187 in both
        ' esCodigoErrorIne and esCodigoErrorCCE10, gives the same result.
        If (esCodigoErrorCfdi(mensajeWebService) = True _
            Or esCodigoErrorWsEdicom(mensajeWebService) = True _
            Or esCodigoErrorNegociosBralador(mensajeWebService) = True _
            Or esCodigoErrorIne(mensajeWebService) = True _
            Or esCodigoErrorECC11(mensajeWebService) = True _
            Or esCodigoErrorCCE10(mensajeWebService) = True _
            Or esCodigoErrorNomina1_2(mensajeWebService) = True _
            Or esCodigoErrorCCE1_1(mensajeWebService) = True _
            Or esCodigoErrorPorOrganizar(mensajeWebService) = True _
            Or esCodigoErrorCfdi_33(mensajeWebService) = True _
            Or esCodigoErrorPagos10(mensajeWebService) = True) Then

            ' Known code: the caller takes the invalid branch.
            Return False
        End If

        ' Not binds before OrElse, so this reads (Not (...)) OrElse True, which is True for every
        ' message that gets this far. Both Contains tests still run before that. Example: a text
        ' with "No es posible conectar con el servidor remoto" returns True, and so does "abc".
        Return Not (mensajeWebService.Contains("No es posible conectar con el servidor remoto") = True _
            Or mensajeWebService.Contains("506") = True) OrElse True
    End Function
    ''' <summary>
    ''' Covers 301 to 306, 308 and 401 to 403. Leaving out 307 is what sends that code to the
    ''' pending path, where error code 307 is stored.
    ''' </summary>
    Private Shared Function esCodigoErrorCfdi(ByVal codigoError As String) As Boolean
        Return codigoError = "301" _
        Or codigoError = "302" _
        Or codigoError = "303" _
        Or codigoError = "304" _
        Or codigoError = "305" _
        Or codigoError = "306" _
        Or codigoError = "308" _
        Or codigoError = "401" _
        Or codigoError = "402" _
        Or codigoError = "403"
    End Function
    ''' <summary>
    ''' Covers 202, 300, 404 and 501 to 505. A message of exactly "506" is in no list, so it is
    ''' treated as pending.
    ''' </summary>
    Private Shared Function esCodigoErrorWsEdicom(ByVal mensajeWebService As String) As Boolean
        Return mensajeWebService = "202" _
        Or mensajeWebService = "300" _
        Or mensajeWebService = "404" _
        Or mensajeWebService = "501" _
        Or mensajeWebService = "502" _
        Or mensajeWebService = "504" _
        Or mensajeWebService = "503" _
        Or mensajeWebService = "505"
    End Function
    ''' <summary>
    ''' Besides the 1000s split noted on esCodigoErrorPorOrganizar, only 2001 and 2002 are listed,
    ''' so any other code in the 2000 range goes pending.
    ''' </summary>
    Private Shared Function esCodigoErrorNegociosBralador(ByVal mensajeWebService As String) As Boolean
        Return mensajeWebService = "1001" _
        Or mensajeWebService = "1002" _
        Or mensajeWebService = "1003" _
        Or mensajeWebService = "1005" _
        Or mensajeWebService = "1006" _
        Or mensajeWebService = "1007" _
        Or mensajeWebService = "2001" _
        Or mensajeWebService = "2002"
    End Function
    ''' <summary>
    ''' Each of 180 to 187 is also in esCodigoErrorCCE10, so this check never adds a match that
    ''' esCodigoErrorCCE10 misses.
    ''' </summary>
    Private Shared Function esCodigoErrorIne(ByVal mensajeWebService As String) As Boolean
        Return mensajeWebService = "180" _
        Or mensajeWebService = "181" _
        Or mensajeWebService = "182" _
        Or mensajeWebService = "183" _
        Or mensajeWebService = "184" _
        Or mensajeWebService = "185" _
        Or mensajeWebService = "186" _
        Or mensajeWebService = "187"
    End Function

    ''' <summary>
    ''' Covers 121 to 126. Codes 127 to 139 are in no list and go pending.
    ''' </summary>
    Private Shared Function esCodigoErrorECC11(ByVal mensajeWebService As String) As Boolean
        Return mensajeWebService = "121" _
        Or mensajeWebService = "122" _
        Or mensajeWebService = "123" _
        Or mensajeWebService = "124" _
        Or mensajeWebService = "125" _
        Or mensajeWebService = "126"
    End Function

    ''' <summary>
    ''' Covers 140 to 191 as whole strings. A padded form such as " 150" or "0150" does not match
    ''' and goes pending.
    ''' </summary>
    Private Shared Function esCodigoErrorCCE10(ByVal mensajeWebService As String) As Boolean
        Return mensajeWebService = "140" _
        Or mensajeWebService = "141" _
        Or mensajeWebService = "142" _
        Or mensajeWebService = "143" _
        Or mensajeWebService = "144" _
        Or mensajeWebService = "145" _
        Or mensajeWebService = "146" _
        Or mensajeWebService = "147" _
        Or mensajeWebService = "148" _
        Or mensajeWebService = "149" _
        Or mensajeWebService = "150" _
        Or mensajeWebService = "151" _
        Or mensajeWebService = "152" _
        Or mensajeWebService = "153" _
        Or mensajeWebService = "154" _
        Or mensajeWebService = "155" _
        Or mensajeWebService = "156" _
        Or mensajeWebService = "157" _
        Or mensajeWebService = "158" _
        Or mensajeWebService = "159" _
        Or mensajeWebService = "160" _
        Or mensajeWebService = "161" _
        Or mensajeWebService = "162" _
        Or mensajeWebService = "163" _
        Or mensajeWebService = "164" _
        Or mensajeWebService = "165" _
        Or mensajeWebService = "166" _
        Or mensajeWebService = "167" _
        Or mensajeWebService = "168" _
        Or mensajeWebService = "169" _
        Or mensajeWebService = "170" _
        Or mensajeWebService = "171" _
        Or mensajeWebService = "172" _
        Or mensajeWebService = "173" _
        Or mensajeWebService = "174" _
        Or mensajeWebService = "175" _
        Or mensajeWebService = "176" _
        Or mensajeWebService = "177" _
        Or mensajeWebService = "178" _
        Or mensajeWebService = "179" _
        Or mensajeWebService = "180" _
        Or mensajeWebService = "181" _
        Or mensajeWebService = "182" _
        Or mensajeWebService = "183" _
        Or mensajeWebService = "184" _
        Or mensajeWebService = "185" _
        Or mensajeWebService = "186" _
        Or mensajeWebService = "187" _
        Or mensajeWebService = "188" _
        Or mensajeWebService = "189" _
        Or mensajeWebService = "190" _
        Or mensajeWebService = "191"
    End Function

    ''' <summary>
    ''' Covers CCE101 to CCE218 with no gaps; CCE219 and above go pending. The prefix must be
    ''' present, so "150" alone is judged by esCodigoErrorCCE10 instead.
    ''' </summary>
    Private Shared Function esCodigoErrorCCE1_1(ByVal codigoError As String) As Boolean
        Return codigoError = "CCE101" _
        Or codigoError = "CCE102" _
        Or codigoError = "CCE103" _
        Or codigoError = "CCE104" _
        Or codigoError = "CCE105" _
        Or codigoError = "CCE106" _
        Or codigoError = "CCE107" _
        Or codigoError = "CCE108" _
        Or codigoError = "CCE109" _
        Or codigoError = "CCE110" _
        Or codigoError = "CCE111" _
        Or codigoError = "CCE112" _
        Or codigoError = "CCE113" _
        Or codigoError = "CCE114" _
        Or codigoError = "CCE115" _
        Or codigoError = "CCE116" _
        Or codigoError = "CCE117" _
        Or codigoError = "CCE118" _
        Or codigoError = "CCE119" _
        Or codigoError = "CCE120" _
        Or codigoError = "CCE121" _
        Or codigoError = "CCE122" _
        Or codigoError = "CCE123" _
        Or codigoError = "CCE124" _
        Or codigoError = "CCE125" _
        Or codigoError = "CCE126" _
        Or codigoError = "CCE127" _
        Or codigoError = "CCE128" _
        Or codigoError = "CCE129" _
        Or codigoError = "CCE130" _
        Or codigoError = "CCE131" _
        Or codigoError = "CCE132" _
        Or codigoError = "CCE133" _
        Or codigoError = "CCE134" _
        Or codigoError = "CCE135" _
        Or codigoError = "CCE136" _
        Or codigoError = "CCE137" _
        Or codigoError = "CCE138" _
        Or codigoError = "CCE139" _
        Or codigoError = "CCE140" _
        Or codigoError = "CCE141" _
        Or codigoError = "CCE142" _
        Or codigoError = "CCE143" _
        Or codigoError = "CCE144" _
        Or codigoError = "CCE145" _
        Or codigoError = "CCE146" _
        Or codigoError = "CCE147" _
        Or codigoError = "CCE148" _
        Or codigoError = "CCE149" _
        Or codigoError = "CCE150" _
        Or codigoError = "CCE151" _
        Or codigoError = "CCE152" _
        Or codigoError = "CCE153" _
        Or codigoError = "CCE154" _
        Or codigoError = "CCE155" _
        Or codigoError = "CCE156" _
        Or codigoError = "CCE157" _
        Or codigoError = "CCE158" _
        Or codigoError = "CCE159" _
        Or codigoError = "CCE160" _
        Or codigoError = "CCE161" _
        Or codigoError = "CCE162" _
        Or codigoError = "CCE163" _
        Or codigoError = "CCE164" _
        Or codigoError = "CCE165" _
        Or codigoError = "CCE166" _
        Or codigoError = "CCE167" _
        Or codigoError = "CCE168" _
        Or codigoError = "CCE169" _
        Or codigoError = "CCE170" _
        Or codigoError = "CCE171" _
        Or codigoError = "CCE172" _
        Or codigoError = "CCE173" _
        Or codigoError = "CCE174" _
        Or codigoError = "CCE175" _
        Or codigoError = "CCE176" _
        Or codigoError = "CCE177" _
        Or codigoError = "CCE178" _
        Or codigoError = "CCE179" _
        Or codigoError = "CCE180" _
        Or codigoError = "CCE181" _
        Or codigoError = "CCE182" _
        Or codigoError = "CCE183" _
        Or codigoError = "CCE184" _
        Or codigoError = "CCE185" _
        Or codigoError = "CCE186" _
        Or codigoError = "CCE187" _
        Or codigoError = "CCE188" _
        Or codigoError = "CCE189" _
        Or codigoError = "CCE190" _
        Or codigoError = "CCE191" _
        Or codigoError = "CCE192" _
        Or codigoError = "CCE193" _
        Or codigoError = "CCE194" _
        Or codigoError = "CCE195" _
        Or codigoError = "CCE196" _
        Or codigoError = "CCE197" _
        Or codigoError = "CCE198" _
        Or codigoError = "CCE199" _
        Or codigoError = "CCE200" _
        Or codigoError = "CCE201" _
        Or codigoError = "CCE202" _
        Or codigoError = "CCE203" _
        Or codigoError = "CCE204" _
        Or codigoError = "CCE205" _
        Or codigoError = "CCE206" _
        Or codigoError = "CCE207" _
        Or codigoError = "CCE208" _
        Or codigoError = "CCE209" _
        Or codigoError = "CCE210" _
        Or codigoError = "CCE211" _
        Or codigoError = "CCE212" _
        Or codigoError = "CCE213" _
        Or codigoError = "CCE214" _
        Or codigoError = "CCE215" _
        Or codigoError = "CCE216" _
        Or codigoError = "CCE217" _
        Or codigoError = "CCE218"
    End Function

    ''' <summary>
    ''' Covers NOM101 to NOM225 with no gaps. NOM226 and above, or a bare number without the prefix,
    ''' are not matched here.
    ''' </summary>
    Private Shared Function esCodigoErrorNomina1_2(ByVal codigoError As String) As Boolean
        Return codigoError = "NOM101" _
        Or codigoError = "NOM102" _
        Or codigoError = "NOM103" _
        Or codigoError = "NOM104" _
        Or codigoError = "NOM105" _
        Or codigoError = "NOM106" _
        Or codigoError = "NOM107" _
        Or codigoError = "NOM108" _
        Or codigoError = "NOM109" _
        Or codigoError = "NOM110" _
        Or codigoError = "NOM111" _
        Or codigoError = "NOM112" _
        Or codigoError = "NOM113" _
        Or codigoError = "NOM114" _
        Or codigoError = "NOM115" _
        Or codigoError = "NOM116" _
        Or codigoError = "NOM117" _
        Or codigoError = "NOM118" _
        Or codigoError = "NOM119" _
        Or codigoError = "NOM120" _
        Or codigoError = "NOM121" _
        Or codigoError = "NOM122" _
        Or codigoError = "NOM123" _
        Or codigoError = "NOM124" _
        Or codigoError = "NOM125" _
        Or codigoError = "NOM126" _
        Or codigoError = "NOM127" _
        Or codigoError = "NOM128" _
        Or codigoError = "NOM129" _
        Or codigoError = "NOM130" _
        Or codigoError = "NOM131" _
        Or codigoError = "NOM132" _
        Or codigoError = "NOM133" _
        Or codigoError = "NOM134" _
        Or codigoError = "NOM135" _
        Or codigoError = "NOM136" _
        Or codigoError = "NOM137" _
        Or codigoError = "NOM138" _
        Or codigoError = "NOM139" _
        Or codigoError = "NOM140" _
        Or codigoError = "NOM141" _
        Or codigoError = "NOM142" _
        Or codigoError = "NOM143" _
        Or codigoError = "NOM144" _
        Or codigoError = "NOM145" _
        Or codigoError = "NOM146" _
        Or codigoError = "NOM147" _
        Or codigoError = "NOM148" _
        Or codigoError = "NOM149" _
        Or codigoError = "NOM150" _
        Or codigoError = "NOM151" _
        Or codigoError = "NOM152" _
        Or codigoError = "NOM153" _
        Or codigoError = "NOM154" _
        Or codigoError = "NOM155" _
        Or codigoError = "NOM156" _
        Or codigoError = "NOM157" _
        Or codigoError = "NOM158" _
        Or codigoError = "NOM159" _
        Or codigoError = "NOM160" _
        Or codigoError = "NOM161" _
        Or codigoError = "NOM162" _
        Or codigoError = "NOM163" _
        Or codigoError = "NOM164" _
        Or codigoError = "NOM165" _
        Or codigoError = "NOM166" _
        Or codigoError = "NOM167" _
        Or codigoError = "NOM168" _
        Or codigoError = "NOM169" _
        Or codigoError = "NOM170" _
        Or codigoError = "NOM171" _
        Or codigoError = "NOM172" _
        Or codigoError = "NOM173" _
        Or codigoError = "NOM174" _
        Or codigoError = "NOM175" _
        Or codigoError = "NOM176" _
        Or codigoError = "NOM177" _
        Or codigoError = "NOM178" _
        Or codigoError = "NOM179" _
        Or codigoError = "NOM180" _
        Or codigoError = "NOM181" _
        Or codigoError = "NOM182" _
        Or codigoError = "NOM183" _
        Or codigoError = "NOM184" _
        Or codigoError = "NOM185" _
        Or codigoError = "NOM186" _
        Or codigoError = "NOM187" _
        Or codigoError = "NOM188" _
        Or codigoError = "NOM189" _
        Or codigoError = "NOM190" _
        Or codigoError = "NOM191" _
        Or codigoError = "NOM192" _
        Or codigoError = "NOM193" _
        Or codigoError = "NOM194" _
        Or codigoError = "NOM195" _
        Or codigoError = "NOM196" _
        Or codigoError = "NOM197" _
        Or codigoError = "NOM198" _
        Or codigoError = "NOM199" _
        Or codigoError = "NOM200" _
        Or codigoError = "NOM201" _
        Or codigoError = "NOM202" _
        Or codigoError = "NOM203" _
        Or codigoError = "NOM204" _
        Or codigoError = "NOM205" _
        Or codigoError = "NOM206" _
        Or codigoError = "NOM207" _
        Or codigoError = "NOM208" _
        Or codigoError = "NOM209" _
        Or codigoError = "NOM210" _
        Or codigoError = "NOM211" _
        Or codigoError = "NOM212" _
        Or codigoError = "NOM213" _
        Or codigoError = "NOM214" _
        Or codigoError = "NOM215" _
        Or codigoError = "NOM216" _
        Or codigoError = "NOM217" _
        Or codigoError = "NOM218" _
        Or codigoError = "NOM219" _
        Or codigoError = "NOM220" _
        Or codigoError = "NOM221" _
        Or codigoError = "NOM222" _
        Or codigoError = "NOM223" _
        Or codigoError = "NOM224" _
        Or codigoError = "NOM225"
    End Function

    ''' <summary>
    ''' 1000, 1004 and 1008 to 1010 are here, while 1001 to 1003 and 1005 to 1007 are in
    ''' esCodigoErrorNegociosBralador. 1011 to 1013 are in neither list, so they are handled as
    ''' pending.
    ''' </summary>
    Private Shared Function esCodigoErrorPorOrganizar(ByVal codigoError As String) As Boolean
        ' 201 is the only three-digit code here. Neighbours 200 and 203 are in no list, so they go
        ' pending.
        Return codigoError = "201" _
        Or codigoError = "1000" _
        Or codigoError = "1004" _
        Or codigoError = "1008" _
        Or codigoError = "1009" _
        Or codigoError = "1010"
    End Function

    ''' <summary>
    ''' Covers CFDI33101 to CFDI33196 with no gaps; CFDI33197 and above go pending.
    ''' </summary>
    Private Shared Function esCodigoErrorCfdi_33(ByVal codigoError As String) As Boolean
        Return codigoError = "CFDI33101" _
        Or codigoError = "CFDI33102" _
        Or codigoError = "CFDI33103" _
        Or codigoError = "CFDI33104" _
        Or codigoError = "CFDI33105" _
        Or codigoError = "CFDI33106" _
        Or codigoError = "CFDI33107" _
        Or codigoError = "CFDI33108" _
        Or codigoError = "CFDI33109" _
        Or codigoError = "CFDI33110" _
        Or codigoError = "CFDI33111" _
        Or codigoError = "CFDI33112" _
        Or codigoError = "CFDI33113" _
        Or codigoError = "CFDI33114" _
        Or codigoError = "CFDI33115" _
        Or codigoError = "CFDI33116" _
        Or codigoError = "CFDI33117" _
        Or codigoError = "CFDI33118" _
        Or codigoError = "CFDI33119" _
        Or codigoError = "CFDI33120" _
        Or codigoError = "CFDI33121" _
        Or codigoError = "CFDI33122" _
        Or codigoError = "CFDI33123" _
        Or codigoError = "CFDI33124" _
        Or codigoError = "CFDI33125" _
        Or codigoError = "CFDI33126" _
        Or codigoError = "CFDI33127" _
        Or codigoError = "CFDI33128" _
        Or codigoError = "CFDI33129" _
        Or codigoError = "CFDI33130" _
        Or codigoError = "CFDI33131" _
        Or codigoError = "CFDI33132" _
        Or codigoError = "CFDI33133" _
        Or codigoError = "CFDI33134" _
        Or codigoError = "CFDI33135" _
        Or codigoError = "CFDI33136" _
        Or codigoError = "CFDI33137" _
        Or codigoError = "CFDI33138" _
        Or codigoError = "CFDI33139" _
        Or codigoError = "CFDI33140" _
        Or codigoError = "CFDI33141" _
        Or codigoError = "CFDI33142" _
        Or codigoError = "CFDI33143" _
        Or codigoError = "CFDI33144" _
        Or codigoError = "CFDI33145" _
        Or codigoError = "CFDI33146" _
        Or codigoError = "CFDI33147" _
        Or codigoError = "CFDI33148" _
        Or codigoError = "CFDI33149" _
        Or codigoError = "CFDI33150" _
        Or codigoError = "CFDI33151" _
        Or codigoError = "CFDI33152" _
        Or codigoError = "CFDI33153" _
        Or codigoError = "CFDI33154" _
        Or codigoError = "CFDI33155" _
        Or codigoError = "CFDI33156" _
        Or codigoError = "CFDI33157" _
        Or codigoError = "CFDI33158" _
        Or codigoError = "CFDI33159" _
        Or codigoError = "CFDI33160" _
        Or codigoError = "CFDI33161" _
        Or codigoError = "CFDI33162" _
        Or codigoError = "CFDI33163" _
        Or codigoError = "CFDI33164" _
        Or codigoError = "CFDI33165" _
        Or codigoError = "CFDI33166" _
        Or codigoError = "CFDI33167" _
        Or codigoError = "CFDI33168" _
        Or codigoError = "CFDI33169" _
        Or codigoError = "CFDI33170" _
        Or codigoError = "CFDI33171" _
        Or codigoError = "CFDI33172" _
        Or codigoError = "CFDI33173" _
        Or codigoError = "CFDI33174" _
        Or codigoError = "CFDI33175" _
        Or codigoError = "CFDI33176" _
        Or codigoError = "CFDI33177" _
        Or codigoError = "CFDI33178" _
        Or codigoError = "CFDI33179" _
        Or codigoError = "CFDI33180" _
        Or codigoError = "CFDI33181" _
        Or codigoError = "CFDI33182" _
        Or codigoError = "CFDI33183" _
        Or codigoError = "CFDI33184" _
        Or codigoError = "CFDI33185" _
        Or codigoError = "CFDI33186" _
        Or codigoError = "CFDI33187" _
        Or codigoError = "CFDI33188" _
        Or codigoError = "CFDI33189" _
        Or codigoError = "CFDI33190" _
        Or codigoError = "CFDI33191" _
        Or codigoError = "CFDI33192" _
        Or codigoError = "CFDI33193" _
        Or codigoError = "CFDI33194" _
        Or codigoError = "CFDI33195" _
        Or codigoError = "CFDI33196"
    End Function

    'CRP1_0
    Private Shared Function esCodigoErrorPagos10(ByVal codigoError As String) As Boolean
        ' Two runs, CRP101 to CRP122 and CRP201 to CRP239, plus CRP999. Codes CRP123 to CRP200 and
        ' CRP240 to CRP998 are not listed and are treated as pending.
        Return codigoError = "CRP101" _
                Or codigoError = "CRP102" _
                Or codigoError = "CRP103" _
                Or codigoError = "CRP104" _
                Or codigoError = "CRP105" _
                Or codigoError = "CRP106" _
                Or codigoError = "CRP107" _
                Or codigoError = "CRP108" _
                Or codigoError = "CRP109" _
                Or codigoError = "CRP110" _
                Or codigoError = "CRP111" _
                Or codigoError = "CRP112" _
                Or codigoError = "CRP113" _
                Or codigoError = "CRP114" _
                Or codigoError = "CRP115" _
                Or codigoError = "CRP116" _
                Or codigoError = "CRP117" _
                Or codigoError = "CRP118" _
                Or codigoError = "CRP119" _
                Or codigoError = "CRP120" _
                Or codigoError = "CRP121" _
                Or codigoError = "CRP122" _
                Or codigoError = "CRP201" _
                Or codigoError = "CRP202" _
                Or codigoError = "CRP203" _
                Or codigoError = "CRP204" _
                Or codigoError = "CRP205" _
                Or codigoError = "CRP206" _
                Or codigoError = "CRP207" _
                Or codigoError = "CRP208" _
                Or codigoError = "CRP209" _
                Or codigoError = "CRP210" _
                Or codigoError = "CRP211" _
                Or codigoError = "CRP212" _
                Or codigoError = "CRP213" _
                Or codigoError = "CRP214" _
                Or codigoError = "CRP215" _
                Or codigoError = "CRP216" _
                Or codigoError = "CRP217" _
                Or codigoError = "CRP218" _
                Or codigoError = "CRP219" _
                Or codigoError = "CRP220" _
                Or codigoError = "CRP221" _
                Or codigoError = "CRP222" _
                Or codigoError = "CRP223" _
                Or codigoError = "CRP224" _
                Or codigoError = "CRP225" _
                Or codigoError = "CRP226" _
                Or codigoError = "CRP227" _
                Or codigoError = "CRP228" _
                Or codigoError = "CRP229" _
                Or codigoError = "CRP230" _
                Or codigoError = "CRP231" _
                Or codigoError = "CRP232" _
                Or codigoError = "CRP233" _
                Or codigoError = "CRP234" _
                Or codigoError = "CRP235" _
                Or codigoError = "CRP236" _
                Or codigoError = "CRP237" _
                Or codigoError = "CRP238" _
                Or codigoError = "CRP239" _
                Or codigoError = "CRP999"
    End Function

End Class
