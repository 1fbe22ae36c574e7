Imports UtileriasBuzon

''' <summary>
''' Main window of the viewer: the stamped documents of the database with their filters, and the
''' menu that opens the dialogs. New does no work, because frmCFDPreview creates throw-away
''' instances for the loaders; the deposit-path helpers are Shared, so the services reach them
''' without a form.
''' </summary>
Public Class frmVisor
    Private conexion As String

    ''' <summary>Deposit path of the PDF read from the addenda by ObtieneRutasDeposito.</summary>
    Public Shared Property RutaPdfDeposito As String = ""

#Region "Ayudas compartidas"
    ''' <summary>
    ''' Reads RutaPdf of the first child of the first addenda node. A missing or empty attribute
    ''' keeps the old value; errors are ignored.
    ''' </summary>
    Public Shared Sub ObtieneRutasDeposito(ByVal nodeList As System.Xml.XmlNodeList)
        Try
            Dim nodo As System.Xml.XmlNode = nodeList.Item(0).ChildNodes.Item(0)
            If nodo.Attributes("RutaPdf") IsNot Nothing AndAlso nodo.Attributes("RutaPdf").Value <> "" Then RutaPdfDeposito = nodo.Attributes("RutaPdf").Value
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Copies (the source stays) origen to destino, creating its folder and replacing it.</summary>
    Public Shared Sub mueveComprobantes(ByVal origen As String, ByVal destino As String)
        If IO.File.Exists(origen) AndAlso origen <> destino Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destino))
            IO.File.Copy(origen, destino, True)
        End If
    End Sub

    ''' <summary>SHA-1 of the UTF-8 bytes, as 40 lower-case hex characters.</summary>
    Public Shared Function GetHash(ByVal s As String) As String
        Using sha As New System.Security.Cryptography.SHA1CryptoServiceProvider
            Return String.Concat(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(s)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    ''' <summary>A CFD 2.0/2.2 XML in datasetCFD (one table per element); Nothing on failure.</summary>
    Public Function cargaCFDenDataset(ByVal ruta As String, ByRef plantilla As String) As datasetCFD
        Try
            Dim ds As New datasetCFD
            csUtilsPdf.cargaXmlEnDataSet(ds, cargaXml(ruta))
            plantilla = plantillaDelEmisor(ds)
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A CFDI 3.x XML in cfdiDataset, plus the table Adicional: amount in words, the stamp's
    ''' original string and the QR code. Nothing on failure.
    ''' </summary>
    Public Function cargaCFDIenDataset(ByVal ruta As String, ByRef plantilla As String) As cfdiDataset
        Try
            Dim xml As System.Xml.XmlDocument = cargaXml(ruta)
            Dim ds As New cfdiDataset
            csUtilsPdf.cargaXmlEnDataSet(ds, xml)
            plantilla = plantillaDelEmisor(ds)
            Dim comp As DataRow = ds.Comprobante.Rows(0)
            Dim adic As DataTable = ds.Tables.Add("Adicional")
            adic.Columns.Add("ImporteConLetra")
            adic.Columns.Add("CadenaOriginalTimbre")
            adic.Columns.Add("CBB", GetType(Byte()))
            Dim msg As String = "", cadena As String = "", uuid As String = ""
            Dim tfd As System.Xml.XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")
            If tfd.Count > 0 Then
                cadena = Utils.getCadenaOriginalFromCFDI(tfd(0), msg)
                If msg <> "" Then cadena = ""
                uuid = ds.Tables("TimbreFiscalDigital").Rows(0)("UUID").ToString
            End If
            ' Row items are found by name whatever the case: "rfc"/"total" in 3.2, "Rfc"/"Total" in 3.3.
            Dim moneda As String = If(comp.Table.Columns.Contains("Moneda"), comp("Moneda").ToString, "MXN")
            adic.Rows.Add(Utils.totalALetrasCFDI(CDbl(comp("total")), moneda), cadena,
                          Utils.formaCBBParaCfdi(ds.Tables("Emisor").Rows(0)("rfc").ToString, ds.Tables("Receptor").Rows(0)("rfc").ToString, CDec(comp("total")), uuid))
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>The emitter's own report (rfc.NombreReporte, under Reportes), or "" for the default one.</summary>
    Private Shared Function plantillaDelEmisor(ByVal ds As DataSet) As String
        Try
            Dim emisor As rfcBE = New rfcDAL().getRFCByRFC(ds.Tables("Emisor").Rows(0)("rfc").ToString, ConnString.getConnString)
            If emisor IsNot Nothing Then Return emisor.NombreReporte
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Shared Function cargaXml(ByVal ruta As String) As System.Xml.XmlDocument
        Dim xml As New System.Xml.XmlDocument
        xml.XmlResolver = Nothing
        xml.Load(ruta)
        Return xml
    End Function
#End Region

#Region "Filtros y lista"
    Private Sub frmVisor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            conexion = ConnString.getConnString
            llenaCombo(cmbRfc, tablaOpciones(New rfcDAL().getRFC(conexion).Select(Function(r) r.Rfc)))
            Dim tipos As IEnumerable(Of DataRow) = csEnumeraciones.getTiposCFD().Rows.Cast(Of DataRow)()
            llenaCombo(cmbTipo, tablaOpciones(tipos.Select(Function(t) CStr(t("Clave"))), tipos.Select(Function(t) CStr(t("Tipo")))))
            llenaCombo(cmbSerie, tablaOpciones(New serieDAL().getSeries(conexion, My.Settings.ruta).Select(Function(s) CStr(s.Serie)).Distinct))
            llenaCombo(cmbStatus, tablaOpciones({"A", "C"}, {"VIGENTE", "CANCELADO"}))
            muestraNotificaciones(New csUtilsNotificaciones)
            buscaComprobantes()
        Catch ex As Exception
            MessageBox.Show("Error al cargar el visor: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Texto/Valor pairs headed by "(Todos)" with an empty value, which filters nothing.</summary>
    Private Shared Function tablaOpciones(ByVal valores As IEnumerable(Of String), Optional ByVal textos As IEnumerable(Of String) = Nothing) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Valor")
        dt.Columns.Add("Texto")
        dt.Rows.Add("", "(Todos)")
        For i As Integer = 0 To valores.Count - 1
            dt.Rows.Add(valores(i), If(textos Is Nothing, valores(i), textos(i)))
        Next
        Return dt
    End Function

    Private Shared Sub llenaCombo(ByVal cmb As ComboBox, ByVal dt As DataTable)
        cmb.DisplayMember = "Texto"
        cmb.ValueMember = "Valor"
        cmb.DataSource = dt
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        buscaComprobantes()
    End Sub

    Private Sub buscaComprobantes()
        Try
            Dim dt As DataTable = New cfdDAL().getCfdis(CStr(cmbRfc.SelectedValue), CStr(cmbTipo.SelectedValue), CStr(cmbSerie.SelectedValue),
                                                        If(dtpDesde.Checked, dtpDesde.Value.Date, Date.MinValue), If(dtpHasta.Checked, dtpHasta.Value.Date, Date.MinValue),
                                                        CStr(cmbStatus.SelectedValue), conexion)
            dgvCfd.DataSource = dt
            dgvCfd.Columns("IdCFDFacturas").Visible = False
            tabVisor.SelectedTab = tabComprobantes
            dgvCfd.AutoResizeColumns()
            lblEstado.Text = If(dt.Rows.Count = 0, "No se encontraron comprobantes con los filtros indicados", dt.Rows.Count & " comprobante(s)")
        Catch ex As Exception
            MessageBox.Show("Error al consultar los comprobantes: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>The selected row's value of the column, or Nothing (with a notice) when no row is selected.</summary>
    Private Function seleccionado(ByVal columna As String) As Object
        If dgvCfd.CurrentRow Is Nothing Then
            MessageBox.Show("Seleccione un comprobante de la lista.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End If
        Return dgvCfd.CurrentRow.Cells(columna).Value
    End Function
#End Region

#Region "Menú"
    Private Sub mnuCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancelar.Click
        Dim id As Object = seleccionado("IdCFDFacturas")
        If id Is Nothing Then Exit Sub
        Try
            Dim f As New frmCFDPreview(CInt(id), New configDAL().getConfiguracion(conexion).bznEntrada)
            f.ShowDialog()
            If f.fueCancelado() Then buscaComprobantes()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuHistorial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHistorial.Click
        Dim id As Object = seleccionado("IdCFDFacturas")
        If id Is Nothing Then Exit Sub
        Call New frmHistorialCancelacion(conexion, CInt(id)).ShowDialog()
    End Sub

    Private Sub mnuRptVigentes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRptVigentes.Click
        Call New frmRptTimbrados(frmRptTimbrados.statusCfdi.Vigentes).ShowDialog()
    End Sub

    Private Sub mnuRptCancelados_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRptCancelados.Click
        Call New frmRptTimbrados(frmRptTimbrados.statusCfdi.Cancelados).ShowDialog()
    End Sub

    ''' <summary>The processing log for the dates, or for the serie and folios, chosen in FrmBitacora.</summary>
    Private Sub mnuBitacora_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBitacora.Click
        Try
            Dim f As New FrmBitacora(False)
            f.ShowDialog()
            If f.Cancelar Then Exit Sub
            Dim dt As DataTable = New bitacoraDAL().getBitacora(f.FechaDesde, f.FechaHasta, f.Serie, f.FolioDesde, f.FolioHasta, conexion)
            dgvBitacora.DataSource = dt
            tabVisor.SelectedTab = tabBitacora
            dgvBitacora.AutoResizeColumns()
            lblEstado.Text = If(dt.Rows.Count = 0, "No hay registros en la bitácora para los datos indicados", dt.Rows.Count & " registro(s) de bitácora")
        Catch ex As Exception
            MessageBox.Show("Error al consultar la bitácora: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuNotificaciones_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNotificaciones.Click
        muestraNotificaciones(New csUtilsNotificaciones)
        tabVisor.SelectedTab = tabNotificaciones
    End Sub

    Private Sub mnuSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSalir.Click
        Me.Close()
    End Sub
#End Region

#Region "Notificaciones"
    Private Sub muestraNotificaciones(ByVal notif As csUtilsNotificaciones)
        chkNotificar.Checked = notif.NotificacionesActivadas
        nudFrecuencia.Value = Math.Max(nudFrecuencia.Minimum, Math.Min(nudFrecuencia.Maximum, notif.FrecuenciaMin))
        nudDuracion.Value = Math.Max(nudDuracion.Minimum, Math.Min(nudDuracion.Maximum, notif.DuracionSeg))
        chkMostrarMes.Checked = notif.MostrarMes = "S"
    End Sub

    ''' <summary>Writes BraladorNotifier.ini and shows what it holds now.</summary>
    Private Sub btnGuardarNotif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardarNotif.Click
        Dim notif As New csUtilsNotificaciones
        notif.MostrarMes = If(chkMostrarMes.Checked, "S", "N")
        If chkNotificar.Checked Then
            notif.modificaArchivoConfiguracion(nudFrecuencia.Value.ToString, nudDuracion.Value.ToString)
        Else
            notif.desactivaNotificaciones()
        End If
        muestraNotificaciones(New csUtilsNotificaciones)
        lblEstado.Text = "Configuración de notificaciones guardada"
    End Sub
#End Region

End Class
