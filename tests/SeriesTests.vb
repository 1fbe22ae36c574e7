Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon
Imports confConnBralador

''' <summary>
''' The series and certificate jobs of confConnBralador, each opened directly behind the
''' licence check, against the local database and the stand-in Series service (route SERIES).
''' </summary>
Public Class SeriesTests
    Implements IDisposable

    Private Shared ReadOnly Equipo As New equipoBE With {.Clave = "EQUIPO-PRUEBA", .Descripcion = "Equipo de prueba"}

    ''' <summary>Each test talks to the stand-in server (Series, activation pages): started here when it is not running.</summary>
    Public Sub New()
        ArrancaServidor()
    End Sub

    ''' <summary>Closes the forms the test left open.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    ' A new series with its certificate: refused while the account has not paid; once paid, the
    ' series is recorded with its certificate and key copied under ruta\Cert.
    <Fact>
    Public Sub SerieNuevaSinPagoRechazadaYPagadaRegistradaConSusArchivos()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim csd = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023708")
        Try
            Contribuyente(rfc, "A")
            Dim f As New eligeSerie With {.Serie = Nothing, .Equipo = Equipo}
            f.Show()
            Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
            Escribe(f, "txtSerie", "B", "txtFolioInicial", "1", "txtFolioFinal", "50", "txtCert", csd(0), "txtKey", csd(1), "txtPwd", "12345678a")
            Dim guardar = Campo(Of Button)(f, "btnGuardar")
            Assert.Contains("no tiene un pago registrado", String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Assert.Null(SerieDe(rfc, "B"))

            Pagada(rfc)
            Assert.Contains("Serie B del RFC " & rfc & " registrada", String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Dim b = SerieDe(rfc, "B")
            Assert.True(f.Activado)
            Assert.Equal({"1", "50", "50", "30001000000300023708", "12345678a", "CFDI32"}, {b.FolioInicial.ToString, b.FolioFinal.ToString, b.Cantidad.ToString, b.noCertificado, b.pwd, b.Esquema})
            Assert.StartsWith(ruta & "\Cert\B", b.rutaCert)
            Assert.Equal(File.ReadAllBytes(csd(0)), File.ReadAllBytes(b.rutaCert))
            Assert.Equal(File.ReadAllBytes(csd(1)), File.ReadAllBytes(b.rutaKey))
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' A new certificate for a series: one of another RFC, with a wrong password and another key,
    ' is refused with each fault named; the right one is copied under ruta\Cert and recorded, and
    ' (online: the internet probe, setting UrlInternet, answers) the Series service is told.
    <Fact>
    Public Sub CertificadoNuevoRevisadoYRegistrado()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim nuevo = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023709")
        Dim ajeno = SeriesAyudas.Csd(RfcPrueba(), "otra", ruta, "30001000000300023710")
        Try
            Contribuyente(rfc, "A")
            Dim f As New eligeSerie With {.Serie = SerieDe(rfc, "A"), .Equipo = Equipo}
            f.Show()
            Escribe(f, "txtCert", ajeno(0), "txtKey", nuevo(1), "txtPwd", "mala")
            Dim guardar = Campo(Of Button)(f, "btnGuardar")
            Dim textos = String.Join("|", Mensajes(AddressOf guardar.PerformClick))
            For Each falla In {"no pertenece al Contribuyente " & rfc, "La contraseña no corresponde", "El Certificado no corresponde a la Llave"}
                Assert.Contains(falla, textos)
            Next
            Escribe(f, "txtCert", nuevo(0), "txtPwd", "12345678a")
            Assert.Contains("Serie actualizada de forma correcta", String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Dim a = SerieDe(rfc, "A")
            Assert.Equal("30001000000300023709", a.noCertificado)
            Assert.Equal(File.ReadAllBytes(nuevo(0)), File.ReadAllBytes(a.rutaCert))
            Assert.StartsWith(ruta & "\Cert\A", a.rutaKey)
            Assert.Equal("30001000000300023709", XElement.Load(Guardado("SERIES", rfc & ".xml")).<serie>.Single(Function(s) s.@nombre = "A").@certificado)
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' Adding folios is refused unpaid; paid, the final folio grows. Releasing lowers it again.
    <Fact>
    Public Sub FoliosAgregadosConPagoYLiberados()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Try
            Contribuyente(rfc, "A")
            Dim folios = Function(agrega As Boolean, cantidad As String) As String
                             Dim f As New frmAgregaFolios With {.SerieFolio = SerieDe(rfc, "A"), .rfcFolio = New rfcDAL().getRFCByRFC(rfc, Conexion), .Equipo = Equipo, .Agrega = agrega}
                             f.Show()
                             Escribe(f, "txtCantidad", cantidad)
                             Return String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnAceptar").PerformClick))
                         End Function
            Assert.Contains("no tiene un pago registrado", folios(True, "50"))
            Assert.Equal(100, SerieDe(rfc, "A").FolioFinal)
            Pagada(rfc)
            Assert.Contains("Serie actualizada correctamente", folios(True, "50"))
            Assert.Equal({150, 150}, {SerieDe(rfc, "A").FolioFinal, SerieDe(rfc, "A").Cantidad})
            Assert.Contains("Serie actualizada correctamente", folios(False, "30"))
            Assert.Equal({120, 120}, {SerieDe(rfc, "A").FolioFinal, SerieDe(rfc, "A").Cantidad})
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' Series imported from an XML file; then a certificate attached to one of them (copied under ruta\Cert).
    <Fact>
    Public Sub SeriesImportadasDeXmlYCertificadoAdjunto()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim csd = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023711")
        Dim xml = Path.Combine(ruta, "series.xml")
        File.WriteAllText(xml, "<config><empresa><RfcCont>" & rfc & "</RfcCont><regSerie><Serie>C</Serie><FolioInicial>1</FolioInicial><FolioFinal>20</FolioFinal>" &
                          "<FolioSig>1</FolioSig><Cantidad>20</Cantidad><Expedidos>0</Expedidos><noCertificado>30001000000300023711</noCertificado><Esquema>CFDI32</Esquema></regSerie></empresa></config>")
        Try
            Contribuyente(rfc)
            Dim f As New frmImportaSeries
            f.Show()
            Campo(Of Button)(f, "btnShowImporta").PerformClick()
            Escribe(f, "txtArch", xml)
            Assert.Contains("instaladas correctamente", String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnImporta").PerformClick)))
            Dim c = SerieDe(rfc, "C")
            Assert.Equal({20, 20}, {c.FolioFinal, c.Cantidad})
            Campo(Of ComboBox)(f, "cmbSerie").SelectedValue = c.Id
            Escribe(f, "txtCert", csd(0), "txtKey", csd(1), "txtPwd", "12345678a")
            Assert.Contains("se registraron correctamente", String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnGuardar").PerformClick)))
            c = SerieDe(rfc, "C")
            Assert.Equal({ruta & "\Cert\" & c.Id & ".cer", "12345678a"}, {c.rutaCert, c.pwd})
            Assert.True(File.Exists(c.rutaKey))
            ' A series whose files are stored outside Cert, saved with those same files and its password, gets them copied to Cert.
            c.rutaCert = csd(0) : c.rutaKey = csd(1)
            Call New serieDAL().actualizaSerie(c, Conexion)
            Directory.Delete(Path.Combine(ruta, "Cert"), True)
            Dim g As New frmImportaSeries
            g.Show()
            Campo(Of ComboBox)(g, "cmbSerie").SelectedValue = c.Id
            Escribe(g, "txtPwd", "12345678a")
            Assert.Contains("se registraron correctamente", String.Join("|", Mensajes(AddressOf Campo(Of Button)(g, "btnGuardar").PerformClick)))
            c = SerieDe(rfc, "C")
            Assert.True(File.Exists(c.rutaCert) AndAlso File.Exists(c.rutaKey))
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' The older series editor: a series added with its certificate (files under ruta\Cert\<Id>);
    ' editing a series of an RFC refuses a certificate of another RFC and keeps the series with its own.
    <Fact>
    Public Sub EditorDeSeriesAltaYCambioDeCertificado()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim propio = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023712")
        Dim ajeno = SeriesAyudas.Csd(RfcPrueba(), "12345678a", ruta, "30001000000300023713")
        Dim nueva As String = "Z" & rfc
        Dim id As Integer = 0
        Try
            Contribuyente(rfc, "A")
            Dim a = SerieDe(rfc, "A")
            a.rutaCert = ruta & "\Cert\" & a.Id & ".cer"
            a.rutaKey = ruta & "\Cert\" & a.Id & ".key"
            Call New serieDAL().actualizaSerie(a, Conexion)
            Dim f As New frmSeries
            f.Show()
            Escribe(f, "txtSerie", nueva, "txtNoAprob", "1", "txtCert", propio(0), "txtKey", propio(1), "txtPwd", "12345678a")
            Dim guardar = Campo(Of Button)(f, "btnGuardar")
            Assert.Empty(Mensajes(AddressOf guardar.PerformClick))
            Dim alta = New serieDAL().getSeries(Conexion, "").Last(Function(x) x.Serie = nueva)
            id = alta.Id
            Assert.Equal(ruta & "\Cert\" & id & ".cer", alta.rutaCert)
            Assert.Equal(File.ReadAllBytes(propio(1)), File.ReadAllBytes(alta.rutaKey))

            Dim grid = Campo(Of DataGridView)(f, "DataGridView1")
            Dim fila = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("colId").Value) = a.Id)
            f.GetType().GetMethod("DataGridView1_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {grid, New DataGridViewCellEventArgs(grid.Columns("Editar").Index, fila.Index)})
            Escribe(f, "txtCert", ajeno(0), "txtKey", ajeno(1), "txtPwd", "12345678a")
            Assert.Contains("no pertenece al Contribuyente " & rfc, String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Escribe(f, "txtCert", propio(0), "txtKey", propio(1))
            Assert.Empty(Mensajes(AddressOf guardar.PerformClick))
            a = SerieDe(rfc, "A")
            Assert.Equal({100, 100}, {a.FolioFinal, a.Cantidad})
            Assert.Equal(File.ReadAllBytes(propio(0)), File.ReadAllBytes(a.rutaCert))
        Finally
            If id > 0 Then Call New serieDAL().EliminaSerieLib(id, "", Conexion)
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' Importar series: after a numeric column, the RFC and certificate-number columns sort as text.
    <Fact>
    Public Sub ImportarSeriesOrdenaComoTextoElRfcYElCertificado()
        Dim rfcs = {RfcPrueba(), RfcPrueba()}
        Try
            Contribuyente(rfcs(0), "A")
            Contribuyente(rfcs(1), "A")
            Dim f As New frmImportaSeries
            f.Show()
            Dim lista = Campo(Of ListView)(f, "lvDatos")
            Assert.Empty(Mensajes(Sub()
                                      For Each c In {0, 5, 2}
                                          Dialogos.Llama(f, "lvDatos_ColumnClick", lista, New ColumnClickEventArgs(c))
                                      Next
                                  End Sub))
            Dim columna = lista.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToList()
            Assert.Equal(columna.OrderBy(Function(r) r, StringComparer.CurrentCultureIgnoreCase), columna)
        Finally
            BorraContribuyente(rfcs(0), "")
            BorraContribuyente(rfcs(1), "")
        End Try
    End Sub

    ' The folios that global invoices consumed, listed for the RFC and series.
    <Fact>
    Public Sub ConsumoDeFacturasGlobalesListado()
        Dim rfc = RfcPrueba()
        Try
            Contribuyente(rfc, "A")
            serieDAL.almacenaFoliosConsumidosPorFacturaGlobal(rfc, "A", 0, 3, "2024-05-01T10:00:00", 7, Conexion)
            Dim f As New frmConsumoFacturaGlobal(rfc, "A")
            f.Show()
            Dim fila = Campo(Of DataGridView)(f, "dgvSeries").Rows(0)
            Assert.Equal({rfc, "A", "7", "3"}, {"RFCCONT", "SERIE", "NoConc", "foliosConsum"}.Select(Function(c) fila.Cells(c).Value.ToString).ToArray)
        Finally
            csConexionBD.ejecuta(Conexion, "DELETE FROM consumofacturaglobal WHERE RfcCont=@r", "@r", rfc)
            BorraContribuyente(rfc, "")
        End Try
    End Sub

    ' CFD22 to CFDI32 with a new CSD (a FIEL is refused): refused unpaid; paid, the RFC's series become CFDI32 and status R
    ' (another scheme is refused plainly).
    <Fact>
    Public Sub EsquemaCfd22ACfdi32ConPago()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim csd = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023714")
        ' a FIEL: its key usage has the encipherment and key agreement bits a CSD lacks
        Dim certificado = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023715",
                                           "keyUsage=digitalSignature,nonRepudiation,keyEncipherment,dataEncipherment,keyAgreement")
        Try
            Contribuyente(rfc, "A")
            Call New serieDAL().actualizaVersion("CFD22", rfc, Conexion)
            Dim cambia = Function(esquema As String) As String
                             Dim f As New frmActualizaEsquema(rfc, esquema, Equipo.Clave, New serieDAL().getSeriesByRfc(rfc, Conexion, ""))
                             f.Show()
                             Escribe(f, "txtCert", certificado(0), "txtKey", certificado(1), "txtPwd", "12345678a")
                             Return String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnGuardar").PerformClick))
                         End Function
            Assert.Contains("corresponde a una FIEL", cambia("CFD22"))
            certificado = csd
            Assert.Contains("no tiene un pago registrado", cambia("CFD22"))
            Assert.Equal("CFD22", SerieDe(rfc, "A").Esquema)
            Pagada(rfc)
            Assert.Contains("Solo el esquema CFD22 se actualiza a CFDI32; el RFC tiene CFD", cambia("CFD"))
            Assert.Contains("Versión Actualizada de Forma Exitosa", cambia("CFD22"))
            Assert.Equal({"CFDI32", "R"}, {SerieDe(rfc, "A").Esquema, SerieDe(rfc, "A").StatusAutoriza})
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' An addenda offered to the account: refused unpaid; paid, activated and recorded for the RFC.
    <Fact>
    Public Sub AddendaActivadaConPagoYRegistrada()
        Dim rfc = RfcPrueba()
        Dim dal As New AddendaDAL
        Try
            Contribuyente(rfc)
            Dim activa = Function() As String
                             Dim f As New frmAddenda
                             f.Show()
                             Dim combo = Campo(Of ComboBox)(f, "CmbRfc")
                             combo.SelectedValue = rfc
                             Escribe(f, "TxtClave", "SORIANAREVERSE")
                             Return String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnActivar").PerformClick))
                         End Function
            Assert.Contains("no tiene un pago registrado", activa())
            Assert.Null(dal.getAddendaByDescripcionSS("SORIANAREVERSE", rfc, Conexion))
            Pagada(rfc)
            Assert.Contains("Addenda activada correctamente", activa())
            Assert.Equal("A", dal.getAddendaByDescripcionSS("SORIANAREVERSE", rfc, Conexion).Estatus)
        Finally
            csConexionBD.ejecuta(Conexion, "DELETE FROM addenda WHERE RfcCont=@r", "@r", rfc)
            BorraContribuyente(rfc, "")
        End Try
    End Sub

    ' The offline request file: the workstation and the RFC's series, saved where the user chose.
    <Fact>
    Public Sub PeticionDeSeriesFueraDeLinea()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Try
            Contribuyente(rfc, "A")
            Dim f As New frmGeneraPeticionSeries
            f.Show()
            Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
            Escribe(f, "txtRuta", Path.Combine(ruta, "peticion.xml"))
            Assert.Contains("Archivo creado de forma correcta", String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnGuardar").PerformClick)))
            Dim doc = XDocument.Load(Path.Combine(ruta, "peticion.xml"))
            Assert.Equal(rfc, doc.Root.Element("catclientescfd").Element("RfcCont").Value)
            Assert.Equal({"A", "100"}, {doc.Descendants("Serie").Single().Value, doc.Descendants("FolFin").Single().Value})
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' Offline activation with a licence file ends in the licence server's refusal; Activado stays False.
    <Fact>
    Public Sub ActivacionFueraDeLineaRechazada()
        Dim ruta = CarpetaRuta()
        Dim archivo = Path.Combine(ruta, "licencia.xml")
        File.WriteAllText(archivo, "<Configuracion><IdEquipo>7</IdEquipo><LicenciaActivacion>ABC</LicenciaActivacion><ClaveEquipo>EQUIPO-PRUEBA</ClaveEquipo>" &
                          "<DescripcionEquipo>Prueba</DescripcionEquipo><RfcCont>AAA010101AAA</RfcCont></Configuracion>")
        Try
            Dim f As New frmActivacion
            f.Show()
            Escribe(f, "txtRutaArchivo", archivo)
            Assert.Contains("El servidor de licencias rechazó", String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnAceptar").PerformClick)))
            Assert.False(f.Activado)
        Finally
            Directory.Delete(ruta, True)
        End Try
    End Sub

    ' The account wizard (opened by frmRegistraEmpresas, which first needs the workstation record):
    ' sign-in accepted, the CSD chosen; registering the workstation in the account is the licence
    ' server's and is refused, so the wizard does not finish.
    <Fact>
    Public Sub AsistenteDeCuentaValidaYRegistroDelEquipoRechazado()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim csd = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023715")
        Try
            Dim empresas As New frmRegistraEmpresas
            empresas.Show()
            Escribe(empresas, "txtRfc", rfc)
            Assert.Contains("no se tiene un equipo registrado", String.Join("|", Mensajes(AddressOf Campo(Of Button)(empresas, "btnAceptar").PerformClick)))

            Dim f As New cuentaBralador.frmConfigBralador(Equipo.Clave, Equipo.Descripcion, ruta, New RutaDAL().getRutaByNombre("SERIES", Conexion).Url)
            f.Show()
            Escribe(f, "txtRfc", rfc, "txtPwdBralador", "cuenta")
            Assert.Empty(Mensajes(AddressOf Campo(Of Button)(f, "btnValidar").PerformClick))
            Assert.Equal({rfc, "CFDI32"}, {f.getCuenta().Rfc, f.getCuenta().ModeloFacturacion})
            Escribe(f, "txtCer", csd(0), "txtKey", csd(1), "txtPwdCSD", "12345678a")
            Assert.Contains("rechazó el registro del equipo " & Equipo.Clave, String.Join("|", Mensajes(AddressOf Campo(Of Button)(f, "btnAceptar").PerformClick)))
            Assert.False(f.statusProcesoFinalizado())
            Assert.Empty(f.getSeries())
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

    ' Online series activation: the request that frmRegistroRFC2 builds for the ticked RFCs goes to
    ' the activation pages, which refuse it.
    <Fact>
    Public Sub ActivacionDeSeriesEnLineaRechazada()
        Dim rfc = RfcPrueba()
        Try
            Contribuyente(rfc, "A")
            Dim rfcs As New frmRegistroRFC2
            rfcs.Show()
            Dim fila = Campo(Of DataGridView)(rfcs, "dgvRFC").Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("RFC").Value.ToString = rfc)
            fila.Cells(0).Value = True
            ' a key with an accent and a "+" reaches the server whole (the form value is encoded)
            Dim equipoAcentos As New equipoBE With {.Clave = "EQUIPO-Ñ+1", .Descripcion = Equipo.Descripcion}
            Dim peticion = rfcs.generaXML(equipoAcentos)
            Assert.Equal({rfc, "cuenta"}, {peticion.SelectSingleNode("//catclientescfd/RfcCont").InnerText, peticion.SelectSingleNode("//catclientescfd/Clave").InnerText})
            Dim f As New frmActivarSeries With {.XML = peticion}
            Assert.Contains("El servidor de licencias rechazó la solicitud del equipo " & equipoAcentos.Clave, String.Join("|", Mensajes(AddressOf f.Show)))
            Assert.True(f.IsDisposed OrElse Not f.Visible)
        Finally
            BorraContribuyente(rfc, "")
        End Try
    End Sub

    ' The hub of the menu's "Activación de Series": lists the chosen RFC's series and opens the
    ' windows for it; a refused activation leaves Activado False.
    <Fact>
    Public Sub CentroDeSeriesListaYAbreVentanas()
        Dim rfc = RfcPrueba()
        Dim abiertas As New List(Of String)
        Try
            Contribuyente(rfc, "A")
            Dim f As New frmPedirSeries
            f.Show()
            Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
            Assert.Equal("A", CType(Campo(Of DataGridView)(f, "dgvSeries").Rows(0).DataBoundItem, serieBE).Serie)
            Using cierra As New Timer With {.Interval = 100}
                AddHandler cierra.Tick, Sub()
                                            For Each v In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f AndAlso x.Modal).ToList()
                                                abiertas.Add(v.GetType().Name)
                                                v.Close()
                                            Next
                                        End Sub
                cierra.Start()
                For Each boton In {"Consumo factura global", "Agregar folios", "Activar con archivo"}
                    f.Controls.OfType(Of Button)().First(Function(b) b.Text = boton).PerformClick()
                Next
            End Using
            Assert.Equal({"frmConsumoFacturaGlobal", "frmAgregaFolios", "frmActivacion"}, abiertas)
            Assert.False(f.Activado)
        Finally
            BorraContribuyente(rfc, "")
        End Try
    End Sub

End Class
