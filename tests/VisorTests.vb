Imports System.IO
Imports System.Windows.Forms
Imports connBralador

''' <summary>The viewer's jobs, as a user does them in its windows, on documents of the test's own RFC.</summary>
Public Class VisorTests

    ''' <summary>
    ''' Every filter of the viewer's list is applied in turn to three documents of a fresh RFC:
    ''' folio 1 and folio 2 of serie VX (status A and C) and folio 1 of serie VY (status A), all of
    ''' type FA.
    ''' </summary>
    <Fact>
    Public Sub ListaFiltraPorRfcTipoSerieFechasYStatus()
        ' RfcVisor returns VT plus ten hex characters of a new GUID, so each test's rows are its
        ' own and BorraRfc removes only them.
        Dim rfc As String = RfcVisor()
        ' The form is created before the Try so that the Finally can close it whatever assertion
        ' fails.
        Dim f As New frmVisor
        Try
            ' The rfc row and the two serie rows are written because the RFC and serie combos
            ' below are set by value to them.
            SqlVisor("INSERT INTO rfc (Rfc) VALUES (@r)", "@r", rfc)
            SqlVisor("INSERT INTO serie (rfcCont, Serie) VALUES (@r,'VX'),(@r,'VY')", "@r", rfc)
            InsertaCfdi(rfc, "VX", 1, #12/1/2026 10:00:00 AM#, "A")
            InsertaCfdi(rfc, "VX", 2, #12/3/2026 11:00:00 AM#, "C")
            InsertaCfdi(rfc, "VY", 1, #12/5/2026 12:00:00 PM#, "A")
            Responde(Sub()
                         f.Show()
                         Dim grid As DataGridView = Dialogos.Campo(Of DataGridView)(f, "dgvCfd")
                         Dim buscar As Button = Dialogos.Campo(Of Button)(f, "btnBuscar")
                         Dialogos.Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
                         buscar.PerformClick()
                         ' With only the RFC chosen, all three documents are listed.
                         Assert.Equal(3, grid.Rows.Count)
                         Dialogos.Campo(Of ComboBox)(f, "cmbStatus").SelectedValue = "C"
                         buscar.PerformClick()
                         ' Status C leaves only folio 2 of VX, the one inserted as cancelled.
                         Assert.Equal(2L, CLng(grid.Rows(0).Cells("Folio").Value))
                         Assert.Equal(1, grid.Rows.Count)
                         ' Each filter is cleared before the next is set, so every count below
                         ' tests one filter at a time.
                         Dialogos.Campo(Of ComboBox)(f, "cmbStatus").SelectedValue = ""
                         Dialogos.Campo(Of ComboBox)(f, "cmbSerie").SelectedValue = "VY"
                         buscar.PerformClick()
                         Assert.Equal(1, grid.Rows.Count)
                         Dialogos.Campo(Of ComboBox)(f, "cmbSerie").SelectedValue = ""
                         Dim desde As DateTimePicker = Dialogos.Campo(Of DateTimePicker)(f, "dtpDesde"), hasta As DateTimePicker = Dialogos.Campo(Of DateTimePicker)(f, "dtpHasta")
                         ' Checked turns each picker's bound on; the times chosen make the
                         ' assertions test comparison by day: folio 2 at 11:00 lies after the To
                         ' picker's 8:00 yet is expected in the list, while folio 1, a day before
                         ' From, and the VY document, after To, are not.
                         desde.Value = #12/2/2026 3:00:00 PM# : desde.Checked = True
                         hasta.Value = #12/3/2026 8:00:00 AM# : hasta.Checked = True
                         buscar.PerformClick()
                         Assert.Equal("VX", grid.Rows(0).Cells("Serie").Value)
                         Assert.Equal(1, grid.Rows.Count)
                         ' All inserted documents are of type FA, so type CR must give an empty
                         ' grid and the status label's not-found text.
                         Dialogos.Campo(Of ComboBox)(f, "cmbTipo").SelectedValue = "CR"
                         buscar.PerformClick()
                         Assert.Equal(0, grid.Rows.Count)
                         Assert.Contains("No se encontraron", Dialogos.Campo(Of ToolStripStatusLabel)(f, "lblEstado").Text)
                     End Sub)
        Finally
            f.Close()
            BorraRfc(rfc)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels a stamped document from its preview, checks status C and the PDF filed under
    ''' CANCELADO, then opens the preview again to check that a second cancellation is refused.
    ''' </summary>
    <Fact>
    Public Sub CancelaLocalmenteConPdfYRechazaElYaCancelado()
        Dim rfc As String = RfcVisor()
        Dim buzon As String = Path.Combine(Path.GetTempPath, "visor_" & rfc)
        Try
            Dim id As Integer = InsertaCfdi(rfc, "VC", 7, #12/4/2026 9:30:00 AM#, "A")
            ' The UUID is read back from the timbre row InsertaCfdi wrote, so the XML on disk and
            ' the database name the same stamp.
            Dim uuid As String = New UtileriasBuzon.timbreDAL().getUUDIByIdCfd(id, ConexionVisor)
            Directory.CreateDirectory(Path.Combine(buzon, "XML"))
            Dim xml As String = Path.Combine(buzon, "XML", rfc & "_CFDi_VC_7_20261204.xml")
            File.WriteAllText(xml, "<cfdi:Comprobante xmlns:cfdi=""http://www.sat.gob.mx/cfd/3"" Version=""3.3"" Serie=""VC"" Folio=""7"" Fecha=""2026-12-04T09:30:00"" SubTotal=""100"" Total=""116"" Moneda=""MXN"">" &
                               "<cfdi:Emisor Rfc=""" & rfc & """ Nombre=""EMISOR""/><cfdi:Receptor Rfc=""XAXX010101000""/><cfdi:Conceptos><cfdi:Concepto Cantidad=""1"" Descripcion=""Producto"" Importe=""100""/></cfdi:Conceptos>" &
                               "<cfdi:Complemento><tfd:TimbreFiscalDigital xmlns:tfd=""http://www.sat.gob.mx/TimbreFiscalDigital"" Version=""1.1"" UUID=""" & uuid & """/></cfdi:Complemento></cfdi:Comprobante>")
            Dim uuidMostrado As String = ""
            Dim f As New frmCFDPreview(id, buzon)
            ' The preview is shown modally inside Responde; its handler answers the preview window
            ' and the timer answers each message box the cancellation raises.
            Dim mensajes As List(Of String) = Responde(Sub() f.ShowDialog(),
                                                       Function(v)
                                                           If Not TypeOf v Is frmCFDPreview Then Return False
                                                           uuidMostrado = Dialogos.Campo(Of TextBox)(v, "txtUUID").Text
                                                           ' The click is queued with BeginInvoke so the
                                                           ' handler returns True and the preview enters the
                                                           ' handled set before the click opens a message box;
                                                           ' run directly, the message box's modal loop would
                                                           ' let the timer meet the preview again while it is
                                                           ' still unhandled.
                                                           v.BeginInvoke(New Action(Sub() Dialogos.Campo(Of Button)(v, "btnCancCFD").PerformClick()))
                                                           Return True
                                                       End Function)
            Assert.Equal(uuid, uuidMostrado)
            Assert.True(f.fueCancelado())
            Assert.Contains(mensajes, Function(m) m.Contains("cancelado correctamente de forma local"))
            Assert.Equal("C", New UtileriasBuzon.cfdDAL().getCfdByIdCFDFacturas(id, ConexionVisor).Status)
            ' The PDF's name is the XML file name plus _CA.pdf, and its bytes are searched as text
            ' for the UUID attribute.
            Assert.Contains("UUID=" & uuid, File.ReadAllText(Path.Combine(buzon, "CANCELADO", Path.GetFileName(xml) & "_CA.pdf")))

            Dim habilitado As Boolean = True
            ' A new preview of the same id now sees status C: the assertions below expect a
            ' message about the earlier cancellation and a disabled cancel button.
            mensajes = Responde(Sub() Call New frmCFDPreview(id, buzon).ShowDialog(),
                                Function(v)
                                    If Not TypeOf v Is frmCFDPreview Then Return False
                                    habilitado = Dialogos.Campo(Of Button)(v, "btnCancCFD").Enabled
                                    ' Closing is queued for the same reason as the cancel click
                                    ' above, so the modal ShowDialog returns only after the button
                                    ' state is read.
                                    v.BeginInvoke(New Action(AddressOf v.Close))
                                    Return True
                                End Function)
            Assert.Contains(mensajes, Function(m) m.Contains("cancelado con anterioridad"))
            Assert.False(habilitado)
        Finally
            If Directory.Exists(buzon) Then Directory.Delete(buzon, True)
            BorraRfc(rfc)
        End Try
    End Sub

    ''' <summary>
    ''' One document has a cancellation request with one detail row and one has none; the history
    ''' window must show the first and warn about the second.
    ''' </summary>
    <Fact>
    Public Sub HistorialDeCancelacionYAvisoSinHistorial()
        Dim rfc As String = RfcVisor()
        Try
            Dim id As Integer = InsertaCfdi(rfc, "VH", 1, Now, "C")
            Dim sinHistorial As Integer = InsertaCfdi(rfc, "VH", 2, Now, "A")
            ' The request id carries the RFC, so the rows BorraRfc deletes through RfcEmisor and
            ' the cfdfacturas join are only this test's.
            SqlVisor("INSERT INTO peticionescanc (IdPeticion,RfcEmisor,FechaProcesamInic) VALUES (@p,@r,NOW())", "@p", "Visor_" & rfc, "@r", rfc)
            SqlVisor("INSERT INTO peticionescancdetalle (IdPeticion,IdCfdi,Uuid,Estatus,DescripcionEstatus,EstatusCancelacion) VALUES (@p,@id,'U-1',2,'Cancelado','Cancelado con aceptación')", "@p", "Visor_" & rfc, "@id", id)
            Dim estatus As Object = Nothing
            Responde(Sub() Call New frmHistorialCancelacion(ConexionVisor, id).ShowDialog(),
                     Function(v)
                         If Not TypeOf v Is frmHistorialCancelacion Then Return False
                         Dim grid As DataGridView = Dialogos.Campo(Of DataGridView)(v, "dgvHist")
                         ' The status is read only when the grid holds exactly the one detail row,
                         ' so extra or missing rows fail the equality below.
                         If grid.Rows.Count = 1 Then estatus = grid.Rows(0).Cells("EstatusCancelacion").Value
                         v.BeginInvoke(New Action(AddressOf v.Close))
                         Return True
                     End Function)
            Assert.Equal("Cancelado con aceptación", estatus)
            ' No window handler is given here: only the message box is answered, and its text must
            ' say the document has no history.
            Dim mensajes As List(Of String) = Responde(Sub() Call New frmHistorialCancelacion(ConexionVisor, sinHistorial).ShowDialog())
            Assert.Contains(mensajes, Function(m) m.Contains("no tiene historial"))
        Finally
            BorraRfc(rfc)
        End Try
    End Sub

    ''' <summary>
    ''' The report form is run twice, once for valid (EM, folio 1, status A) and once for cancelled
    ''' (CA, folio 2, status C) documents, each written as a TXT file into the folder chosen in the
    ''' dialog.
    ''' </summary>
    <Fact>
    Public Sub ReportesDeTimbradosVigentesYCanceladosEnLaCarpetaElegida()
        Dim rfc As String = RfcVisor()
        Dim carpeta As String = Path.Combine(Path.GetTempPath, "rpt_" & rfc)
        Try
            Directory.CreateDirectory(carpeta)
            SqlVisor("INSERT INTO rfc (Rfc) VALUES (@r)", "@r", rfc)
            InsertaCfdi(rfc, "VR", 1, Today.AddHours(10), "A")
            InsertaCfdi(rfc, "VR", 2, Today.AddHours(11), "C")
            For Each caso In {New With {.status = frmRptTimbrados.statusCfdi.Vigentes, .tipo = "EM", .folio = 1},
                              New With {.status = frmRptTimbrados.statusCfdi.Cancelados, .tipo = "CA", .folio = 2}}
                Dim f As New frmRptTimbrados(caso.status)
                Responde(Sub() f.ShowDialog(),
                         Function(v)
                             ' The report form is matched by reference; the RFC is chosen and
                             ' Aceptar clicked through BeginInvoke, and the folder dialog Aceptar
                             ' opens next is answered by EligeCarpeta.
                             If v Is f Then
                                 v.BeginInvoke(New Action(Sub()
                                                              Dialogos.Campo(Of ComboBox)(v, "cmbRfcCont").SelectedValue = rfc
                                                              Dialogos.Campo(Of Button)(v, "btnAceptar").PerformClick()
                                                          End Sub))
                                 Return True
                             End If
                             Return EligeCarpeta(v, carpeta)
                         End Function)
                ' The file name repeats today's date for both ends of the range, as in a daily
                ' report, followed by the type, for example EM.
                Dim linea As String = File.ReadAllText(Path.Combine(carpeta, String.Format("{0:dd_MMM_yy}_al_{0:dd_MMM_yy}_{1}.txt", Today, caso.tipo)))
                ' The expected time is today at 9 plus the folio hours, matching the inserts:
                ' folio 1 at 10:00 and folio 2 at 11:00.
                Assert.StartsWith("layout" & caso.folio & ",P-1," & caso.tipo & "," & Today.AddHours(9 + caso.folio).ToString("s") & ",", linea)
                Assert.EndsWith(",VR," & caso.folio, linea)
            Next
        Finally
            Directory.Delete(carpeta, True)
            BorraRfc(rfc)
        End Try
    End Sub

    <Fact>
    Public Sub BitacoraPorFechasYPorSerieYFolios()
        Dim rfc As String = RfcVisor()
        ' The serie takes eight hex characters from the RFC, because bitacora rows hold no RFC and
        ' only a unique serie keeps them apart from other rows and lets BorraRfc delete them.
        Dim serie As String = "B" & rfc.Substring(2, 8)
        Dim f As New frmVisor
        Try
            SqlVisor("INSERT INTO serie (rfcCont, Serie) VALUES (@r,@s)", "@r", rfc, "@s", serie)
            ' Two rows are dated today at 8:00 and 9:00 and folio 5 three days back, so only the
            ' folio search reaches all three.
            SqlVisor("INSERT INTO bitacora (Serie,Folio,Fecha,Estado,Mensaje) VALUES (@s,'1',@h1,'Timbrado',''),(@s,'2',@h2,'Timbrado',''),(@s,'5',@h3,'No recibido','Folio 5 no recibido')",
                "@s", serie, "@h1", Today.AddHours(8), "@h2", Today.AddHours(9), "@h3", Today.AddDays(-3))
            ' Only rows of this test's serie are counted, since the log grid may also show other
            ' series.
            Dim mios As Func(Of Integer) = Function() Dialogos.Campo(Of DataGridView)(f, "dgvBitacora").Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells("Serie").Value) = serie)
            Dim intentos As Integer = 0
            Dim mensajes As List(Of String) = Responde(
                Sub()
                    f.Show()
                    ' By dates: the pickers keep the time of day (14:00), the rows are at 8:00 and 9:00.
                    Dialogos.Campo(Of ToolStripMenuItem)(f, "mnuBitacora").PerformClick()
                    Assert.Equal(2, mios())
                    Dialogos.Campo(Of ToolStripMenuItem)(f, "mnuBitacora").PerformClick()
                    Assert.Equal(3, mios())
                    ' Closed with the window's close box: cancelled, the tab keeps what it showed.
                    Dialogos.Campo(Of ToolStripMenuItem)(f, "mnuBitacora").PerformClick()
                    Assert.Equal(3, mios())
                End Sub,
                Function(v)
                    ' Traced: visit 1 sets both dates to today 14:00 and finds folios 1 and 2;
                    ' visit 2 leaves Folio Hasta empty, so validation raises the message asserted
                    ' below; visit 3 is the same window again, fills 1 to 5 and finds three rows;
                    ' visit 4, from the third menu click, just closes.
                    If Not TypeOf v Is FrmBitacora Then Return False
                    intentos += 1
                    v.BeginInvoke(New Action(
                        Sub()
                            If intentos = 4 Then
                                v.Close()
                                Return
                            ElseIf intentos = 1 Then
                                Dialogos.Campo(Of DateTimePicker)(v, "dtpFechaDesde").Value = Today.AddHours(14)
                                Dialogos.Campo(Of DateTimePicker)(v, "dtpFechaHasta").Value = Today.AddHours(14)
                            Else
                                Dialogos.Campo(Of CheckBox)(v, "ChbFolios").Checked = True
                                Dialogos.Campo(Of ComboBox)(v, "CmbSeries").SelectedValue = serie
                                Dialogos.Campo(Of TextBox)(v, "TxtFolioDesde").Text = "1"
                                Dialogos.Campo(Of TextBox)(v, "TxtFolioHasta").Text = If(intentos = 2, "", "5")
                            End If
                            Dialogos.Campo(Of Button)(v, "btnAceptar").PerformClick()
                        End Sub))
                    ' False on visit 2 keeps the window out of the handled set, so the next tick,
                    ' after the timer has answered the validation message, sees it again as visit
                    ' 3.
                    Return intentos <> 2
                End Function)
            ' Exactly four visits prove the refused window came back once and the closed one ended
            ' the calls.
            Assert.Equal(4, intentos)
            Assert.Contains(mensajes, Function(m) m.Contains("Debe indicar el campo Folio Desde y Folio Hasta"))
        Finally
            f.Close()
            BorraRfc(rfc, serie)
        End Try
    End Sub

    <Fact>
    Public Sub NotificacionesSeGuardanYSeLeen()
        ' The settings file sits beside the assembly that reads it; its earlier contents are kept
        ' so the Finally can put them back.
        Dim ini As String = Path.Combine(Path.GetDirectoryName(GetType(csUtilsNotificaciones).Assembly.Location), "BraladorNotifier.ini")
        Dim previo As String = If(File.Exists(ini), File.ReadAllText(ini), Nothing)
        Dim f As New frmVisor
        Try
            ' A line that does not read (the blank one at the end) gives the defaults and leaves the file free.
            File.WriteAllText(ini, "Notificar=0" & vbNewLine & "Frecuencia=7" & vbNewLine & vbNewLine)
            Responde(Sub()
                         f.Show()
                         Dialogos.Campo(Of ToolStripMenuItem)(f, "mnuNotificaciones").PerformClick()
                         ' The defaults expected here, notify on and frequency 1, differ from the
                         ' file's 0 and 7, so these asserts show that the file was not read.
                         Assert.True(Dialogos.Campo(Of CheckBox)(f, "chkNotificar").Checked)
                         Assert.Equal(1D, Dialogos.Campo(Of NumericUpDown)(f, "nudFrecuencia").Value)
                         Dialogos.Campo(Of NumericUpDown)(f, "nudFrecuencia").Value = 15
                         Dialogos.Campo(Of NumericUpDown)(f, "nudDuracion").Value = 30
                         Dialogos.Campo(Of CheckBox)(f, "chkMostrarMes").Checked = True
                         Dialogos.Campo(Of Button)(f, "btnGuardarNotif").PerformClick()
                     End Sub)
            ' A new reader loads the saved file, which checks that the form wrote it rather than
            ' only holding the values.
            Dim leidas As New csUtilsNotificaciones
            Assert.True(leidas.NotificacionesActivadas)
            Assert.Equal(15, leidas.FrecuenciaMin)
            Assert.Equal(30, leidas.DuracionSeg)
            Assert.Equal("S", leidas.MostrarMes)
            ' Saving again with notify off must keep the month choice saved before: the file is
            ' rewritten with the other fields intact.
            Dialogos.Campo(Of CheckBox)(f, "chkNotificar").Checked = False
            Dialogos.Campo(Of Button)(f, "btnGuardarNotif").PerformClick()
            leidas = New csUtilsNotificaciones
            Assert.False(leidas.NotificacionesActivadas)
            Assert.Equal("S", leidas.MostrarMes)
        Finally
            If previo Is Nothing Then File.Delete(ini) Else File.WriteAllText(ini, previo)
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ImporteEnLetraDeDolaresConLaClaveDelSat()
        ' 1160.5 in USD is written in Spanish words with the cents as 50/100 and the SAT currency
        ' key at the end.
        Assert.Equal("MIL CIENTO SESENTA DOLARES 50/100 USD", Utils.totalALetrasCFDI(1160.5, "USD"))
    End Sub

    <Fact>
    Public Sub CodigoQrSinBytesDeRelleno()
        ' The QR image for an issuer, receiver, total and UUID comes back as JPEG bytes.
        Dim jpeg() As Byte = Utils.formaCBBParaCfdi("AAA010101AAA", "XAXX010101000", 116D, "6F1E1D3C-0000-4000-8000-000000000001")
        ' A JPEG ends with the end-of-image marker FF D9, so these must be the last two bytes,
        ' with nothing written after them.
        Assert.Equal(New Byte() {&HFF, &HD9}, jpeg.Skip(jpeg.Length - 2).ToArray)
    End Sub

End Class
