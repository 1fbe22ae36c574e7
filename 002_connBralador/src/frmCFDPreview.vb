' Shows one stored fiscal receipt and its line items, read from the database by id, and lets the
' user cancel it. The id and the mailbox folder come in through the constructor. The Load handler
' fetches the header and the items into fields, and muestraCFD copies them into the controls.
' Cancelling marks the record through cfdDAL, finds the receipt's XML in the mailbox folder tree,
' renders it with a Crystal Reports template into a PDF under the CANCELADO subfolder, optionally
' prints it and opens it. The file search sets tipoDocto, which the PDF generators turn into a
' title, so the search must run first; the caller reads the outcome through fueCancelado.
#Region "Importaciones"
Imports Addenda
Imports UtileriasBuzon
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
#End Region
Public Class frmCFDPreview
    ''' <summary>
    ''' Id of the receipt to load; stays 0 when the parameterless constructor is used.
    ''' </summary>
    Dim idCFD As Integer
    Dim cfd As New cfdBE
    Dim concLs As New List(Of conceptosBE)
    ''' <summary>
    ''' Set to True only after the database cancellation succeeds; fueCancelado exposes it to the
    ''' caller after the form closes.
    ''' </summary>
    Dim cancelado As Boolean = False
    ''' <summary>
    ''' Root of the folder tree searched for XML and PDF files, and the parent of the CANCELADO
    ''' folder.
    ''' </summary>
    Dim rutaBuzonEntrada As String = ""
    ''' <summary>
    ''' Two-letter document code taken from a file name, later replaced by its printed title inside
    ''' the PDF generators.
    ''' </summary>
    Dim tipoDocto As String = ""
    Dim cfd22 As String = "2.2"
    Dim cfdi32 As String = "3.2"
    ''' <summary>
    ''' Read once when the form instance is created and reused by every data-access call here.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString

    ''' <summary>
    ''' Lets the caller learn, after the form closes, whether the cancellation reached the database.
    ''' </summary>
    Public Function fueCancelado() As Boolean
        Return cancelado
    End Function

    ''' <summary>
    ''' Constructor used for a real preview: the id selects the receipt and rutaBuzon is the folder
    ''' tree searched for its files.
    ''' </summary>
    Public Sub New(ByVal pIdCFD As Integer, ByVal rutaBuzon As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.idCFD = pIdCFD
        Me.rutaBuzonEntrada = rutaBuzon
    End Sub

    ''' <summary>
    ''' Leaves idCFD at 0 and rutaBuzonEntrada empty.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Loads the header, then the items, and calls muestraCFD only when both arrive and the item
    ''' list is not empty. A missing header or an exception closes the form. A missing or empty item
    ''' list only shows a message and leaves the form open with empty controls.
    ''' </summary>
    Private Sub frmCFDPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Makes the form visible before the data calls, so the error boxes below appear over
            ' it.
            Me.Show()
            Dim cfddal As New cfdDAL
            cfd = cfddal.getCfdByIdCFDFacturas(idCFD, conexion)
            If cfd IsNot Nothing Then
                Dim concDAL As New conceptoDAL
                concLs = concDAL.getConceptosByCFD(idCFD, conexion)
                If concLs IsNot Nothing Then
                    If concLs.Count > 0 Then
                        muestraCFD()
                    Else
                        MessageBox.Show("No se obtuvieron los Conceptos del CFD. Información incorrecta", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("Ocurrió un error al obtener la lista de Conceptos del CFD.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                concDAL = Nothing
            Else
                cfddal = Nothing
                MessageBox.Show("Ocurrió un error al consultar los datos del CFD seleccionado.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' If the receipt cannot be read, the form is closed, and nothing else runs (disposing
                ' it here, inside the caller's ShowDialog, ends the whole program under Mono).
                Me.Close()
            End If
        Catch exc As Exception
            MessageBox.Show("Error al mostrar CFD por cancelar: " & vbCrLf & exc.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the controls from cfd and concLs, both already checked by the Load handler. Type and
    ''' status codes not listed in the Select blocks leave their text boxes as set in the designer.
    ''' </summary>
    Private Sub muestraCFD()
        Select Case cfd.tipoDeComprobante.ToUpper
            Case "I"
                txtTipoCFD.Text = "INGRESO"
            Case "E"
                txtTipoCFD.Text = "EGRESO"
            Case "T"
                txtTipoCFD.Text = "TRASLADO"
        End Select
        Select Case cfd.Status
            Case "A"
                txtStatus.Text = "ACTIVO"
            Case "C"
                txtStatus.Text = "CANCELADO"
        End Select
        ' Only versions "3.0", 3.2 and "3.3" carry a UUID stamp. For other versions the UUID fields
        ' are hidden.
        If cfd.Version = "3.0" Or cfd.Version = cfdi32 Or cfd.Version = "3.3" Then
            Dim timbreDAL As New timbreDAL
            lblUUID.Visible = True
            txtUUID.Visible = True
            txtUUID.Text = timbreDAL.getUUDIByIdCfd(cfd.IdCFDFacturas, conexion)
        Else
            lblUUID.Visible = False
            txtUUID.Visible = False
        End If
        txtSerie.Text = cfd.Serie
        txtFolio.Text = cfd.Folio.ToString
        ' The "s" format gives a sortable value such as 2020-01-15T10:30:00, which the cancel
        ' handler parses back with CDate to build file names.
        txtFecha.Text = cfd.Fecha.ToString("s")
        txtEmisor.Text = cfd.NombreCont & vbCrLf & cfd.RfcCont & vbCrLf & cfd.DFCont
        txtReceptor.Text = cfd.NombreCli & vbCrLf & cfd.RfcCli & vbCrLf & cfd.RECliente
        ' Shows at least two and at most six decimals: 1234.5 shows as 1234.50 and 0.1234567 as
        ' 0.123457.
        txtSubtotal.Text = String.Format("{0:0.00####}", cfd.SubTotal)
        txtDescto.Text = String.Format("{0:0.00####}", cfd.Descuento)
        txtRetenidos.Text = String.Format("{0:0.00####}", cfd.TotalImpuestosRetenidos)
        txtTrasladados.Text = String.Format("{0:0.00####}", cfd.TotalImpuestosTrasladados)
        txtTotal.Text = String.Format("{0:0.00####}", cfd.Total)
        ' Only the columns defined in the designer are shown. The grid is unbound before
        ' Rows.Clear because clearing the rows of a data-bound DataGridView throws.
        dgvCfdDet.AutoGenerateColumns = False
        dgvCfdDet.DataSource = Nothing
        dgvCfdDet.Rows.Clear()
        dgvCfdDet.DataSource = concLs
        ' An already cancelled receipt can still be viewed, but its cancel button is disabled.
        If cfd.Status = "C" Then
            MessageBox.Show("El CFD fue cancelado con anterioridad, no es posible volver a cancelarlo.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnCancCFD.Enabled = False
        End If
    End Sub

    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the whole cancellation after a Yes answer. Versions 2.0 and 2.2 are handled as CFD, and
    ''' every other version goes through the CFDI branch. Once cancelaCFD returns True, the flag is
    ''' set and the form closes even if the XML or PDF step fails, since those steps only show
    ''' messages. An exception shows a message and keeps the form open.
    ''' </summary>
    Private Sub btnCancCFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancCFD.Click
        Try
            Dim resp As DialogResult = MessageBox.Show("El CFD se cancelará, desea continuar?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If resp = DialogResult.Yes Then
                Dim cfddal As New cfdDAL
                If cfddal.cancelaCFD(idCFD, conexion) Then
                    If cfd.Version = "2.0" Or cfd.Version = cfd22 Then
                        MessageBox.Show("El CFD fue cancelado correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("El CFDI fue cancelado correctamente de forma local." & vbCrLf & _
                                        "Para cancelarlo correctamente debe ingresar a la pagina del SAT ", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Where no browser can be started the portal is not opened, and the local cancellation
                        ' goes on to its PDF.
                        Try : System.Diagnostics.Process.Start("https://portalcfdi.facturaelectronica.sat.gob.mx/") : Catch exNav As Exception : End Try
                    End If
                    ' Printing happens only when the issuer's RFC record exists and has
                    ' ImprimeReporte set; a missing record means no printing.
                    Dim ImprimeReporte As Boolean
                    Dim nombreArchivo As String = ""
                    Dim datosRfc As New rfcBE
                    Dim rfcDAL As New rfcDAL
                    ImprimeReporte = False
                    datosRfc = rfcDAL.getRFCByRFC(cfd.RfcCont, conexion)
                    If Not datosRfc Is Nothing Then
                        If datosRfc.ImprimeReporte Then
                            ImprimeReporte = True
                        Else
                            ImprimeReporte = False
                        End If
                    Else
                        ImprimeReporte = False
                    End If
                    If cfd.Version = "2.0" Or cfd.Version = cfd22 Then
                        ' The date is rebuilt from the text box, so 2020-01-15T10:30:00 becomes
                        ' 20200115. Serie and folio also come from the text boxes, not from cfd.
                        nombreArchivo = calculaNombreArchivoCancelado(cfd.RfcCont, txtSerie.Text, txtFolio.Text, String.Format("{0:yyyyMMdd}", CDate(txtFecha.Text)))
                        If nombreArchivo = "" Then
                            MessageBox.Show("El PDF cancelado no se pudo crear, verifique que exista el xml.", "Informe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            If generaPDFCancelado(nombreArchivo, ImprimeReporte) Then
                                abrePDFCancelado(nombreArchivo)
                            End If
                        End If
                    Else
                        nombreArchivo = calculaNombreArchivoCanceladoCFDI(cfd.RfcCont, txtSerie.Text, txtFolio.Text, String.Format("{0:yyyyMMdd}", CDate(txtFecha.Text)))
                        If nombreArchivo = "" Then
                            MessageBox.Show("El PDF cancelado no se pudo crear, verifique que exista el xml.", "Informe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            If generaPDFCanceladoCFDI(nombreArchivo, ImprimeReporte) Then
                                abrePDFCanceladoCFDI(nombreArchivo)
                            End If
                        End If
                    End If
                    ' Reached whether or not a PDF was produced.
                    cancelado = True
                    Me.Close()
                    Me.Dispose()
                Else
                    MessageBox.Show("Ocurrió un error al cancelar el CFD. Favor de verificar", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                cfddal = Nothing
            End If
        Catch exc As Exception
            MessageBox.Show("Ocurrió el siguiente error al cancelar el CFD: " & vbCrLf & exc.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Recursively scans the mailbox root for PDF files whose full path contains either search
    ''' string. Returns the first match in enumeration order, or an empty string when the root is
    ''' missing or nothing matches.
    ''' </summary>
    Public Function calculaNombrePDF(ByVal rfc As String, ByVal serie As String, ByVal folio As String, ByVal fecha As String) As String
        Dim enc As Short = 0
        Dim Nombre As String
        Nombre = ""
        Dim dirEntrada As IO.DirectoryInfo
        Dim CadenaBusquedaFactura, CadenaBusquedaFacturaCFDI, a As String
        CadenaBusquedaFactura = ""
        CadenaBusquedaFacturaCFDI = ""
        a = ""
        dirEntrada = New IO.DirectoryInfo(rutaBuzonEntrada & "\PDF")
        ' With rfc AAA010101AAA, serie A, folio 15 and fecha 20200115, the strings are
        ' AAA010101AAA_A15_20200115 and AAA010101AAA_CFDi_A_15_20200115; Contains compares
        ' case-sensitively.
        CadenaBusquedaFactura = rfc & "_" & serie & folio & "_" & fecha
        CadenaBusquedaFacturaCFDI = rfc & "_CFDi_" & serie & "_" & folio & "_" & fecha
        If IO.Directory.Exists(rutaBuzonEntrada) Then
            For Each cadaArchivo As String In My.Computer.FileSystem.GetFiles(rutaBuzonEntrada, FileIO.SearchOption.SearchAllSubDirectories, "*.pdf")
                If cadaArchivo.Contains(CadenaBusquedaFactura) Then
                    ' enc keeps the first hit; later matches are skipped, but the loop still walks
                    ' every file.
                    If enc = 0 Then
                        Nombre = cadaArchivo
                        ' Only trims the current tipoDocto to its last two characters in upper
                        ' case, or empties it when it has two characters or fewer; the matched
                        ' file name is not read here.
                        If tipoDocto.Length > 2 Then
                            tipoDocto = tipoDocto.Substring(tipoDocto.Length - 2, 2).ToUpper
                        Else
                            tipoDocto = ""
                        End If
                        enc = 1
                    End If
                ElseIf cadaArchivo.Contains(CadenaBusquedaFacturaCFDI) Then
                    If enc = 0 Then
                        Nombre = cadaArchivo
                        enc = 1
                    End If
                End If
            Next
            Return Nombre
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same search as calculaNombrePDF, but over XML files and with the plain search string only,
    ''' and it derives tipoDocto from the file found.
    ''' </summary>
    Public Function calculaNombreArchivoCancelado(ByVal rfc As String, ByVal serie As String, ByVal folio As String, ByVal fecha As String) As String
        Dim enc As Short = 0
        Dim Nombre As String
        Nombre = ""
        Dim dirEntrada As IO.DirectoryInfo
        Dim CadenaBusquedaFactura, a As String
        CadenaBusquedaFactura = ""
        a = ""
        dirEntrada = New IO.DirectoryInfo(rutaBuzonEntrada & "\XML")
        CadenaBusquedaFactura = rfc & "_" & serie & folio & "_" & fecha
        If IO.Directory.Exists(rutaBuzonEntrada) Then
            For Each cadaArchivo As String In My.Computer.FileSystem.GetFiles(rutaBuzonEntrada, FileIO.SearchOption.SearchAllSubDirectories, "*.xml")
                If cadaArchivo.Contains(CadenaBusquedaFactura) Then
                    If enc = 0 Then
                        Nombre = cadaArchivo
                        ' Strips the .xml extension and keeps the last two characters in upper
                        ' case, so a path ending in AAA010101AAA_A15_20200115FA.xml yields FA,
                        ' which generaPDFCancelado maps to FACTURA.
                        tipoDocto = cadaArchivo.Substring(0, cadaArchivo.Length - 4)
                        If tipoDocto.Length > 2 Then
                            tipoDocto = tipoDocto.Substring(tipoDocto.Length - 2, 2).ToUpper
                        Else
                            tipoDocto = ""
                        End If
                        enc = 1
                    End If
                End If
            Next
            Return Nombre
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' XML counterpart of calculaNombrePDF: for each file the plain pattern is tried before the
    ''' _CFDi_ pattern, and the first file matching either wins.
    ''' </summary>
    Public Function calculaNombreArchivoCanceladoCFDI(ByVal rfc As String, ByVal serie As String, ByVal folio As String, ByVal fecha As String) As String
        Dim CadenaBusquedaFactura As String = ""
        Dim enc As Short = 0
        Dim Nombre As String = ""
        Dim CadenaBusquedaFacturaCFDI As String = ""
        CadenaBusquedaFactura = rfc & "_" & serie & folio & "_" & fecha
        CadenaBusquedaFacturaCFDI = rfc & "_CFDi_" & serie & "_" & folio & "_" & fecha
        If IO.Directory.Exists(rutaBuzonEntrada) Then
            For Each cadaArchivo As String In My.Computer.FileSystem.GetFiles(rutaBuzonEntrada, FileIO.SearchOption.SearchAllSubDirectories, "*.xml")
                If cadaArchivo.Contains(CadenaBusquedaFactura) Then
                    If enc = 0 Then
                        Nombre = cadaArchivo
                        ' As in calculaNombrePDF, trims the existing tipoDocto rather than reading
                        ' it from the file name.
                        If tipoDocto.Length > 2 Then
                            tipoDocto = tipoDocto.Substring(tipoDocto.Length - 2, 2).ToUpper
                        Else
                            tipoDocto = ""
                        End If
                        enc = 1
                    End If
                ElseIf cadaArchivo.Contains(CadenaBusquedaFacturaCFDI) Then
                    If enc = 0 Then
                        Nombre = cadaArchivo
                        enc = 1
                    End If
                End If
            Next
            Return Nombre
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Loads the XML into a dataset through frmVisor, fills a Crystal report with it and exports
    ''' the report as a PDF. On any failure, including a failed print, it shows a message and
    ''' returns False, and a failed print stops the export. A Nothing dataset returns True without
    ''' writing a file.
    ''' </summary>
    Private Function generaPDFCancelado(ByVal ruta As String, ByVal ImprimeReporte As Boolean) As Boolean
        Dim visor As New frmVisor
        Dim res As Boolean = True
        Dim plantilla As String = ""
        Try
            Dim ds As datasetCFD = visor.cargaCFDenDataset(ruta, plantilla)
            If Not ds Is Nothing Then
                Dim path As String = ""
                ' An empty plantilla after loading means the default template rptCFD2.rpt in the
                ' Reportes folder under the program's startup path.
                If plantilla = "" Then
                    path = Application.StartupPath & "\Reportes\rptCFD2.rpt"
                Else
                    path = Application.StartupPath & "\Reportes\" & plantilla
                End If

                Dim reporte As New ReportDocument
                reporte.Load(path)
                reporte.SetDataSource(ds)
                ' Turns the two-letter code left by the file search into the title printed on the
                ' report. Any other code, including an empty one, becomes COMPROBANTE, and
                ' tipoDocto is overwritten with the title.
                Select Case tipoDocto
                    Case "FA"
                        tipoDocto = "FACTURA"
                    Case "CA"
                        tipoDocto = "NOTA DE CARGO"
                    Case "RH"
                        tipoDocto = "RECIBO DE HONORARIOS"
                    Case "CP"
                        tipoDocto = "CARTA PORTE"
                    Case "RA"
                        tipoDocto = "RECIBO DE ARRENDAMIENTO"
                    Case "CR"
                        tipoDocto = "NOTA DE CREDITO"
                    Case "ND"
                        tipoDocto = "NOTA DE DEVOLUCION"
                    Case Else
                        tipoDocto = "COMPROBANTE"
                End Select
                reporte.SetParameterValue("TIPOCFD", tipoDocto)
                ' Spells out the total taken from the first Comprobante row, so the dataset must
                ' hold at least one such row.
                reporte.SetParameterValue("ImporteConLetra", Utils.totalALetras(CDbl(ds.Comprobante.Rows(0).Item("total"))))
                Try
                    If ImprimeReporte Then
                        Dim printerSettings As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings
                        Dim nombreImpresora As String
                        nombreImpresora = printerSettings.PrinterName
                        ' Uses the default printer, since a new PrinterSettings starts with it
                        ' selected.
                        reporte.PrintOptions.PrinterName = nombreImpresora
                        ' Prints one copy, not collated; a start and end page of 0 print every
                        ' page.
                        reporte.PrintToPrinter(1, False, 0, 0)
                    End If
                Catch excImp As Exception
                    ' Rethrown with the file path, so the outer handler reports it and returns
                    ' False before anything is exported.
                    Throw New Exception("Ocurrio el siguiente error al imprimir comprobante: " & ruta & " " & excImp.Message)
                End Try
                If Not IO.Directory.Exists(rutaBuzonEntrada & "\CANCELADO\") Then
                    IO.Directory.CreateDirectory(rutaBuzonEntrada & "\CANCELADO\")
                End If
                ' The output keeps the whole XML file name and appends _CA.pdf, so X.xml becomes
                ' X.xml_CA.pdf; abrePDFCancelado rebuilds the same name.
                reporte.ExportToDisk(ExportFormatType.PortableDocFormat, rutaBuzonEntrada & "\\CANCELADO\\" & IO.Path.GetFileName(ruta) & "_CA.pdf")
                reporte = Nothing
                path = Nothing
            End If
        Catch exc As Exception
            MessageBox.Show("Ocurrió un error al mostrar el CFD seleccionado: " & vbCrLf & exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            res = False
        End Try
        Return res
    End Function
    ''' <summary>
    ''' CFDI counterpart of generaPDFCancelado: it loads the XML through cargaCFDIenDataset and uses
    ''' cfdiCarta.rpt as the default template.
    ''' </summary>
    Public Function generaPDFCanceladoCFDI(ByVal ruta As String, ByVal ImprimeReporte As Boolean) As Boolean
        Dim visor As New frmVisor
        Dim res As Boolean = True
        Dim plantilla As String = ""
        Try
            Dim ds As cfdiDataset = visor.cargaCFDIenDataset(ruta, plantilla)
            If Not ds Is Nothing Then
                Dim path As String = ""
                If plantilla = "" Then
                    path = Application.StartupPath & "\Reportes\cfdiCarta.rpt"
                Else
                    path = Application.StartupPath & "\Reportes\" & plantilla
                End If

                Dim reporte As New ReportDocument
                reporte.Load(path)
                reporte.SetDataSource(ds)
                Select Case tipoDocto
                    Case "FA"
                        tipoDocto = "FACTURA"
                    Case "CA"
                        tipoDocto = "NOTA DE CARGO"
                    Case "RH"
                        tipoDocto = "RECIBO DE HONORARIOS"
                    Case "CP"
                        tipoDocto = "CARTA PORTE"
                    Case "RA"
                        tipoDocto = "RECIBO DE ARRENDAMIENTO"
                    Case "CR"
                        tipoDocto = "NOTA DE CREDITO"
                    Case "ND"
                        tipoDocto = "NOTA DE DEVOLUCION"
                    Case Else
                        tipoDocto = "COMPROBANTE"
                End Select
                Try
                    If ImprimeReporte Then
                        Dim printerSettings As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings
                        Dim nombreImpresora As String
                        nombreImpresora = printerSettings.PrinterName
                        reporte.PrintOptions.PrinterName = nombreImpresora
                        reporte.PrintToPrinter(1, False, 0, 0)
                    End If
                Catch excImp As Exception
                    Throw New Exception("Ocurrio el siguiente error al imprimir comprobante: " & ruta & " " & excImp.Message)
                End Try
                ' CreateDirectory does nothing when the folder already exists, so no existence
                ' check is needed.
                IO.Directory.CreateDirectory(rutaBuzonEntrada & "\CANCELADO\")
                reporte.ExportToDisk(ExportFormatType.PortableDocFormat, rutaBuzonEntrada & "\\CANCELADO\\" & IO.Path.GetFileName(ruta) & "_CA.pdf")
                reporte = Nothing
                path = Nothing
            End If
        Catch exc As Exception
            MessageBox.Show("Ocurrió un error al mostrar el CFD seleccionado: " & vbCrLf & exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            res = False
        End Try
        Return res

    End Function
    ''' <summary>
    ''' Opens the exported PDF with the application associated with the file type; Close only frees
    ''' the Process object, not the viewer. Any failure is ignored, including a Nothing return from
    ''' Start when no new process is created.
    ''' </summary>
    Private Sub abrePDFCancelado(ByVal nombreArchivo As String)
        Try
            Dim pdfReader As Process = System.Diagnostics.Process.Start(rutaBuzonEntrada & "\CANCELADO\" & IO.Path.GetFileName(nombreArchivo) & "_CA.pdf")
            pdfReader.Close()
        Catch exp As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as abrePDFCancelado, for the CFDI branch.
    ''' </summary>
    Private Sub abrePDFCanceladoCFDI(ByVal ruta As String)
        Try
            Dim pdfReader As Process = System.Diagnostics.Process.Start(rutaBuzonEntrada & "\CANCELADO\" & IO.Path.GetFileName(ruta) & "_CA.pdf")
            pdfReader.Close()
        Catch exp As Exception

        End Try
    End Sub
End Class
