Imports System.Net
Imports System.Text
Imports System.Xml.Linq

Namespace UtileriasBuzon
    ''' <summary>
    ''' Cancelación 2018 ante el SAT por medio del PAC (servicio de la ruta CANCELACION2018, SOAP 1.1
    ''' document/literal): solicitaCancelacion manda la petición (la contestan por UUID) y consultaEstatus
    ''' da el estado de cada UUID; los que piden la aceptación del receptor siguen "En proceso" hasta que
    ''' la consulta trae su respuesta. Lo usan el servicio (layouts CANC_FE y CANC_FE_VR, y la consulta
    ''' periódica) y el visor (frmCancEnProceso).
    ''' </summary>
    Partial Public Class csCancelacionNe
        ''' <summary>
        ''' Namespace of the service's body elements. llama moves every element built without a
        ''' namespace into it, so callers create parts with plain names such as "usuario".
        ''' </summary>
        Private Shared ReadOnly ns As XNamespace = "http://cancelacion2018/"
        ''' <summary>
        ''' SOAP 1.1 envelope namespace, used only for Envelope and Body.
        ''' </summary>
        Private Shared ReadOnly soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

        ''' <summary>
        ''' Program folder; generaPDFAcuseSolicitudCancelacion loads the report file from its
        ''' Reportes subfolder.
        ''' </summary>
        Private ReadOnly appPath As String
        ''' <summary>
        ''' Chooses the mode in procesaCancelacion: VERIFICAR_RESPUESTA only queries entries already
        ''' sent, and any other value sends the unprocessed ones.
        ''' </summary>
        Private ReadOnly tipo As tipoProcesamientoCancelacion
        Private ReadOnly conexion As String
        Private ReadOnly conexionBDSat As String
        ''' <summary>
        ''' Its Rfc and its decrypted Contrasena are the user and password sent in every call to the
        ''' service.
        ''' </summary>
        Private ReadOnly rfc As rfcBE
        Private ReadOnly rutaLogo As String
        ''' <summary>
        ''' The request being worked. procesaCancelacion and consulta change its LsDetalle entries
        ''' in place, and getInfoCancelacion hands back this same object.
        ''' </summary>
        Private ReadOnly info As PeticionesCancBE

        Public Sub New(ByVal appPath As String, ByVal tipo As tipoProcesamientoCancelacion, ByVal conexion As String, ByVal conexionBDSat As String,
                       ByVal rfc As rfcBE, ByVal rutaLogo As String, ByVal info As PeticionesCancBE)
            Me.appPath = appPath
            Me.tipo = tipo
            Me.conexion = conexion
            Me.conexionBDSat = conexionBDSat
            Me.rfc = rfc
            ' A null logo path becomes "", so the report's Logo parameter always receives a
            ' string.
            Me.rutaLogo = If(rutaLogo, "")
            Me.info = info
        End Sub

        Public ReadOnly Property getInfoCancelacion As PeticionesCancBE
            Get
                Return info
            End Get
        End Property

        ''' <summary>
        ''' Manda la petición (los UUIDs sin procesar) o consulta la respuesta (los que esperan al
        ''' receptor), guarda cada respuesta y la deja en el detalle. False, con la razón en msg, si no
        ''' se pudo hablar con el servicio; msg trae además una línea por UUID.
        ''' </summary>
        Public Function procesaCancelacion(ByRef msg As String, ByVal pfx As pfxBE) As Boolean
            Dim dal As New PeticionesCancelacionDAL
            Try
                ' The service URL comes from the CANCELACION2018 route record. Without that record
                ' nothing is sent, and the method returns False with this message.
                Dim ruta As RutasBE = New RutaDAL().getRutaByNombre("CANCELACION2018", conexion)
                If ruta Is Nothing Then Throw New Exception("No está configurada la ruta CANCELACION2018 del servicio de cancelación")
                ' Decrypted once and reused for every call in this run. An empty stored value
                ' stays "", because desencriptaDefault returns "" for empty input.
                Dim password As String = RijndaelSimple.desencriptaDefault(rfc.Contrasena)
                ' Verification mode touches only entries in ENVIO_EXITOSO. Entries in any other
                ' state are not queried, and their FechaRespuesta is left unchanged.
                If tipo = tipoProcesamientoCancelacion.VERIFICAR_RESPUESTA Then
                    For Each d As PeticionesCancDetalleBE In info.LsDetalle.Where(Function(x) x.Estatus = PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO)
                        consulta(ruta.Url, password, d)
                    Next
                Else
                    ' Send mode takes only NO_PROCESADO entries. When there are none, no call is
                    ' made, and the loop below only writes out the current observations.
                    Dim pendientes = info.LsDetalle.Where(Function(x) x.Estatus = PeticionesCancDetalleBE.TipoEstatus.NO_PROCESADO).ToList
                    If pendientes.Count > 0 Then
                        ' The PFX is required only when there is something to send. A missing file
                        ' throws before any call and before anything is saved.
                        If pfx Is Nothing OrElse Not IO.File.Exists(pfx.Ruta) Then Throw New Exception("El archivo PFX no existe, imposible cancelar")
                        ' One request carries every pending UUID, each as a Folio with UUID,
                        ' RfcReceptor and Total. The PFX bytes travel as Base64 with their
                        ' decrypted password. Total is written in invariant culture, so 1234.5 is
                        ' sent as "1234.5" whatever the machine locale.
                        Dim respuesta As XElement = llama(ruta.Url, "solicitaCancelacion", New XElement("usuario", rfc.Rfc), New XElement("password", password),
                            New XElement("rfcEmisor", info.RfcEmisor), New XElement("pfx", Convert.ToBase64String(IO.File.ReadAllBytes(pfx.Ruta))),
                            New XElement("passwordPfx", RijndaelSimple.desencriptaDefault(pfx.Password)),
                            pendientes.Select(Function(d) New XElement("Folio", New XElement("UUID", d.Uuid), New XElement("RfcReceptor", d.RfcReceptor),
                                                                          New XElement("Total", d.Total.ToString(Globalization.CultureInfo.InvariantCulture)))))
                        ' A CodEstatus at the top of the answer rejects the whole request.
                        ' Throwing here skips the save loop, so no detail row is updated.
                        If respuesta.Element("CodEstatus") IsNot Nothing Then
                            Throw New Exception("El SAT rechazó la petición: " & respuesta.Element("CodEstatus").Value & " " & CStr(respuesta.Element("Mensaje")))
                        End If
                        For Each d As PeticionesCancDetalleBE In pendientes
                            ' Each pending UUID is matched to its Folios entry without regard to
                            ' case. A UUID that is missing from the answer is treated as code 205
                            ' with the text "UUID NO EXISTE".
                            Dim folio As XElement = respuesta.Elements("Folios").FirstOrDefault(Function(f) String.Equals(CStr(f.Element("UUID")), d.Uuid, StringComparison.OrdinalIgnoreCase))
                            Dim estatusUUID As String = If(folio Is Nothing, "205", CStr(folio.Element("EstatusUUID")))
                            ' Only codes 201 and 202 lead to an immediate status query, which then
                            ' decides the final state. Any other code marks the entry
                            ' NoCancelable, with the folio's message as its description.
                            If estatusUUID = "201" OrElse estatusUUID = "202" Then
                                consulta(ruta.Url, password, d)
                            Else
                                d.Estatus = PeticionesCancDetalleBE.TipoEstatus.NoCancelable
                                d.CodigoEstatus = estatusUUID
                                d.DescripcionEstatus = If(folio Is Nothing, "UUID NO EXISTE", CStr(folio.Element("Mensaje")))
                                d.Observaciones = "Solicitud no aceptada: " & d.DescripcionEstatus
                                ' Setting FechaRespuesta is what makes the save loop below write
                                ' this entry.
                                d.FechaRespuesta = Date.Now
                            End If
                        Next
                    End If
                End If
                ' Every entry adds one line to msg. An entry is written to the database only when
                ' its FechaRespuesta is no longer Date.MinValue.
                For Each d As PeticionesCancDetalleBE In info.LsDetalle
                    If d.FechaRespuesta <> Date.MinValue Then dal.actualizaDetalle(info.IdPeticion, d, conexion)
                    msg &= String.Format("{0}UUID {1}: {2}", vbNewLine, d.Uuid, d.Observaciones)
                Next
                Return True
            Catch ex As Exception
                ' msg is appended to, not replaced. When a call fails partway, entries already
                ' updated in memory are not saved, because saving happens only after all calls
                ' finish.
                msg &= vbNewLine & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Estado del UUID ante el SAT, llevado a su estatus en la petición.</summary>
        Private Sub consulta(ByVal url As String, ByVal password As String, ByVal d As PeticionesCancDetalleBE)
            ' The consulta operation takes lowercase part names, unlike the capitalised Folio
            ' fields of solicitaCancelacion. Total again uses invariant culture.
            Dim r As XElement = llama(url, "consultaEstatus", New XElement("usuario", rfc.Rfc), New XElement("password", password), New XElement("rfcEmisor", info.RfcEmisor),
                                      New XElement("rfcReceptor", d.RfcReceptor), New XElement("total", d.Total.ToString(Globalization.CultureInfo.InvariantCulture)), New XElement("uuid", d.Uuid))
            ' CStr of a missing element gives Nothing. VB treats Nothing as equal to "", so the
            ' tests below still work when the service omits a field.
            d.CodigoEstatus = CStr(r.Element("CodigoEstatus"))
            d.Estado = CStr(r.Element("Estado"))
            d.EsCancelable = CStr(r.Element("EsCancelable"))
            d.EstatusCancelacion = CStr(r.Element("EstatusCancelacion"))
            d.FechaRespuesta = Date.Now
            ' The order of the tests matters. "Cancelado" wins first; then a rejected request or
            ' "No cancelable" gives NoCancelable; everything else is still waiting for the
            ' receiver.
            If d.Estado = "Cancelado" Then
                d.Estatus = PeticionesCancDetalleBE.TipoEstatus.Cancelado
                d.DescripcionEstatus = "Cancelado"
            ElseIf d.EstatusCancelacion = "Solicitud rechazada" OrElse d.EsCancelable = "No cancelable" Then
                d.Estatus = PeticionesCancDetalleBE.TipoEstatus.NoCancelable
                d.DescripcionEstatus = "No cancelado"
            Else
                ' Leaving the entry in ENVIO_EXITOSO is what makes the next VERIFICAR_RESPUESTA
                ' run query it again.
                d.Estatus = PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO
                d.DescripcionEstatus = "En proceso"
            End If
            ' Suppose Estado is "Vigente", EstatusCancelacion is empty, EsCancelable is
            ' "Cancelable con aceptación" and CodigoEstatus is "S". The result is "En proceso:
            ' Vigente (Cancelable con aceptación, S)".
            d.Observaciones = String.Format("{0}: {1} ({2}, {3})", d.DescripcionEstatus, If(d.EstatusCancelacion = "", d.Estado, d.EstatusCancelacion), d.EsCancelable, d.CodigoEstatus)
        End Sub

        ''' <summary>Una operación del servicio; devuelve el elemento de la respuesta. Un Fault se lanza como error.</summary>
        Private Shared Function llama(ByVal url As String, ByVal operacion As String, ByVal ParamArray partes() As Object) As XElement
            ' The ParamArray accepts both single XElements and the sequence of Folio elements, and
            ' XElement flattens that sequence into child elements of the operation.
            Dim sobre As New XElement(soap + "Envelope", New XElement(soap + "Body", New XElement(ns + operacion, partes)))
            ' Every element that has no namespace is moved into ns, including nested ones such as
            ' Folio/UUID. Envelope and Body keep the soap namespace.
            For Each e As XElement In sobre.Descendants.Where(Function(x) x.Name.Namespace = XNamespace.None)
                e.Name = ns + e.Name.LocalName
            Next
            Dim texto As String
            Using cliente As New WebClient With {.Encoding = Encoding.UTF8}
                cliente.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                ' The SOAPAction header is sent as an empty quoted string ("").
                cliente.Headers("SOAPAction") = """"""
                Try
                    texto = cliente.UploadString(url, sobre.ToString(SaveOptions.DisableFormatting))
                Catch ex As WebException When ex.Response IsNot Nothing
                    Using lector As New IO.StreamReader(ex.Response.GetResponseStream)
                        Dim falla As XElement = XDocument.Parse(lector.ReadToEnd).Descendants("faultstring").FirstOrDefault
                        Throw New Exception("Error del servicio de cancelación: " & If(falla Is Nothing, ex.Message, falla.Value))
                    End Using
                End Try
            End Using
            ' First throws when the answer has no <operation>Response element in ns; for example,
            ' consultaEstatus expects consultaEstatusResponse.
            Dim resp As XElement = XDocument.Parse(texto).Descendants(ns + (operacion & "Response")).First
            ' Names are reduced to their local part, so callers can read values with plain names
            ' such as Element("CodEstatus").
            For Each e As XElement In resp.DescendantsAndSelf
                e.Name = e.Name.LocalName
            Next
            Return resp
        End Function

        ''' <summary>
        ''' El acuse de la solicitud en carpeta\PDF_AC_SOL\&lt;IdPeticion&gt;.pdf (reporte rptAcuseSolicitudCancelacion),
        ''' con todos los UUIDs de la petición y su estado guardado (el detalle de una consulta trae solo los pendientes).
        ''' </summary>
        Public Sub generaPDFAcuseSolicitudCancelacion(ByVal carpeta As String, ByRef msg As String)
            Try
                ' Columns added by name only are string columns, so Total and the dates reach the
                ' report as text.
                Dim dt As New DataTable("Detalle")
                For Each c As String In {"UUID", "Serie", "Folio", "RfcReceptor", "Total", "Estado", "EstatusCancelacion", "EsCancelable", "CodigoEstatus", "FechaRespuesta"}
                    dt.Columns.Add(c)
                Next
                ' The detail is read again from the database rather than from info.LsDetalle, so
                ' every UUID of the request appears with its saved state.
                For Each d As PeticionesCancDetalleBE In New PeticionesCancelacionDAL().getDetallePeticion(info.IdPeticion, conexion)
                    ' An unanswered entry gets an empty date. Others use the sortable format, for
                    ' example 2018-11-05T10:30:00.
                    dt.Rows.Add(d.Uuid, d.Serie, d.Folio, d.RfcReceptor, d.Total, d.Estado, d.EstatusCancelacion, d.EsCancelable, d.CodigoEstatus,
                                If(d.FechaRespuesta = Date.MinValue, "", d.FechaRespuesta.ToString("s")))
                Next
                Dim destino As String = IO.Path.Combine(carpeta, "PDF_AC_SOL")
                ' Does nothing when the folder already exists.
                IO.Directory.CreateDirectory(destino)
                Using reporte As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                    reporte.Load(IO.Path.Combine(appPath, "Reportes", "rptAcuseSolicitudCancelacion.rpt"))
                    reporte.SetDataSource(dt)
                    reporte.SetParameterValue("IdPeticion", info.IdPeticion)
                    reporte.SetParameterValue("RfcEmisor", info.RfcEmisor)
                    reporte.SetParameterValue("FechaSolicitud", info.FechaProcesamInic.ToString("s"))
                    reporte.SetParameterValue("Logo", rutaLogo)
                    reporte.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, IO.Path.Combine(destino, info.IdPeticion & ".pdf"))
                End Using
            Catch ex As Exception
                ' Errors are appended to msg without a separator and are not rethrown, so callers
                ' must inspect msg.
                msg &= ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' La respuesta en carpeta\&lt;IdPeticion&gt;.txt (UTF-8 sin BOM): la primera línea es el
        ''' IdPeticion; luego una por cada UUID de la petición: UUID|Serie|Folio|Estado|EstatusCancelacion|Observaciones.
        ''' </summary>
        Public Sub generaArchivoRespuestaSolicitudCancelacion(ByVal carpeta As String, ByRef msg As String)
            Try
                IO.Directory.CreateDirectory(carpeta)
                ' The first line is the request id; then comes one line per UUID, read from the
                ' database.
                Dim lineas As New List(Of String) From {info.IdPeticion}
                lineas.AddRange(New PeticionesCancelacionDAL().getDetallePeticion(info.IdPeticion, conexion).Select(Function(d) String.Join("|", d.Uuid, d.Serie, d.Folio, d.Estado, d.EstatusCancelacion, d.Observaciones)))
                ' UTF8Encoding(False) writes no byte-order mark, and WriteAllLines ends every
                ' line, including the last, with a newline.
                IO.File.WriteAllLines(IO.Path.Combine(carpeta, info.IdPeticion & ".txt"), lineas, New UTF8Encoding(False))
            Catch ex As Exception
                msg &= ex.Message
            End Try
        End Sub
    End Class
End Namespace
