' Provides a dialog that either extends a folio series or releases unused folios from it, chosen
' by Agrega, which the caller sets together with SerieFolio, rfcFolio and Equipo before showing
' the form, since Load reads the series at once. Load fills the boxes from the series and asks the
' local stamping-service record whether adding should skip the remote series web service. Accept
' routes to the online add (remote CMSerie call, then local update), the local-only add, or the
' release (consistency re-check, remote call with a negative quantity, then update or delete). The
' colour of lblCantidad is the shared validation flag, set by txtCantidad_Leave and read by every
' action path.
Imports UtileriasBuzon
Imports System.Xml
Public Class frmAgregaFolios
#Region "variables"
    ''' <summary>
    ''' Final folio captured at load, used as the fixed base when txtFolioFinal is recomputed, so
    ''' edits do not accumulate: with 100, typing 25 shows 125 and then typing 30 shows 130, not
    ''' 155.
    ''' </summary>
    Private folioFinal As Integer = 0
    ''' <summary>
    ''' Set during Load when the stamping-service record's Clave is "FACTURADORWEB"; it sends adds
    ''' to the path that never calls the series web service.
    ''' </summary>
    Private _timbraFacWeb As Boolean = False
    Dim serie As serieBE
    Dim serieDal As New serieDAL
    Dim conexion As String = ConnString.getConnString()
    ''' <summary>
    ''' Settings path; Load strips "\bd" from it before liberaFolios passes it to getSerieById.
    ''' </summary>
    Dim ruta As String = My.Settings.ruta
    Dim rfc As rfcBE
    Dim _equipo As equipoBE
    ''' <summary>
    ''' Becomes True only after a successful add on either add path; liberaFolios never sets it.
    ''' </summary>
    Private _activado As Boolean = False
    ''' <summary>
    ''' True means add folios, False means release them; it is read by Load, Accept, and the
    ''' quantity box handlers.
    ''' </summary>
    Private _Agrega As Boolean = False
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Must be assigned before the form loads, because Load dereferences the series without a null
    ''' check.
    ''' </summary>
    Public Property SerieFolio() As serieBE
        Get
            Return serie
        End Get
        Set(ByVal value As serieBE)
            serie = value
        End Set
    End Property
    ''' <summary>
    ''' Supplies the RFC and encrypted password sent to the web service, and the RFC used when a
    ''' released series is deleted.
    ''' </summary>
    Public Property rfcFolio() As rfcBE
        Get
            Return rfc
        End Get
        Set(ByVal value As rfcBE)
            rfc = value
        End Set
    End Property
    ''' <summary>
    ''' Equipment data is sent only by the online add; the release sends empty strings in its place.
    ''' </summary>
    Public Property Equipo() As equipoBE
        Get
            Return _equipo
        End Get
        Set(ByVal value As equipoBE)
            _equipo = value
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller see, after the dialog closes, whether an add completed.
    ''' </summary>
    Public Property Activado() As Boolean
        Get
            Return _activado
        End Get
        Set(ByVal value As Boolean)
            _activado = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Show, since Load picks the title and visible fields from it.
    ''' </summary>
    Public Property Agrega() As Boolean
        Get
            Return _Agrega
        End Get
        Set(ByVal value As Boolean)
            _Agrega = value
        End Set
    End Property
#End Region
#Region "Metodos"
    Private Sub frmAgregaFolios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replace removes every occurrence, so a path like "C:\x\bd" becomes "C:\x".
        If (ruta.Contains("\bd")) Then
            ruta = ruta.Replace("\bd", "")
        End If
        txtFolioFinal.Text = serie.FolioFinal.ToString()
        folioFinal = serie.FolioFinal
        txtCantidad.Text = "0"
        txtFolioInicial.Text = serie.FolioInicial.ToString()
        txtSerie.Text = serie.Serie
        txtRFC.Text = serie.rfcCont
        ' Available folios are Cantidad minus Expedidos, e.g. 50 - 20 = 30; the release validation
        ' uses this box as its upper bound.
        TxtFoliosDisponibles.Text = (serie.Cantidad - serie.Expedidos).ToString
        TxtExpedidos.Text = serie.Expedidos.ToString
        ' Release mode shows the available and issued counts; add mode hides them because they do
        ' not limit an add.
        If Agrega = False Then
            TxtFoliosDisponibles.Visible = True
            LblFoliosDisponibles.Visible = True
            TxtExpedidos.Visible = True
            LblExpedidos.Visible = True
            Me.Text = "Bralador :: Liberar Folios"
        Else
            TxtFoliosDisponibles.Visible = False
            LblFoliosDisponibles.Visible = False
            TxtExpedidos.Visible = False
            LblExpedidos.Visible = False
            Me.Text = "Bralador :: Agregar Folios"
        End If
        'Aqui validamos si es una version sin internet
        Dim lstTimbradoresRemoto As timbreBE
        Dim timbradorDalRemoto As New timbradorDAL
        ' If there is no record, or its Clave is anything other than "FACTURADORWEB", adds go
        ' through the remote series service.
        lstTimbradoresRemoto = timbradorDalRemoto.getWs(conexion)
        If Not lstTimbradoresRemoto Is Nothing Then
            If lstTimbradoresRemoto.Clave = "FACTURADORWEB" Then
                _timbraFacWeb = True
            Else
                _timbraFacWeb = False
            End If
        Else
            _timbraFacWeb = False
        End If
    End Sub
    ''' <summary>
    ''' Registers the extended range with the remote series service, and only when its Result
    ''' element reports error="1" does it write the new Cantidad and FolioFinal locally, refresh
    ''' stamp history through activaOnline, and close.
    ''' </summary>
    Private Sub agregaFolios()
        Dim servidor As New Series.WSseriescertificados
        Dim xmlServidor As New XmlDocument
        Dim xmlLocal As New XmlDocument
        Dim serieDalLocal As New serieDAL
        Dim serieEditar As serieBE = serie
        Dim nombreSerie As String = ""
        Dim respuestaServidor As String = ""
        Dim rfcDal As New rfcDAL
        Dim rfcEnt As New rfcBE
        Dim rutaDal As New RutaDAL
        Dim rutasEntidad As New RutasBE
        Dim acti As New csActivacion
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Red means the quantity failed its last check in txtCantidad_Leave; Exit Sub inside
            ' Try still runs Finally, so the cursor is restored.
            If lblCantidad.ForeColor = Color.Red Then
                MessageBox.Show("La cantidad debe de ser mayor a 0 y debe ser numérico", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The lookup only proves the series' RFC is registered locally; the credentials
            ' actually sent come from the rfcFolio property.
            rfcEnt = rfcDal.getRFCByRFC(serie.rfcCont, conexion)
            If Not rfcEnt Is Nothing Then
                'Verificamos que en la tabla de Rutas hay insertada una con la instruccion "Series". Si hay la utilizamos y si no,
                'utilizamos el link statico que ya estaba.
                rutasEntidad = rutaDal.getRutaByNombre("Series", conexion)
                ' A "Series" row in the routes table overrides the built-in service URL.
                If Not rutasEntidad Is Nothing Then
                    servidor.Url = rutasEntidad.Url
                Else
                    servidor.Url = "https://series.example/cfdipac/server_WS/WSSerieCertif.php?wsdl"
                End If

                ' The stored password is decrypted only for this call; the range is sent as the
                ' box text, so txtFolioFinal already holds folioFinal plus the quantity.
                respuestaServidor = servidor.CMSerie(Me.rfc.Rfc, RijndaelSimple.desencriptaDefault(Me.rfc.Contrasena), _equipo.Clave, _equipo.Bralador, _
                                                    _equipo.Descripcion, serie.Serie, serie.noAprobacion.ToString, serie.anioAprobacion.ToString, _
                                                    txtFolioInicial.Text, txtFolioFinal.Text, txtCantidad.Text, serie.Expedidos.ToString, serie.noCertificado)
                ' A response that is not well-formed XML makes LoadXml throw, which the Catch
                ' below reports.
                xmlLocal.LoadXml(respuestaServidor)
                ' Without a Result element carrying an error attribute, the reply is treated as
                ' unreadable and nothing local changes.
                If Not xmlLocal.GetElementsByTagName("Result").Item(0) Is Nothing AndAlso Not xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                    ' The value "1" is treated as success; any other value shows the server's
                    ' status attribute instead.
                    If xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                        ' Cantidad is the inclusive size of the whole range: initial 1 and new
                        ' final 150 give 150 - 1 + 1 = 150.
                        serieEditar.Cantidad = CInt(txtFolioFinal.Text) - CInt(txtFolioInicial.Text) + 1
                        serieEditar.FolioFinal = CInt(txtFolioFinal.Text)
                        If serieDalLocal.actualizaSerieCFDI(serieEditar, serieEditar.Id, conexion) Then
                            MessageBox.Show("Serie actualizada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            'Actualizamos historial de timbres
                            acti.activaOnline(conexion)
                            _activado = True
                            Me.Close()
                            Me.Dispose()
                        Else
                            MessageBox.Show("No se pudo actualizar la serie, por favor contactesé con soporte técnico de Bralador")
                        End If
                    Else
                        MessageBox.Show("Se encontró un problema con su petición: " & vbNewLine & _
                                         xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value,
                                        "Error de certificado", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("No se encuentra el RFC registrado en el sistema: " & vbNewLine & _
                                "Por favor, debe registrarse en REGISTRO DE RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: " & vbNewLine & _
                            ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            servidor = Nothing
            xmlServidor = Nothing
            xmlLocal = Nothing
            serieDalLocal = Nothing
            serieEditar = Nothing
            nombreSerie = Nothing
            respuestaServidor = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Performs the same local update as agregaFolios without contacting the series service; Accept
    ''' chooses it when Load found the "FACTURADORWEB" record.
    ''' </summary>
    Private Sub agregaFoliosSinInternet()
        Dim serieEditar As serieBE = serie
        Dim rfcDal As New rfcDAL
        Dim rfcEnt As New rfcBE
        Dim acti As New csActivacion
        Me.Cursor = Cursors.WaitCursor
        Try
            If lblCantidad.ForeColor = Color.Red Then
                MessageBox.Show("La cantidad debe de ser mayor a 0 y debe ser numérico", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            rfcEnt = rfcDal.getRFCByRFC(serie.rfcCont, conexion)
            If Not rfcEnt Is Nothing Then

                ' Same inclusive range formula as the online add, e.g. 1 to 150 gives 150.
                serieEditar.Cantidad = CInt(txtFolioFinal.Text) - CInt(txtFolioInicial.Text) + 1
                serieEditar.FolioFinal = CInt(txtFolioFinal.Text)
                ' Uses the form-level serieDal rather than a local instance.
                If serieDal.actualizaSerieCFDI(serieEditar, serieEditar.Id, conexion) Then
                    MessageBox.Show("Serie actualizada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    'Actualizamos historial de timbres
                    acti.activaOnline(conexion)
                    _activado = True
                    Me.Close()
                    Me.Dispose()
                Else
                    MessageBox.Show("No se pudo actualizar la serie, por favor contactesé con soporte técnico de Bralador")
                End If

            Else
                MessageBox.Show("No se encuentra el RFC registrado en el sistema: " & vbNewLine & _
                                "Por favor, debe registrarse en REGISTRO DE RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: " & vbNewLine & _
                            ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            serieEditar = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Add mode chooses the local-only or online add by the flag set in Load; release mode always
    ''' goes through liberaFolios.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If Agrega Then
            If (_timbraFacWeb) Then
                agregaFoliosSinInternet()
            Else
                agregaFolios()
            End If
        Else
            liberaFolios()
        End If

    End Sub
    ''' <summary>
    ''' Releases unused folios: it re-reads the series by Id and continues only if five counters
    ''' still match the values the form opened with, then validates, calls the service with a
    ''' negative quantity, and shrinks or deletes the local series.
    ''' </summary>
    Private Sub liberaFolios()
        Dim servidor As New Series.WSseriescertificados
        Dim xmlServidor As New XmlDocument
        Dim xmlLocal As New XmlDocument
        Dim serieDalLocal As New serieDAL
        Dim serieEditar As serieBE = serie
        Dim nombreSerie As String = ""
        Dim respuestaServidor As String = ""
        Dim rfcDal As New rfcDAL
        Dim rfcEnt As New rfcBE
        Dim rutaDal As New RutaDAL
        Dim rutasEntidad As New RutasBE
        Dim acti As New csActivacion
        Dim serieA As New serieBE
        Try
            serieA = serieDalLocal.getSerieById(conexion, serie.Id.ToString, ruta)
            ' Any mismatch means the stored series changed while the dialog was open, so the form
            ' refuses to act and closes.
            If serie.FolioInicial = serieA.FolioInicial And
               serie.FolioFinal = serieA.FolioFinal And
               serie.Cantidad = serieA.Cantidad And
               serie.Expedidos = serieA.Expedidos And
               serie.FolioSig = serieA.FolioSig Then
                ' Runs the quantity check again because the button can be pressed without the box
                ' having been validated for its current text.
                If validaInformacion() Then

                    rfcEnt = rfcDal.getRFCByRFC(serie.rfcCont, conexion)
                    If Not rfcEnt Is Nothing Then
                        'Verificamos que en la tabla de Rutas hay insertada una con la instruccion "Series". Si hay la utilizamos y si no,
                        'utilizamos el link statico que ya estaba.
                        rutasEntidad = rutaDal.getRutaByNombre("Series", conexion)
                        If Not rutasEntidad Is Nothing Then
                            servidor.Url = rutasEntidad.Url
                        Else
                            servidor.Url = "https://series.example/cfdipac/server_WS/WSSerieCertif.php?wsdl"
                        End If

                        ' The release sends the original range and the quantity prefixed with "-",
                        ' e.g. "-10", with the equipment and certificate fields left empty.
                        respuestaServidor = servidor.CMSerie(Me.rfc.Rfc, RijndaelSimple.desencriptaDefault(Me.rfc.Contrasena), "", "", _
                                                            "", serie.Serie, serie.noAprobacion, serie.anioAprobacion.ToString, serie.FolioInicial.ToString, _
                                                            serie.FolioFinal.ToString, "-" & txtCantidad.Text, "", "")
                        xmlLocal.LoadXml(respuestaServidor)
                        If Not xmlLocal.GetElementsByTagName("Result").Item(0) Is Nothing AndAlso Not xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                            If xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                                ' Both counters drop by the released amount: Cantidad 100 and
                                ' FolioFinal 100 with 10 released become 90 and 90.
                                serieEditar.Cantidad = serie.Cantidad - Convert.ToInt32(txtCantidad.Text)
                                serieEditar.FolioFinal = serie.FolioFinal - Convert.ToInt32(txtCantidad.Text)
                                ' A range left empty is deleted instead of updated: initial 91,
                                ' final 100, release 10 gives final 90, which is below 91.
                                If serieEditar.FolioFinal = 0 Or serieEditar.FolioFinal < serieEditar.FolioInicial Then
                                    If serieDalLocal.EliminaSerieLib(serie.Id, rfc.Rfc, conexion) Then
                                        MessageBox.Show("Serie eliminada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Me.Close()
                                        Me.Dispose()
                                    Else
                                        MessageBox.Show("No se pudo actualizar la serie, por favor contactesé con soporte técnico de Bralador")
                                    End If
                                Else
                                    If serieDalLocal.actualizaSerieLib(serieEditar, conexion) Then
                                        MessageBox.Show("Serie actualizada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Me.Close()
                                        Me.Dispose()
                                    Else
                                        MessageBox.Show("No se pudo actualizar la serie, por favor contactesé con soporte técnico de Bralador")
                                    End If
                                End If
                            Else
                                MessageBox.Show("Se encontró un problema con su petición: " & vbNewLine & _
                                                 xmlLocal.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value,
                                                "Error de certificado", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else
                        MessageBox.Show("No se encuentra el RFC registrado en el sistema: " & vbNewLine & _
                                        "Por favor, debe registrarse en REGISTRO DE RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                End If
            Else
                MessageBox.Show("No se puede realizar la operación porque se encontraron inconsistencias, por favor antes de volver a intentarlo detenga su servicio ServicioConnBralador en su ventana de servicios.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The inconsistency path closes without Dispose, unlike the success paths.
                Me.Close()
            End If

        Catch ex As Exception
            ' Errors leave the form open so the user can retry after reading the message.
            MessageBox.Show("Ocurrió un error al guardar la serie: " & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Re-runs the Leave validation so the label colour matches the current text, then turns a red
    ''' label into one message chosen by the text; it returns True only when the label is not red.
    ''' </summary>
    Private Function validaInformacion() As Boolean
        Dim MsgError As String = ""

        txtCantidad.Focus()

        ' Focus alone does not raise Leave here, so the handler is called directly to refresh the
        ' flag.
        txtCantidad_Leave(txtCantidad, New EventArgs())

        If lblCantidad.ForeColor = Color.Red Then
            If txtCantidad.Text.Trim = "" Then
                MsgError &= "Indique la Cantidad de Créditos a Liberar." & vbCrLf
            ElseIf txtCantidad.Text.Trim = "0" Then
                MsgError &= "La cantidad debe ser mayor a 0." & vbCrLf
            Else
                ' Every other red state falls here, including a quantity above the available
                ' count.
                MsgError &= "Debe indicar una Cantidad menor a la Cantidad de Folios Disponibles." & vbCrLf
            End If
        End If

        If MsgError = "" Then
            Return True
        Else

            MessageBox.Show("Se encontraron los siguientes errores: " & vbNewLine & _
                            MsgError, "Errores", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function
    ''' <summary>
    ''' Sets lblCantidad's colour as the validation flag. Add mode accepts any positive number and
    ''' recomputes the final folio; release mode trims the text and accepts 1 up to the available
    ''' count, so with 30 available, 30 is blue and 31 is red.
    ''' </summary>
    Private Sub txtCantidad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCantidad.Leave
        If Agrega Then
            If IsNumeric(txtCantidad.Text) Then
                If Convert.ToInt32(txtCantidad.Text) > 0 Then
                    lblCantidad.ForeColor = Color.SteelBlue
                    txtFolioFinal.Text = Convert.ToString(folioFinal + CInt(txtCantidad.Text))
                Else
                    lblCantidad.ForeColor = Color.Red
                End If
            Else
                lblCantidad.ForeColor = Color.Red
            End If
        Else
            ' Trimming writes back to the box, which raises TextChanged and refreshes the preview.
            txtCantidad.Text = txtCantidad.Text.Trim
            If txtCantidad.Text = "" Then
                lblCantidad.ForeColor = Color.Red
            ElseIf IsNumeric(txtCantidad.Text) Then
                If Convert.ToInt32(txtCantidad.Text) > 0 Then
                    If Convert.ToInt32(txtCantidad.Text) > Convert.ToInt32(TxtFoliosDisponibles.Text) Then
                        lblCantidad.ForeColor = Color.Red
                    Else
                        lblCantidad.ForeColor = Color.SteelBlue
                    End If
                Else
                    lblCantidad.ForeColor = Color.Red
                End If
            Else
                lblCantidad.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Live preview of the new final folio from the load-time base: adding 10 to 100 shows 110,
    ''' releasing 10 shows 90; non-numeric text leaves the preview unchanged.
    ''' </summary>
    Private Sub txtCantidad_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCantidad.TextChanged
        If Agrega Then
            If IsNumeric(txtCantidad.Text) Then
                txtFolioFinal.Text = Convert.ToString(folioFinal + CInt(txtCantidad.Text))
            End If
        Else
            If IsNumeric(txtCantidad.Text) Then
                txtFolioFinal.Text = Convert.ToString(folioFinal - CInt(txtCantidad.Text))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing here leaves Activado False, so the caller sees no change.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the key code for a digit, backspace (8) or Enter (13), and 0 for anything else;
    ''' UCase has no effect on these accepted characters.
    ''' </summary>
    Public Function SoloNumeros(ByVal KeyAscii As Integer) As Integer
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If InStr("1234567890", Chr(KeyAscii)) = 0 Then
            SoloNumeros = 0
        Else
            SoloNumeros = KeyAscii
        End If

        If KeyAscii = 8 Then 'BACKSPACE
            SoloNumeros = KeyAscii
        End If
        If KeyAscii = 13 Then 'ENTER
            SoloNumeros = KeyAscii
        End If
    End Function

    ''' <summary>
    ''' Blocks typed keys that SoloNumeros maps to 0; pasted text does not raise KeyPress, so the
    ''' Leave check is still needed.
    ''' </summary>
    Private Sub txtCantidad_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCantidad.KeyPress
        Dim tecleado As Short
        tecleado = Asc(e.KeyChar)

        tecleado = SoloNumeros(tecleado)

        If tecleado = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

End Class
