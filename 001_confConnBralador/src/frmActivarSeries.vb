Imports System.IO
Imports System.Text
Imports System.Net

Public Class frmActivarSeries
    ''' <summary>
    ''' Holds the document assigned through the XML property. GetXmlString serializes it, and the
    ''' Load handler sends it at once, so it has to be set before the form is shown.
    ''' </summary>
    Private xmlDoc As Xml.XmlDocument
    ''' <summary>
    ''' Taken from the first IdEquipo element of the availability reply and echoed back in the
    ''' activation request. It stays Nothing if the reply has no such element.
    ''' </summary>
    Private idEquipo As String
    ''' <summary>
    ''' Read once when the form is constructed. It is used for the route lookup and also passed to
    ''' registraSerieCFDI together with ruta.
    ''' </summary>
    Private conexion As String = ConnString.getConnString
    Private ruta As String = My.Settings.ruta

    Public Property XML() As Xml.XmlDocument
        Get
            Return xmlDoc
        End Get
        Set(ByVal value As Xml.XmlDocument)
            xmlDoc = value
        End Set
    End Property

    ''' <summary>
    ''' The request runs during Load, so the grid is filled, or the form closes with a message,
    ''' before the user can interact with it.
    ''' </summary>
    Private Sub frmActivarSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        enviaXML()
    End Sub

    ''' <summary>
    ''' Asks the remote host for available series. It builds the base URL from the route named
    ''' "ACTIVACION", posts the form field xml= with the URL-encoded document, and parses the reply.
    ''' The reply leads to one of three results: series rows bound to the grid, the first errores
    ''' text shown, or a no-series notice. The last two close the form.
    ''' </summary>
    Public Sub enviaXML()
        Try
            Dim url As String = ""
            Dim resXml As String = ""
            Dim dtErrores As DataTable = New DataTable
            Dim dtDatos As DataTable = New DataTable
            Dim paramXml As String = "xml="
            Dim xmlRespuesta As Xml.XmlDocument
            Dim datosRespues As Xml.XmlNodeList
            url = New UtileriasBuzon.RutaDAL().getRutaByNombre("ACTIVACION", conexion).Url & "/series_disp_online.php"
            ' The body is sent as application/x-www-form-urlencoded, so encoding keeps characters
            ' such as & or = inside the XML from splitting the field.
            paramXml &= WebUtility.UrlEncode(GetXmlString())
            dtDatos = generaDTSeries()
            dtErrores = generaDTError()
            xmlRespuesta = New Xml.XmlDocument
            ' Clearing the resolver keeps LoadXml from fetching external DTDs or entities that the
            ' reply may reference.
            xmlRespuesta.XmlResolver = Nothing
            resXml = enviaPOSTXML(paramXml, url)
            ' enviaPOSTXML returns Nothing on failure, and Trim(Nothing) yields an empty string,
            ' so failures land in the Else branch. A body of two characters or fewer, for example
            ' "ok", is also treated as a failed reply.
            If Trim(resXml).Length > 2 Then
                xmlRespuesta.LoadXml(resXml)
                Dim mensaje As String = ""
                datosRespues = xmlRespuesta.GetElementsByTagName("IdEquipo")
                If datosRespues.Count > 0 Then
                    idEquipo = datosRespues(0).InnerText
                End If
                ' Each series element becomes one row. nodo.Item returns the first child with that
                ' name, so a missing child raises NullReferenceException, which the Catch below
                ' reports before closing the form.
                datosRespues = xmlRespuesta.GetElementsByTagName("series")
                If datosRespues.Count > 0 Then
                    For Each nodo As Xml.XmlNode In datosRespues
                        Dim drSerie As DataRow = dtDatos.NewRow

                        drSerie.Item("EMPRESA") = nodo.Item("Idempresa").InnerText
                        drSerie.Item("IDSERIE") = nodo.Item("IdSerie").InnerText
                        drSerie.Item("RFC") = nodo.Item("Rfc").InnerText
                        drSerie.Item("MODELO") = nodo.Item("ModeloF").InnerText
                        drSerie.Item("SERIE") = nodo.Item("Serie").InnerText
                        drSerie.Item("FOLIO_I") = nodo.Item("FolIni").InnerText
                        drSerie.Item("FOLIO_F") = nodo.Item("FolFin").InnerText
                        drSerie.Item("FOLIO_SIG") = nodo.Item("FolSig").InnerText
                        drSerie.Item("EXPEDIDOS") = nodo.Item("Expedidos").InnerText
                        drSerie.Item("CANTIDAD") = nodo.Item("Cantidad").InnerText
                        dtDatos.Rows.Add(drSerie)
                    Next
                    ' btnEnviaSeries_Click casts Cells(0) to a checkbox cell, so the grid's first
                    ' column has to be a checkbox column that comes before these bound columns.
                    dgvSeries.DataSource = dtDatos
                Else
                    ' Checked only when no series element came back, and only the first errores
                    ' element's text is displayed.
                    datosRespues = xmlRespuesta.GetElementsByTagName("errores")
                    If datosRespues.Count > 0 Then
                        MessageBox.Show(datosRespues.Item(0).InnerText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                    Else
                        MessageBox.Show("No hay series disponibles", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                    End If

                End If
            Else
                MessageBox.Show("Hubo un error al recibir la información del Host Remoto," & vbCrLf & "Por favor, comuníquese con el departamento de soporte para corregir este error", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
            End If

            url = Nothing
            resXml = Nothing
            datosRespues = Nothing
            dtErrores = Nothing
            dtDatos = Nothing
            paramXml = Nothing
        Catch ex As Exception
            MessageBox.Show("Se genero un error al obtener las series:  " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' These column names are the keys used by enviaXML when filling rows, by the click handler
    ''' when rebuilding the request, and by registraSeries in its LINQ query. Renaming one requires
    ''' changing all of them. The columns are untyped, so every value is stored as a string.
    ''' </summary>
    Public Function generaDTSeries() As DataTable
        Dim dtSeries As New DataTable
        dtSeries.Columns.Add("EMPRESA")
        dtSeries.Columns.Add("IDSERIE")
        dtSeries.Columns.Add("RFC")
        dtSeries.Columns.Add("MODELO")
        dtSeries.Columns.Add("SERIE")
        dtSeries.Columns.Add("FOLIO_I")
        dtSeries.Columns.Add("FOLIO_F")
        dtSeries.Columns.Add("FOLIO_SIG")
        dtSeries.Columns.Add("EXPEDIDOS")
        dtSeries.Columns.Add("CANTIDAD")
        Return dtSeries
    End Function

    Public Function generaDTError() As DataTable
        Dim dtError As New DataTable
        dtError.Columns.Add("error")
        Return dtError
    End Function

    ''' <summary>
    ''' Posts an already-encoded form body and returns the response text. After showing a message,
    ''' it returns Nothing on any exception, including an HTTP error status, because GetResponse
    ''' throws WebException in that case. The ruta parameter hides the field of the same name.
    ''' </summary>
    Public Function enviaPOSTXML(ByVal xml As String, ByVal ruta As String) As String
        Dim codificacion = New ASCIIEncoding 'Default para formularios sencillos 
        Dim resXml As String = ""

        Try
            Dim dataStream As Stream
            ' The input is URL-encoded, so ASCII bytes represent it exactly, and ContentLength
            ' matches the number of bytes written.
            Dim byteArray As Byte() = codificacion.GetBytes(xml)
            Dim request As HttpWebRequest = WebRequest.Create(ruta)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = byteArray.Length
            ' The request stream must be written and closed before GetResponse is called,
            ' otherwise the request is not complete.
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()

            Dim response As WebResponse = request.GetResponse()
            Dim status As String = DirectCast(response, HttpWebResponse).StatusDescription
            dataStream = response.GetResponseStream()
            Dim reader As StreamReader = New StreamReader(dataStream)
            Dim xmlResp As String = reader.ReadToEnd()
            reader.Close()
            resXml = xmlResp
            byteArray = Nothing
            request = Nothing
            dataStream = Nothing
            reader = Nothing
            response = Nothing
            status = Nothing
            xmlResp = Nothing
        Catch ex As Exception
            MessageBox.Show("Hubo un error al establecer la comunicacion con el servidor remoto: " & ex.Message, "Error de Comunicación", MessageBoxButtons.OK, MessageBoxIcon.Error)
            resXml = Nothing
        End Try
        codificacion = Nothing
        Return resXml
    End Function

    ''' <summary>
    ''' Builds an activation document from the checked rows, posts it to config_series_online.php,
    ''' and hands the parsed reply to registraSeries.
    ''' </summary>
    Private Sub btnEnviaSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnviaSeries.Click
        Try
            Dim respuesta As String = ""
            Dim params As String = "<?xml version='1.0'?> " & _
                                   " <config_series> <IdEquipo> " & idEquipo & " </IdEquipo> "
            For Each seleccionado As DataGridViewRow In Me.dgvSeries.Rows
                ' Convert.ToBoolean(Nothing) is False, so rows whose checkbox was never touched
                ' are skipped.
                Dim activar As Boolean = Convert.ToBoolean(CType(seleccionado.Cells(0), DataGridViewCheckBoxCell).Value)
                If activar Then
                    params &= "<series>"
                    ' The element names match the ones enviaXML reads, so each selected row goes
                    ' back with the same tags it arrived with.
                    params &= "<Idempresa>" & seleccionado.Cells("EMPRESA").Value.ToString() & "</Idempresa>"
                    params &= "<IdSerie>" & seleccionado.Cells("IDSERIE").Value.ToString() & "</IdSerie>"
                    params &= "<Rfc>" & seleccionado.Cells("RFC").Value.ToString() & "</Rfc>"
                    params &= "<ModeloF>" & seleccionado.Cells("MODELO").Value.ToString() & "</ModeloF>"
                    params &= "<Serie>" & seleccionado.Cells("SERIE").Value.ToString() & "</Serie>"
                    params &= "<FolIni>" & seleccionado.Cells("FOLIO_I").Value.ToString() & "</FolIni>"
                    params &= "<FolFin>" & seleccionado.Cells("FOLIO_F").Value.ToString() & "</FolFin>"
                    params &= "<FolSig>" & seleccionado.Cells("FOLIO_SIG").Value.ToString() & "</FolSig>"
                    params &= "<Expedidos>" & seleccionado.Cells("EXPEDIDOS").Value.ToString() & "</Expedidos>"
                    params &= "<Cantidad>" & seleccionado.Cells("CANTIDAD").Value.ToString() & "</Cantidad>"
                    params &= "</series>"
                End If
            Next
            params &= "</config_series>"
            ' If the post fails, respuesta is Nothing and LoadXml throws. The Catch below then
            ' reports the error instead of registering anything.
            respuesta = enviaPOSTXML("xml=" & WebUtility.UrlEncode(params), New UtileriasBuzon.RutaDAL().getRutaByNombre("ACTIVACION", conexion).Url & "/config_series_online.php")
            Dim xmlRespSeries As Xml.XmlDocument = New Xml.XmlDocument
            xmlRespSeries.XmlResolver = Nothing
            xmlRespSeries.LoadXml(respuesta)
            ' registraSeries wraps its own failures in a new exception, which surfaces here as the
            ' error message.
            registraSeries(xmlRespSeries)
            respuesta = Nothing
            xmlRespSeries = Nothing
            params = Nothing
        Catch ex As Exception
            MessageBox.Show("Error al procesar las series: " & ex.Message & vbCrLf, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes xmlDoc into a StringWriter and returns the text. It throws NullReferenceException if
    ''' the XML property was never set.
    ''' </summary>
    Public Function GetXmlString() As String
        Dim stringWriter As New System.IO.StringWriter()
        Dim xmlTextWriter As New Xml.XmlTextWriter(stringWriter)
        xmlDoc.WriteTo(xmlTextWriter)
        Return stringWriter.ToString()
    End Function

    ''' <summary>
    ''' For each empresa element, it scans every regSerie element in the document and keeps those
    ''' whose parent's RfcCont equals the empresa's RfcCont. Each match becomes a serieBE and is
    ''' registered through registraSerieCFDI. The returned strings are concatenated into one summary
    ''' message.
    ''' </summary>
    Public Sub registraSeries(ByVal xmlSerie As Xml.XmlDocument)
        Try
            Dim serieDt As New UtileriasBuzon.serieDAL
            Dim empresa As Xml.XmlNodeList = xmlSerie.GetElementsByTagName("empresa")
            Dim result As String = ""
            Dim contador As Int16 = 0
            Dim nodoSerieE As Xml.XmlNodeList
            Dim serieNueva As UtileriasBuzon.serieBE
            If empresa.Count > 0 Then
                For Each emp As Xml.XmlNode In empresa
                    ' The lookup covers the whole document, not just emp's children, so matching
                    ' depends only on the RfcCont comparison. Two empresa elements with the same
                    ' RfcCont would each register the same series.
                    nodoSerieE = xmlSerie.GetElementsByTagName("regSerie")
                    For Each serE As Xml.XmlElement In nodoSerieE
                        ' Assumes every regSerie's parent has a RfcCont child. Otherwise Item
                        ' returns Nothing and InnerText throws.
                        If serE.ParentNode.Item("RfcCont").InnerText = emp.Item("RfcCont").InnerText Then
                            serieNueva = New UtileriasBuzon.serieBE
                            With serieNueva
                                ' Convert.ToInt32 throws FormatException on non-numeric text. That
                                ' exception goes to the Catch at the end, which rethrows it with a
                                ' prefix.
                                .idEmpresa = Convert.ToInt32(emp.Item("Idempresa").InnerText)
                                .rfcCont = emp.Item("RfcCont").InnerText
                                .Serie = serE.Item("Serie").InnerText
                                .FolioInicial = Convert.ToInt32(serE.Item("FolioInicial").InnerText)
                                .FolioFinal = Convert.ToInt32(serE.Item("FolioFinal").InnerText)
                                .FolioSig = Convert.ToInt32(serE.Item("FolioSig").InnerText)
                                .Cantidad = Convert.ToInt32(serE.Item("Cantidad").InnerText)
                                .Expedidos = Convert.ToInt32(serE.Item("Expedidos").InnerText)
                                .StatusAutoriza = serE.Item("StatusAutoriza").InnerText
                                ' Non-numeric text falls back to zero. For example, empty text
                                ' gives 0 and "12" gives 12.
                                .anioAprobacion = If(IsNumeric(serE.Item("anioAprobacion").InnerText), _
                                                      Convert.ToInt16(serE.Item("anioAprobacion").InnerText), _
                                                      Convert.ToInt16(0))
                                .noAprobacion = serE.Item("noAprobacion").InnerText
                                .noCertificado = serE.Item("noCertificado").InnerText
                                .rutaCert = ""
                                ' Certificate paths start empty and the password is the encrypted
                                ' form of an empty string.
                                .pwd = UtileriasBuzon.RijndaelSimple.encriptaDefault("")
                                .rutaKey = ""
                                ' Uses the MODELO of the first grid row whose RFC equals this
                                ' empresa's RfcCont, or Nothing if no row matches.
                                .Esquema = (From r As DataGridViewRow In dgvSeries.Rows Where r.Cells("RFC").Value.ToString = emp.Item("RfcCont").InnerText Select CStr(r.Cells("MODELO").Value)).FirstOrDefault
                            End With
                            ' Each registration returns a text result, which is appended to the
                            ' summary shown after the loops.
                            result &= serieDt.registraSerieCFDI(serieNueva, conexion, ruta)
                        End If
                    Next
                Next

                MessageBox.Show("Se detectaron los siguientes resultados al registrar las series: " & vbCrLf & result, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                ' This branch runs only when no empresa element exists, so the count shown is
                ' always 0.
                MessageBox.Show("Advertencia, el equipo remoto está devolviendo un total de " & empresa.Count, "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
            End If
            empresa = Nothing
            nodoSerieE = Nothing
            serieNueva = Nothing
            serieDt = Nothing
            result = Nothing
            contador = Nothing

        Catch ex As Exception
            ' Replaces the original exception with a message-only one. btnEnviaSeries_Click
            ' catches it and displays it.
            Throw New Exception("Error al ingresar las series: " & ex.Message & vbCrLf)
        End Try
    End Sub
End Class
