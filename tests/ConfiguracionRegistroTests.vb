Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>001: frmRegistro, the taxpayer (RFC) records.</summary>
Public Class ConfiguracionRegistroTests
    ''' <summary>
    ''' Connection string for every data-access call in these tests, read from the confConnBralador
    ''' settings when the test class is created.
    ''' </summary>
    Private ReadOnly conexion As String = confConnBralador.ConnString.getConnString()

    ''' <summary>
    ''' Opens frmRegistro with a regime of the test's own in its catalogue (the user adds one first),
    ''' answering its message boxes; removes the RFC (with its series) and the regime at the end.
    ''' </summary>
    Private Sub conForma(rfc As String, prueba As Action(Of confConnBralador.frmRegistro, Dialogos))
        ' The regime name is the RFC plus a GUID in "N" format, so it differs on every call and
        ' the Finally step deletes only this row.
        Dim regimen As String = "Régimen " & rfc & Guid.NewGuid().ToString("N")
        ' The regime is inserted before the form is built, so the catalogue the form loads already
        ' contains it.
        Call New regimenDAL().InsertaRegimen(conexion, regimen)
        Try
            ' The Using disposes both the message-box collector and the form even when an
            ' assertion inside prueba throws, and the Finally below still removes the rows.
            Using d As New Dialogos, f As New confConnBralador.frmRegistro
                ' Show runs the form's load logic, so its grid and controls are filled before the
                ' test drives them.
                f.Show()
                prueba(f, d)
            End Using
        Finally
            ' Cleanup removes the RFC row, then its series, then the regime added above, whether
            ' or not the test passed.
            Call New rfcDAL().eliminaRfc(rfc, conexion)
            Call New serieDAL().EliminaSerie(rfc, conexion)
            Dialogos.Sql("DELETE FROM regimen WHERE Regimen = @p0", regimen)
        End Try
    End Sub

    Private Shared Function texto(f As Form, nombre As String) As TextBox
        Return Dialogos.Campo(Of TextBox)(f, nombre)
    End Function

    ''' <summary>
    ''' Acts like the user double-clicking the grid row of this RFC: it finds the row whose Rfc cell
    ''' matches, then calls the form's own handler by name with column 0 and that row's index.
    ''' </summary>
    Private Shared Sub dobleClic(f As Form, rfc As String)
        Dim grid As DataGridView = Dialogos.Campo(Of DataGridView)(f, "dgvRegistro")
        ' Single throws if the RFC is listed in no row or in more than one, so the test fails here
        ' on a missing or duplicated listing.
        Dim renglon As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Rfc").Value) = rfc)
        Dialogos.Llama(f, "dgvRegistro_CellDoubleClick", grid, New DataGridViewCellEventArgs(0, renglon.Index))
    End Sub

    ' An RFC with no series yet must load too (it used to crash the double-click).
    <Fact>
    Public Sub SeListaSeCargaConContrasenasDescifradasYSeModifica()
        Dim rfc As String = Dialogos.RfcNuevo()
        ' Both passwords are stored encrypted with RijndaelSimple's default key, and no series is
        ' registered for this RFC.
        Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("cuenta1"), .Mail = "yo@correo.example",
                                      .MailPassword = RijndaelSimple.encriptaDefault("correo1"), .SMTP = "127.0.0.1", .Puerto = 2525}, conexion)
        conForma(rfc, Sub(f, d)
                          dobleClic(f, rfc)
                          ' After the load, the password boxes hold the decrypted texts and the
                          ' port box holds the number as text.
                          Assert.Equal({"cuenta1", "correo1", "2525"}, {texto(f, "txtContrasena").Text, texto(f, "txtMailContrasena").Text, texto(f, "txtPuerto").Text})
                          ' Loading an existing RFC disables its key field, so saving updates that
                          ' same record.
                          Assert.False(texto(f, "txtRfc").Enabled)
                          texto(f, "TxtTelefono").Text = "5550001111"
                          Dialogos.Campo(Of Button)(f, "btnAgregar").PerformClick()
                          Assert.Equal("", d.Todo())
                          Dim guardado As rfcBE = New rfcDAL().getRFCByRFC(rfc, conexion)
                          ' Reading the row back shows that the new telephone was saved and that
                          ' both passwords still decrypt to their original values after the save.
                          Assert.Equal({"5550001111", "correo1", "cuenta1"}, {guardado.Telefono, RijndaelSimple.desencriptaDefault(guardado.MailPassword), RijndaelSimple.desencriptaDefault(guardado.Contrasena)})
                      End Sub)
    End Sub

    <Fact>
    Public Sub SeAgregaUnRfcValidoSoloSiTieneSeries()
        Dim rfc As String = Dialogos.RfcNuevo()
        conForma(rfc, Sub(f, d)
                          texto(f, "txtContrasena").Text = "cuenta1"
                          ' These are two attempts before any series exists. "ABC12" is malformed
                          ' and draws the "RFC válido" message. The new RFC is well formed but has
                          ' no series and draws "no contiene series". After series A (folios 1–10)
                          ' is added, the third click saves with no message, so exactly two
                          ' messages are expected.
                          For Each intento As String In {"ABC12", rfc}
                              texto(f, "txtRfc").Text = intento
                              Dialogos.Campo(Of Button)(f, "btnAgregar").PerformClick()
                          Next
                          Call New serieDAL().registraSerieCFDI(New serieBE With {.rfcCont = rfc, .Serie = "A", .FolioInicial = 1, .FolioFinal = 10, .Esquema = "CFDI33"}, conexion, "/tmp")
                          Dialogos.Campo(Of Button)(f, "btnAgregar").PerformClick()
                          Assert.True(2 = d.Mensajes.Count, d.Todo())
                          Assert.Contains("RFC válido", d.Mensajes(0))
                          Assert.Contains("no contiene series", d.Mensajes(1))
                          ' The password typed on the form is stored encrypted and decrypts back
                          ' to "cuenta1".
                          Assert.Equal("cuenta1", RijndaelSimple.desencriptaDefault(New rfcDAL().getRFCByRFC(rfc, conexion).Contrasena))
                      End Sub)
    End Sub

    <Fact>
    Public Sub SeAgregaUnRegimenAlCatalogo()
        ' This is the test's own regime name, separate from the one conForma inserts. The outer
        ' Finally deletes it even if conForma fails.
        Dim regimen As String = "Régimen de prueba " & Guid.NewGuid().ToString("N")
        Try
            conForma("", Sub(f, d)
                             ' Drives the regime-adding controls in the order a user would: tick
                             ' the box, type the name, click save.
                             Dialogos.Campo(Of CheckBox)(f, "ChbARegimen").Checked = True
                             texto(f, "TxtARegimen").Text = regimen
                             Dialogos.Campo(Of Button)(f, "TxtGuardaRegimen").PerformClick()
                             Assert.Contains("Regimen almacenado correctamente", d.Todo())
                             ' The combo's items are regimenBE objects, so the new name is
                             ' searched among their Regimen values; finding it shows the catalogue
                             ' was reloaded after saving.
                             Assert.Contains(regimen, Dialogos.Campo(Of ComboBox)(f, "cmbRegimen").Items.Cast(Of regimenBE)().Select(Function(r) r.Regimen))
                         End Sub)
        Finally
            Dialogos.Sql("DELETE FROM regimen WHERE Regimen = @p0", regimen)
        End Try
    End Sub

    ' The backup service (stand-in, route RESGUARDOS) decides: an RFC it does not serve is saved without it.
    <Fact>
    Public Sub ElResguardoPdfSeActivaSoloSiElServicioAtiendeAlRfc()
        Dim rfc As String = Dialogos.RfcNuevo()
        ' The server is started before the RFC and the form, so the RESGUARDOS route answers when
        ' saving.
        ArrancaServidor()
        Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("cuenta1"), .MailPassword = RijndaelSimple.encriptaDefault("")}, conexion)
        conForma(rfc, Sub(f, d)
                          ' The first pass has the RFC not served: ticking backup and saving
                          ' leaves ResguardoPDF False and shows one refusal. The second pass comes
                          ' after the RFC is added as served: saving stores True with no message.
                          ' Hence exactly one message overall.
                          For Each atendido As Boolean In {False, True}
                              If atendido Then Control("RESGUARDOS/alta", rfc)
                              ' The record is reloaded on each pass so the form is editing this
                              ' RFC again before the checkbox is ticked.
                              dobleClic(f, rfc)
                              Dialogos.Campo(Of CheckBox)(f, "ChbResguardo").Checked = True
                              Dialogos.Campo(Of Button)(f, "btnAgregar").PerformClick()
                              Assert.Equal(atendido, New rfcDAL().getRFCByRFC(rfc, conexion).ResguardoPDF)
                          Next
                          Assert.True(1 = d.Mensajes.Count, d.Todo())
                          Assert.Contains("no puede ser activado", d.Mensajes(0))
                      End Sub)
        ' Removes the RFC from the backup service's served list after the second pass added it.
        Control("RESGUARDOS/baja", rfc)
    End Sub

End Class
