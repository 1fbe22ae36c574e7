' Lists the cancellation petitions of one issuer RFC that are still waiting for the receiver's
' answer. The user can select petitions to re-check, and each UUID that reaches a final status
' moves from the pending table to a completed table. The constructor must succeed first: it loads
' the RFC record, its PFX and its logo. Load then fills three grids from dtPendientes and from
' dtCompletas, an empty copy of its schema. The consult button hands each checked petition id to
' procesaRespuestasAPeticion, which runs the cancellation check, writes the acuse PDF and the
' answer TXT, and updates the grids. Cell clicks rebuild the same output paths to open those
' files.
Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon

Public Class frmCancEnProceso
    Private conexion As String
    Private conexionBDSAT As String
    ''' <summary>
    ''' Shared by the initial load and by each petition check, always with the issuer's Rfc and the
    ''' main connection.
    ''' </summary>
    Private petCancDal As New PeticionesCancelacionDAL
    Private rfcbe As rfcBE
    Private pfxbe As pfxBE
    Private Logo As String = ""
    Private configBuzones As configBE
    ''' <summary>
    ''' Passed to every Buzones path builder, so the folders written during processing match the
    ''' folders read when opening the acuse or the TXT.
    ''' </summary>
    Private boolMuestraPorMes As Boolean
    ''' <summary>
    ''' Backs dgvDetalle and is the source of the distinct petition list; rows are removed from it
    ''' once a UUID reaches a final status.
    ''' </summary>
    Dim dtPendientes As New DataTable
    ''' <summary>
    ''' Starts as a Clone of dtPendientes, with the same columns and no rows, and receives the rows
    ''' moved out of the pending table.
    ''' </summary>
    Dim dtCompletas As New DataTable

    Private Sub frmCancEnProceso_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        cargaPeticionesPendientesDeCancelacion()
    End Sub

    ''' <summary>
    ''' The order matters: rfcbe must load first because the PFX and logo lookups use its Rfc. A
    ''' missing RFC or PFX throws, so the form is never built without them.
    ''' </summary>
    Public Sub New(ByVal pRfc As String, ByVal pConexion As String, ByVal pConexionBDSat As String, ByVal pConfigBuzones As configBE, ByVal pMuestraPorMes As Boolean)
        Me.InitializeComponent()

        Me.conexion = pConexion
        Me.conexionBDSAT = pConexionBDSat
        Me.configBuzones = pConfigBuzones
        Me.boolMuestraPorMes = pMuestraPorMes

        Try
            Dim rDAL As New rfcDAL
            Dim pDAL As New pfxDAL
            Dim lDAL As New logoDAL

            Me.rfcbe = rDAL.getRFCByRFC(pRfc, Me.conexion)

            If Me.rfcbe Is Nothing Then
                Throw New Exception("No se logró cargar la información del RFC Emisor")
            End If

            ' The PFX is kept because procesaCancelacion needs it for every petition checked on
            ' this form.
            Me.pfxbe = pDAL.getPFX(Me.rfcbe.Rfc, My.Settings.ruta, Me.conexion)

            If pfxbe Is Nothing Then
                Throw New Exception(String.Format("El RFC <{0}> no cuenta con un archivo PFX generado, vaya a la Configuración y genere uno!!", Me.rfcbe.Rfc))
            End If

            Me.Logo = lDAL.getRutaLogoByRFC(Me.rfcbe.Rfc, My.Settings.ruta, Me.conexion)

            Me.lblRfc.Text = Me.rfcbe.Rfc
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Replaces both tables on each call, so a refresh also empties the completed grid of rows
    ''' moved there earlier in the session.
    ''' </summary>
    Private Sub cargaPeticionesPendientesDeCancelacion()
        Dim lsUuids As New List(Of String)

        Try
            Me.dtPendientes = Me.petCancDal.getUuidsPendientesRespuestaDataTable(Me.rfcbe.Rfc, Me.conexion)

            ' Clone copies only the structure, which keeps the completed table's columns identical
            ' to the pending rows that processing copies into it.
            Me.dtCompletas = Me.dtPendientes.Clone

            Me.dgvPeticiones.AutoGenerateColumns = False
            ' ToTable(True, "idPeticion") keeps distinct ids. For example, detail rows for
            ' petitions 5, 5 and 7 give two rows, 5 and 7. The result is a separate table that
            ' does not follow later removals, so it is rebuilt after each petition is processed.
            Me.dgvPeticiones.DataSource = Me.dtPendientes.DefaultView.ToTable(True, "idPeticion")

            Me.dgvDetalle.AutoGenerateColumns = False
            Me.dgvDetalle.DataSource = Me.dtPendientes

            ' Only informs the user; the grids stay bound to the empty tables.
            If Me.dtPendientes.Rows.Count = 0 Then
                System.Windows.Forms.MessageBox.Show("No existe ninguna petición pendiente de respuesta!!")
            End If
            Me.dgvCompletas.AutoGenerateColumns = False
            Me.dgvCompletas.DataSource = Me.dtCompletas

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error no controlado al consultar las peticiones pendientes de respuesta: " & ex.Message)
        End Try

    End Sub

    Private Sub btnConsultaQr_Click(sender As System.Object, e As System.EventArgs) Handles btnConsultaQr.Click

        Me.Cursor = Cursors.WaitCursor

        Dim boolHaySeleccionados As Boolean = False

        Try

            ' Los recorro para verificar que al menos uno de ellos haya sido seleccionado
            For Each iRow As DataGridViewRow In Me.dgvPeticiones.Rows
                ' Convert.ToBoolean turns a checkbox cell that was never touched (value Nothing)
                ' into False, so unticked rows are skipped.
                If Convert.ToBoolean(CType(iRow.Cells("Seleccionar"), DataGridViewCheckBoxCell).Value) Then
                    boolHaySeleccionados = True
                    Exit For
                End If
            Next

            If Not boolHaySeleccionados Then
                System.Windows.Forms.MessageBox.Show("Seleccione la Petición de Cancelación a los que desee verificar la respuesta del Receptor a la solicitud de cancelación", "Seleccionar", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim msgResp As String = ""

            ' The ids are gathered into a list before processing. Each processed petition rebinds
            ' dgvPeticiones.DataSource, which would replace the Rows being enumerated.
            Dim lsPeticiones As New List(Of String)

            ' Ya que se valido al menos un UUID Seleccionado en el grid, se recorren y proceden a la validación y generacion de reportes
            For Each iRow As DataGridViewRow In Me.dgvPeticiones.Rows
                If Convert.ToBoolean(CType(iRow.Cells("Seleccionar"), DataGridViewCheckBoxCell).Value) Then
                    lsPeticiones.Add(iRow.Cells("idPeticion").Value.ToString)
                End If
            Next

            ' Each petition is handled on its own. One that fails shows its own message, is left
            ' out of the summary, and does not stop the rest.
            For Each idpeticion As String In lsPeticiones
                If procesaRespuestasAPeticion(idpeticion) Then
                    msgResp &= String.Format("Solicitud de Cancelación <{0}> procesada, revise los resultados de cada UUID mediante el botón <Ver>{1}", idpeticion, vbNewLine)
                End If
            Next

            ' Reset before the summary box appears. Finally resets it again on every exit path,
            ' including the Exit Sub taken when nothing is checked.
            Me.Cursor = Cursors.Default

            If msgResp <> "" Then
                System.Windows.Forms.MessageBox.Show(msgResp, "Resultados del procesamiento", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error no controlado: " & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the whole sequence reaches its end. A missing detail, a failed
    ''' cancellation check or any exception shows a message and returns False.
    ''' </summary>
    Private Function procesaRespuestasAPeticion(ByVal idPeticion As String) As Boolean
        Dim boolOk As Boolean = False

        Dim lsPeticiones As New List(Of String)
        Dim lsInfoCancel As New List(Of PeticionesCancBE)
        Dim msgError As String = ""
        Dim objcsCancel As csCancelacionNe = Nothing
        Dim rutaBuzonSalidaTxt As String = ""

        lsPeticiones.Add(idPeticion)

        Try
            ' The DAL takes a list of ids, so a one-item list is passed and only the first
            ' returned element is used afterwards.
            lsInfoCancel = Me.petCancDal.getInfoPeticionPendienteDeRespuestaByIdPeticion(Me.rfcbe.Rfc, lsPeticiones, Me.conexion)

            If lsInfoCancel Is Nothing OrElse lsInfoCancel.Count < 1 Then
                System.Windows.Forms.MessageBox.Show(String.Format("No se cargó correctamente la información para procesar la Petición de Cancelación con id <{0}>, imposible verificar la respuesta del receptor!", idPeticion), "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return boolOk
            End If

            ' Verifico que existan todos los CFDIs involucrados en la petición de Cancelación
            For Each detalle As PeticionesCancDetalleBE In lsInfoCancel(0).LsDetalle
                ' For CFDIs found in the database, the expected XML path is built from the inbox
                ' folder for the document type, issuer, serie and emission date, plus
                ' "XML\<name>.xml". If that file is absent, RutaSaveCFD is cleared to "", so later
                ' steps see no local file. Details not in the database keep their value.
                If detalle.ExisteEnBD Then
                    Dim nombreArchivoCFDI As String = ""
                    detalle.RutaSaveCFD = Buzones.getRutaCompletaSubFolderEntrada(detalle.CfdiInfoAdic.TipoDocumento, lsInfoCancel(0).RfcEmisor, detalle.Serie, Me.configBuzones, Me.boolMuestraPorMes, detalle.FechaEmision, False)
                    nombreArchivoCFDI = Buzones.formaNombreCFDI(detalle.Serie, detalle.Folio, detalle.FechaEmision, lsInfoCancel(0).RfcEmisor, detalle.CfdiInfoAdic, detalle.CfdiInfoAdic.NombreLayout, Me.rfcbe.CreaTxtResp)
                    detalle.RutaSaveCFD = Path.Combine(detalle.RutaSaveCFD, String.Format("XML\{0}.xml", nombreArchivoCFDI))

                    If Not File.Exists(detalle.RutaSaveCFD) Then
                        detalle.RutaSaveCFD = ""
                    End If

                End If
            Next

            msgError = ""

            ' The object receives lsInfoCancel(0), whose detail paths were just filled in, and
            ' runs in the receiver-cancellation mode.
            objcsCancel = New csCancelacionNe(Application.StartupPath, csCancelacionNe.tipoProcesamientoCancelacion.tpcCancelarAReceptor, Me.conexion, Me.conexionBDSAT, Me.rfcbe, Me.Logo, lsInfoCancel(0))

            If Not objcsCancel.procesaCancelacion(msgError, Me.pfxbe) Then
                System.Windows.Forms.MessageBox.Show(String.Format("Ocurrió un error al validar las Respuestas del Receptor a la petición <{0}>: {1}", idPeticion, msgError), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return boolOk
            End If

            ' Output folder: type tdNDEF, empty serie, last flag True, dated by FechaProcesamInic.
            ' muestraAcuse and muestraTxtRespuesta rebuild this path from the grid's fechaProcIni,
            ' so they find the files only when those dates agree.
            rutaBuzonSalidaTxt = Buzones.getRutaCompletaSubFolderEntrada(Layout3_3.enTipoDocumento.tdNDEF, objcsCancel.getInfoCancelacion.RfcEmisor, "", Me.configBuzones, Me.boolMuestraPorMes, objcsCancel.getInfoCancelacion.FechaProcesamInic, True)

            msgError = ""

            ' Errors from the PDF and TXT generation are cleared without being shown, and
            ' processing continues either way.
            objcsCancel.generaPDFAcuseSolicitudCancelacion(rutaBuzonSalidaTxt, msgError)

            msgError = ""

            ' muestraTxtRespuesta later looks for <idPeticion>.txt inside this TXT_RESP_IDPETCANC
            ' subfolder.
            objcsCancel.generaArchivoRespuestaSolicitudCancelacion(Path.Combine(rutaBuzonSalidaTxt, "TXT_RESP_IDPETCANC"), msgError)

            For Each iCFDI As PeticionesCancDetalleBE In objcsCancel.getInfoCancelacion.LsDetalle
                ' Cancelled and not-cancelled are the statuses that move a row to the completed
                ' table. Any other status only refreshes the cells, and the UUID stays pending.
                If iCFDI.Estatus = PeticionesCancDetalleBE.TipoEstatus.esNoCancelado OrElse iCFDI.Estatus = PeticionesCancDetalleBE.TipoEstatus.esCancelado Then
                    For Each iRow As DataGridViewRow In Me.dgvDetalle.Rows
                        ' A grid row is matched by petition id and UUID, both compared as text.
                        If iRow.Cells("Peticion").Value.ToString = idPeticion AndAlso iRow.Cells("UUID").Value.ToString = iCFDI.Uuid Then

                            Dim newRow As DataRow = Me.dtCompletas.NewRow

                            ' Descriptive fields are copied from the grid's cells, while the
                            ' answer fields below come from the processed detail.
                            newRow("idPeticion") = iRow.Cells("Peticion").Value
                            newRow("serie") = iRow.Cells("serieCancel").Value
                            newRow("folio") = iRow.Cells("folio").Value
                            newRow("uuid") = iRow.Cells("UUID").Value
                            newRow("rfcReceptor") = iRow.Cells("clienteCancel").Value
                            newRow("total") = iRow.Cells("totalCancel").Value
                            newRow("sellocfd") = iRow.Cells("selloCfd").Value
                            newRow("idcfdi") = iRow.Cells("IdCFDI").Value
                            newRow("tipoComprobante") = iRow.Cells("tipoCancel").Value
                            newRow("fechaProcIni") = iRow.Cells("fechaProcIni").Value

                            newRow("fechaRespuesta") = iCFDI.FechaRespuesta
                            newRow("estatus") = iCFDI.DescripcionEstatus
                            newRow("codigoEstatus") = iCFDI.CodigoEstatus
                            newRow("esCancelable") = iCFDI.EsCancelable
                            newRow("estado") = iCFDI.Estado
                            newRow("estatusCancelacion") = iCFDI.EstatusCancelacion
                            newRow("Observaciones") = iCFDI.Observaciones

                            Me.dtCompletas.Rows.Add(newRow)

                            ' Removing a row invalidates the enumeration of dgvDetalle.Rows, so
                            ' the loop must exit right after the removal. The row is removed from
                            ' dtPendientes, which the grid shows and the petition list is rebuilt from.
                            Me.dtPendientes.Rows.Remove(CType(iRow.DataBoundItem, DataRowView).Row)

                            Exit For
                        End If
                    Next
                Else
                    ' The row stays in dtPendientes, so the petition remains listed and can be
                    ' checked again later.
                    For Each iRow As DataGridViewRow In Me.dgvDetalle.Rows
                        If iRow.Cells("Peticion").Value.ToString = idPeticion AndAlso iRow.Cells("UUID").Value.ToString = iCFDI.Uuid Then

                            iRow.Cells("fechaQR").Value = iCFDI.FechaRespuesta
                            iRow.Cells("statusCancel").Value = iCFDI.DescripcionEstatus
                            iRow.Cells("codigoEstatus").Value = iCFDI.CodigoEstatus
                            iRow.Cells("esCancelable").Value = iCFDI.EsCancelable
                            iRow.Cells("estado").Value = iCFDI.Estado
                            iRow.Cells("estatusCancelacion").Value = iCFDI.EstatusCancelacion
                            iRow.Cells("observaciones").Value = iCFDI.Observaciones

                            Exit For
                        End If
                    Next
                End If
            Next

            ' Rebuilt after the removals. A petition whose UUIDs have all moved to the completed
            ' table no longer appears in the list.
            Me.dgvPeticiones.DataSource = Me.dtPendientes.DefaultView.ToTable(True, "idPeticion")

            boolOk = True


        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(String.Format("Error no controlado al procesar la validación de Respuesta para la Solicitud de Cancelación <{0}>: {1}", idPeticion, ex.Message), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return boolOk
    End Function

    ''' <summary>
    ''' Reloads both tables from the database.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        cargaPeticionesPendientesDeCancelacion()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub dgvDetalle_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellClick
        ' RowIndex -1 is the header row, which opens nothing.
        If e.RowIndex > -1 Then
            Dim idPeticion As String = Me.dgvDetalle.Rows(e.RowIndex).Cells("Peticion").Value.ToString
            Dim NombreColumna As String = Me.dgvDetalle.Columns(e.ColumnIndex).Name

            If NombreColumna = "Acuse" Then
                muestraAcuse(CType(Me.dgvDetalle.Rows(e.RowIndex).Cells("fechaProcIni").Value, Date), idPeticion)
            ElseIf NombreColumna = "TxtResp" Then
                muestraTxtRespuesta(CType(Me.dgvDetalle.Rows(e.RowIndex).Cells("fechaProcIni").Value, Date), idPeticion)
            ElseIf NombreColumna = "Ver" Then
                MessageBox.Show(Me.dgvDetalle.Rows(e.RowIndex).Cells("Observaciones").Value.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors dgvDetalle_CellClick; this grid's column names carry a trailing C.
    ''' </summary>
    Private Sub dgvCompletas_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCompletas.CellClick
        If e.RowIndex > -1 Then
            Dim idPeticion As String = Me.dgvCompletas.Rows(e.RowIndex).Cells("PeticionC").Value.ToString
            Dim NombreColumna As String = Me.dgvCompletas.Columns(e.ColumnIndex).Name

            If NombreColumna = "AcuseC" Then
                muestraAcuse(CType(Me.dgvCompletas.Rows(e.RowIndex).Cells("fechaProcIniC").Value, Date), idPeticion)
            ElseIf NombreColumna = "TxtRespC" Then
                muestraTxtRespuesta(CType(Me.dgvCompletas.Rows(e.RowIndex).Cells("fechaProcIniC").Value, Date), idPeticion)
            ElseIf NombreColumna = "VerC" Then
                MessageBox.Show(Me.dgvCompletas.Rows(e.RowIndex).Cells("ObservacionesC").Value.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: for petition 15, the path is &lt;output folder for
    ''' fechaProcInic&gt;\TXT_RESP_IDPETCANC\15.txt.
    ''' </summary>
    Private Sub muestraTxtRespuesta(ByVal fechaProcInic As DateTime, ByVal idPeticion As String)

        Dim rutaTXTResp = Buzones.getRutaCompletaSubFolderEntrada(Layout3_3.enTipoDocumento.tdNDEF, Me.rfcbe.Rfc, "", configBuzones, Me.boolMuestraPorMes, fechaProcInic, True)

        rutaTXTResp = Path.Combine(rutaTXTResp, "TXT_RESP_IDPETCANC\" & idPeticion & ".txt")

        If File.Exists(rutaTXTResp) Then
            abreArchivo(rutaTXTResp, "el TXT de Respuesta")
        Else
            MessageBox.Show(String.Format("PENDIENTE GENERAR EL TXT DE RESPUESTA!!! El archivo de Resultados correspondiente a la Solicitud de cancelación <{0}> no se encuentra en la ruta predeterminada!!!", idPeticion), "Atención!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Process.Start opens the file with its associated program and may return Nothing; Close only
    ''' releases the handle and leaves the viewer open. When the shell cannot open it, a message says where it is.
    ''' </summary>
    Private Sub abreArchivo(ByVal ruta As String, ByVal nombre As String)
        Try
            Dim p As Process = Process.Start(ruta)
            If p IsNot Nothing Then
                p.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("No fue posible abrir {0} ({1}), el archivo se encuentra en: {2}", nombre, ex.Message, ruta), "Atención!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for &lt;idPeticion&gt;.pdf in PDF_AC_SOL under the same base folder that
    ''' generaPDFAcuseSolicitudCancelacion was given.
    ''' </summary>
    Private Sub muestraAcuse(ByVal fechaProcInic As DateTime, ByVal idPeticion As String)

        Dim rutaAcuse = Buzones.getRutaCompletaSubFolderEntrada(Layout3_3.enTipoDocumento.tdNDEF, Me.rfcbe.Rfc, "", configBuzones, Me.boolMuestraPorMes, fechaProcInic, True)

        rutaAcuse = Path.Combine(rutaAcuse, "PDF_AC_SOL\" & idPeticion & ".pdf")

        If File.Exists(rutaAcuse) Then
            abreArchivo(rutaAcuse, "el Acuse")
        Else
            MessageBox.Show(String.Format("PENDIENTE GENERAR EL ACUSE!!! El archivo del Acuse correspondiente a la Solicitud de cancelación <{0}> no se encuentra en la ruta predeterminada!!!", idPeticion), "Atención!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


End Class
