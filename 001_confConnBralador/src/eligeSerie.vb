' Collects and checks the data for an invoicing series: RFC, series letters, folio range, approval
' data, certificate, key and password. It then either registers a new series or replaces the
' certificate files of an existing one. The Serie property picks the mode: when it is Nothing the
' form registers a new series; otherwise it shows that series, locks most fields and only updates
' its certificate. Label colors hold the validation state. Each Leave handler paints its label red
' or SteelBlue, and validaInformacion re-runs the handlers and reads the colors back. Saving
' checks fields, then certificate and key, then duplicates, and finally copies the files under
' ruta\Cert and writes through serieDAL, in some cases after the series web service accepts the
' request.
Imports System.IO
Imports System.Xml
Imports UtileriasBuzon


''' <summary>
''' Callers set Serie (Nothing for a new series) before showing the form. Outside web-invoicing mode
''' they also set Equipo for a new series. Activado tells them afterwards whether a new series was
''' registered.
''' </summary>
Public Class eligeSerie
    ''' <summary>
    ''' When True, an existing series is updated offline without checking for an internet
    ''' connection.
    ''' </summary>
    Public esDemo As Boolean
    Dim folioFinal As Integer = 0
    ''' <summary>
    ''' Starts as a new serieBE, so the new-series path in Load and btnGuardar_Click runs only if
    ''' the caller sets Serie to Nothing first.
    ''' </summary>
    Private _serie As New serieBE
    ''' <summary>
    ''' Set in Load from the configured stamping service. When True, saves skip the series web
    ''' service and the Sucursal box is shown and stored.
    ''' </summary>
    Private _timbraFacWeb As Boolean = False

    ''' <summary>
    ''' Base folder; certificate and key copies are written to its Cert subfolder.
    ''' </summary>
    Public ruta As String = My.Settings.ruta
    Private conexion As String = ConnString.getConnString()

    Public Property Serie() As serieBE
        Get
            Return Me._serie
        End Get
        Set(ByVal valor As serieBE)
            Me._serie = valor
        End Set
    End Property

    Public Property Equipo() As equipoBE
        Get
            Return _equipo
        End Get
        Set(ByVal value As equipoBE)
            _equipo = value
        End Set
    End Property
    Private _equipo As equipoBE

    Private _activado As Boolean = False
    ''' <summary>
    ''' Becomes True only after a new series has been registered; updating an existing series leaves
    ''' it False.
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
    ''' Each Leave handler is called directly so the labels reflect the current text, even for
    ''' fields the user never left. A red label is then read back as the error flag. Messages
    ''' accumulate so the user sees every failing field at once, and True is returned only when none
    ''' failed.
    ''' </summary>
    Private Function validaInformacion() As Boolean
        txtSerie.Focus()
        Dim mensaje As String = ""
        'Valida Serie
        txtSerie_Leave(txtSerie, New EventArgs)
        If (lblSerie.ForeColor = Color.Red) Then
            mensaje = mensaje & "El RFC está registrado como CFD por lo que la serie puede ser hasta de 10 caractéres alfabéticos" & vbCrLf
        End If

        'Valida Folio Final
        txtFolioFinal_Leave(txtFolioFinal, New EventArgs)
        ' Folio final is checked before folio inicial because txtFolioFinal_Leave can paint both
        ' labels blue. The inicial check that follows reapplies its stricter rule that the initial
        ' folio exceed zero, e.g. 0 to 50 ends with the inicial label red.
        If (lblFolioFinal.ForeColor = Color.Red) Then
            mensaje = mensaje & "El folio final debe ser numérico y mayor al folio inicial." & vbCrLf
        End If

        'valida Folio Inicial()
        txtFolioInicial_Leave(txtFolioInicial, New EventArgs)
        If (lblFolioInicial.ForeColor = Color.Red) Then
            mensaje = mensaje & "El folio inicial debe ser numérico, mayor a 0 y menor al folio final." & vbCrLf
        End If

        'valida Año de aprobacion
        txtAnioAprobacion_Leave(txtAnioAprobacion, New EventArgs)
        If (lblAnioAprobacion.ForeColor = Color.Red) Then
            mensaje = mensaje & "El año de aprobación debe ser numérico, en caso de ser CFDI ingresar 0." & vbCrLf
        End If

        'Valida No de aprobación
        txtNoAprobacion_Leave(txtNoAprobacion, New EventArgs)
        If (lblNoAprobacion.ForeColor = Color.Red) Then
            mensaje = mensaje & "El No. de aprobación debe ser numérico" & vbCrLf
        End If
        'Valida Certificado
        txtCert_Leave(txtCert, New EventArgs)
        If (lblCert.ForeColor = Color.Red) Then
            mensaje = mensaje & "Seleccione el Certificado de Sello del CFD." & vbCrLf
        End If
        'Valida Llave
        txtKey_Leave(txtKey, New EventArgs)
        If (lblKey.ForeColor = Color.Red) Then
            mensaje = mensaje & "Seleccione la Llave del CFD a emitir." & vbCrLf
        End If
        'Valida Contraseña
        txtPassword_Leave(txtPwd, New EventArgs)
        If (lblPwd.ForeColor = Color.Red) Then
            mensaje = mensaje & "Indique la Contraseña." & vbCrLf
        End If

        If mensaje = "" Then
            Return True
        Else
            ' Every message is shown in one box, and on False the caller stops before the
            ' certificate checks.
            MessageBox.Show("SE ENCONTRARON LOS SIGUIENTES ERRORES: " & vbCrLf & mensaje, "Errores", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function
    'validaciones
    Private Sub txtCert_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCert.Leave
        ' Trimming writes back into the box, so later path checks, certificate reads and file
        ' copies all use the trimmed path.
        txtCert.Text = txtCert.Text.Trim
        If txtCert.Text = "" Then
            lblCert.ForeColor = Color.Red
            Exit Sub
        End If
        Dim ruta As String = txtCert.Text
        ' Passes the expected CER type with the path. Blue means the validator accepted it; the
        ' empty case was already caught above, so the validator never gets an empty path.
        If (csValidaciones.valida_archivoExiste(ruta, "CER")) Then
            lblCert.ForeColor = Color.SteelBlue
        Else
            lblCert.ForeColor = Color.Red
        End If
    End Sub

    Private Sub txtKey_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey.Leave
        txtKey.Text = txtKey.Text.Trim
        If txtKey.Text = "" Then
            lblKey.ForeColor = Color.Red
            Exit Sub
        End If

        Dim ruta As String = txtKey.Text
        If (csValidaciones.valida_archivoExiste(ruta, "KEY")) Then
            lblKey.ForeColor = Color.SteelBlue
        Else
            lblKey.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Only emptiness is checked here; whether the password opens the key is decided later in
    ''' validaCertificado.
    ''' </summary>
    Private Sub txtPassword_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.Leave
        If txtPwd.Text = "" Then
            lblPwd.ForeColor = Color.Red
        Else
            lblPwd.ForeColor = Color.SteelBlue
        End If
    End Sub
    ''' <summary>
    ''' With no Serie, the combo is bound to the RFC list from the database, with rfcCont as both
    ''' value and text. With a Serie, the combo holds only that RFC, disabled, and the fields show
    ''' the stored series data.
    ''' </summary>
    Private Sub eligeSerie_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If (_serie Is Nothing) Then
            Dim sDal As New serieDAL
            cmbRfc.DataSource = sDal.getRfcForCombo(conexion)
            cmbRfc.ValueMember = "rfcCont"
            cmbRfc.DisplayMember = "rfcCont"
        Else
            'Llenar campos de acuerdo a la serie nueva
            cmbRfc.Items.Add(_serie.rfcCont)
            ' Items are added directly rather than bound, so code running in this mode reads
            ' cmbRfc.SelectedItem instead of SelectedValue.
            cmbRfc.SelectedIndex = 0
            cmbRfc.Enabled = False
            txtSerie.Text = _serie.Serie
            txtCantidad.Text = _serie.Cantidad.ToString
            txtFolioInicial.Text = _serie.FolioInicial.ToString
            txtFolioFinal.Text = _serie.FolioFinal.ToString
            txtCert.Text = _serie.rutaCert
            txtKey.Text = _serie.rutaKey
            txtPwd.Text = _serie.pwd
            txtSucursal.Text = _serie.Sucursal
            ' Approval number and year are filled only for the CFD and CFD22 schemes; for other
            ' schemes those boxes keep whatever they had.
            If _serie.Esquema = "CFD" Or _serie.Esquema = "CFD22" Then
                txtNoAprobacion.Text = _serie.noAprobacion
                txtAnioAprobacion.Text = _serie.anioAprobacion.ToString
            End If
            ' Locking runs after filling so the values stay visible. Of the fields filled here,
            ' only the password and sucursal boxes remain editable.
            bloqueaControles()
        End If

        ' Runs in both modes. The stamping service configured in the database decides
        ' _timbraFacWeb, and a missing configuration falls back to False.
        Dim mTDal As New timbradorDAL
        Dim ws As timbreBE = mTDal.getWs(conexion)
        If ws IsNot Nothing Then
            If ws.Clave = "FACTURADORWEB" Then
                _timbraFacWeb = True
                txtSucursal.Visible = True
                lblSucursal.Visible = True
            Else
                _timbraFacWeb = False
            End If

        Else
            _timbraFacWeb = False
        End If
    End Sub
    Private Sub bloqueaControles()
        txtCantidad.Enabled = False
        txtCert.Enabled = False
        txtFolioFinal.Enabled = False
        txtFolioInicial.Enabled = False
        txtKey.Enabled = False

        ' For CFD and CFD22 series the approval boxes are shown but disabled; for other schemes
        ' they are hidden. Hiding them also switches txtSerie_Leave and txtAnioAprobacion_Leave to
        ' their relaxed rules.
        If Not _serie Is Nothing Then
            If _serie.Esquema = "CFD" Or _serie.Esquema = "CFD22" Then
                txtNoAprobacion.Enabled = False
                txtAnioAprobacion.Enabled = False
                txtNoAprobacion.Visible = True
                txtAnioAprobacion.Visible = True
                lblAnioAprobacion.Visible = True
                lblNoAprobacion.Visible = True
            Else
                txtNoAprobacion.Visible = False
                txtAnioAprobacion.Visible = False
                lblAnioAprobacion.Visible = False
                lblNoAprobacion.Visible = False
            End If

        End If

        txtSerie.Enabled = False
    End Sub

    ''' <summary>
    ''' A series counts as a duplicate only when serie, approval number and approval year all match.
    ''' On success mensaje is overwritten with the scheme of the first registered series, and that
    ''' value becomes the Esquema of the new one. An RFC with no series yet leaves it empty.
    ''' </summary>
    Private Function validaSeries(ByRef mensaje As String, ByVal rfc As String) As Boolean
        Dim listaSeries As New List(Of serieBE)
        validaSeries = True
        Dim sDal As New serieDAL
        Try
            listaSeries = sDal.getSeriesByRfc(rfc, conexion, ruta)
            For Each serieRegistrada As serieBE In listaSeries
                ' The loop continues after a match, but the flag stays False. Convert.ToInt16 on
                ' the year box throws for text outside the Int16 range, and the Catch turns that
                ' into a False result carrying the exception message.
                If serieRegistrada.Serie = txtSerie.Text.Trim And serieRegistrada.noAprobacion = txtNoAprobacion.Text And serieRegistrada.anioAprobacion = Convert.ToInt16(txtAnioAprobacion.Text) Then
                    mensaje = "Error al intentar registrar las series: Serie ya registrada, solo puede tener incrementos en folios"
                    validaSeries = False
                End If
            Next
            If validaSeries AndAlso listaSeries.Count > 0 Then
                mensaje = listaSeries(0).Esquema
            End If
            Return validaSeries
        Catch ex As Exception
            mensaje = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs every certificate check and collects all failures into one warning, so a single click
    ''' reports them together. noCert receives the certificate serial number before any check, so it
    ''' is filled even when validation fails; the caller only uses it after a True result.
    ''' </summary>
    Private Function validaCertificado(ByRef noCert As String, ByVal rfc As String) As Boolean
        Dim mensajeGen As String = ""
        Dim NoSerie As String
        Dim rutaCer As String = Me.txtCert.Text
        Dim ruta_key As String = Me.txtKey.Text

        'Obtiene Numero de Serie
        NoSerie = Me.txtCert.Text
        'Se obtiene el número de Serie
        NoSerie = csUtilsCertificados.getSerieCertificado(rutaCer)
        noCert = NoSerie
        mensajeGen = ""

        If NoSerie = "" Then mensajeGen = mensajeGen & "No es posible obtener el Número de Certificado." & vbCrLf

        If Not csUtilsCertificados.esCertificadoVigente(rutaCer) Then mensajeGen = mensajeGen & "El Certificado proporcionado no es vigente." & vbCrLf
        ' A 13-character RFC accepts any certificate that esFIELoCSD approves; any other length
        ' must pass esCsd.
        If rfc.Length = 13 Then
            If Not csUtilsCertificados.esFIELoCSD(rutaCer) Then
                mensajeGen = mensajeGen & "El Certificado proporcionado corresponde a una FIEL ni a un CSD." & vbCrLf
            End If
        Else
            If Not csUtilsCertificados.esCsd(rutaCer) Then
                mensajeGen = mensajeGen & "El Certificado proporcionado corresponde a una FIEL no a un CSD." & vbCrLf
            End If
        End If

        If Not csUtilsCertificados.esCertificadoContribuyente(rutaCer, rfc) Then mensajeGen = mensajeGen & "El Certificado no pertenece al Contribuyente " & rfc & "." & vbCrLf
        ' Both key checks pass 0 as an extra argument and use the password exactly as typed in
        ' txtPwd, before any encryption.
        If Not csUtilsCertificados.esPasswordCorrecto(ruta_key, txtPwd.Text, rfc, 0) Then mensajeGen = mensajeGen & "La contraseña no corresponde a la llave privada (KEY)." & vbCrLf
        If Not csUtilsCertificados.esKeyDeCert(txtCert.Text, txtKey.Text, 0, Me.txtPwd.Text) Then mensajeGen = mensajeGen & "El Certificado no corresponde a la Llave privada (KEY)." & vbCrLf
        If mensajeGen = "" Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores:" & vbCrLf & mensajeGen, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Leave is re-run even after Cancel, so the label color matches whatever path is in the box.
    ''' </summary>
    Private Sub btnCer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCer.Click
        'Carga los certificados
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog
        openFileDialog1.Title = "Certificado del Sello de CFDI"
        openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        openFileDialog1.Filter = "Certificado del Sello de CFDI | *.cer"
        openFileDialog1.Multiselect = False

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            txtCert.Text = openFileDialog1.FileName
        End If
        txtCert_Leave(txtCert, New EventArgs)
    End Sub

    Private Sub btnKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKey.Click
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog
        openFileDialog1.Title = "Llave del Sello de CFDI"
        openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        openFileDialog1.Filter = "Llave del Sello de CFDI | *.key"
        openFileDialog1.Multiselect = False

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            txtKey.Text = openFileDialog1.FileName
        End If
        txtKey_Leave(txtKey, New EventArgs)
    End Sub

    ''' <summary>
    ''' Updates an existing series online. The series web service receives the new certificate
    ''' number first. Only a Result element whose error attribute is "1" lets the files be copied
    ''' and the row updated; any other value shows the status attribute and leaves the series
    ''' untouched.
    ''' </summary>
    Private Sub actualizaSerieConInternet(ByVal noCert As String)
        Dim sDal As New serieDAL
        ' The 14-digit timestamp suffix gives the copies a new file name on each save made in a
        ' different second. For example, series ABC becomes ABC plus the stamp, with .cer and .key
        ' extensions.
        Dim nombreSerie As String = txtSerie.Text & DateTime.Now.ToString("yyyyMMddHHmmss")
        Dim wsS As New Series.WSseriescertificados
        Dim xmlResp As New XmlDocument
        Dim respuesta As String = ""

        Dim rfcObj As rfcBE
        Dim dalRfc As rfcDAL
        rfcObj = New rfcBE
        dalRfc = New rfcDAL

        Dim RutaBE As New RutasBE
        Dim RutaDAL As New RutaDAL
        Try
            ' A route row named SERIES in the database supplies the service URL; without it a
            ' fixed default is used.
            RutaBE = RutaDAL.getRutaByNombre("SERIES", conexion)
            'Procesos para Commit de Series con Internet
            If RutaBE IsNot Nothing Then
                wsS.Url = RutaBE.Url
            Else
                wsS.Url = "http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php?wsdldl"
            End If

            ' SelectedItem is used because in this mode the combo items were added directly,
            ' without a ValueMember binding.
            rfcObj = dalRfc.getRFCByRFC(cmbRfc.SelectedItem.ToString, conexion)
            If rfcObj IsNot Nothing Then
                ' The stored RFC password is decrypted for the call. The series letters and
                ' approval number come from the loaded series, not from the form.
                respuesta = wsS.modCertifSerie(rfcObj.Rfc, RijndaelSimple.desencriptaDefault(rfcObj.Contrasena), _serie.Serie, noCert, _serie.noAprobacion)
                xmlResp.LoadXml(respuesta)

                ' A response without a Result element, or without its error attribute, counts as
                ' malformed and stops the update before any file or row is written.
                If xmlResp.GetElementsByTagName("Result").Item(0) Is Nothing OrElse xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                    MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                respuesta = ""
                If xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                    ' The Serie paths are set to the new destinations before the comparisons
                    ' below, so a copy is skipped only when the chosen file already is that
                    ' destination.
                    Serie.rutaCert = ruta & "\Cert\" & nombreSerie & ".cer"
                    Serie.rutaKey = ruta & "\Cert\" & nombreSerie & ".key"
                    Serie.pwd = txtPwd.Text
                    Serie.noCertificado = noCert
                    If Not (Directory.Exists(ruta & "\Cert\")) Then
                        Directory.CreateDirectory(ruta & "\Cert\")
                    End If
                    If txtCert.Text.ToUpper <> _serie.rutaCert.ToUpper Then
                        File.Copy(txtCert.Text, ruta & "\Cert\" & nombreSerie & ".cer", True)
                    End If
                    If txtKey.Text.ToUpper <> _serie.rutaKey.ToUpper Then
                        File.Copy(txtKey.Text, ruta & "\Cert\" & nombreSerie & ".key", True)
                    End If

                    ' The form closes only when the DAL reports success; on False it stays open
                    ' without a message.
                    If sDal.actualizaSerieNuevo(_serie, conexion) Then
                        MessageBox.Show("Serie actualizada de forma correcta", "Proceso exitoso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Me.Dispose()
                    End If
                Else
                    MessageBox.Show("Se encontró un problema con su petición: " & vbCrLf & xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                MessageBox.Show("No se encuentra el RFC registrado en el sistema: " & vbCrLf & "Por favor, debe registrarse en REGISTRO DE RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un problema al actualizar la serie: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Offline variant of the certificate update. It does the same file copying and DAL update as
    ''' actualizaSerieConInternet but never calls the series web service.
    ''' </summary>
    Private Sub actualizaSerieSinInternet(ByVal noCert As String)
        Dim sDal As New serieDAL
        Dim nombreSerie As String = txtSerie.Text & DateTime.Now.ToString("yyyyMMddHHmmss")
        Dim xmlResp As New XmlDocument
        Dim respuesta As String = ""

        Dim rfcObj As rfcBE
        Dim dalRfc As rfcDAL
        rfcObj = New rfcBE
        dalRfc = New rfcDAL
        Try

            Serie.rutaCert = ruta & "\Cert\" & nombreSerie & ".cer"
            Serie.rutaKey = ruta & "\Cert\" & nombreSerie & ".key"
            Serie.pwd = txtPwd.Text
            Serie.noCertificado = noCert
            ' The sucursal is taken from the form only in web-invoicing mode, where its box is
            ' visible.
            If _timbraFacWeb Then
                Serie.Sucursal = txtSucursal.Text.Trim
            End If

            If Not (Directory.Exists(ruta & "\Cert\")) Then
                Directory.CreateDirectory(ruta & "\Cert\")
            End If
            If txtCert.Text.ToUpper <> _serie.rutaCert.ToUpper Then
                File.Copy(txtCert.Text, ruta & "\Cert\" & nombreSerie & ".cer", True)
            End If
            If txtKey.Text.ToUpper <> _serie.rutaKey.ToUpper Then
                File.Copy(txtKey.Text, ruta & "\Cert\" & nombreSerie & ".key", True)
            End If

            If sDal.actualizaSerieNuevo(_serie, conexion) Then
                MessageBox.Show("Serie actualizada de forma correcta", "Proceso exitoso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un problema al actualizar la serie: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    ''' <summary>
    ''' Registers a new series online. The series web service receives the RFC credentials, the
    ''' Equipo data and the form fields. Only a Result error attribute of "1" leads to copying the
    ''' files, saving the series and activating online. mensaje carries the scheme returned by
    ''' validaSeries, which decides whether approval data is stored.
    ''' </summary>
    Private Sub altaSerieConIntenert(ByVal mensaje As String, ByVal noCert As String)
        Dim cieldo As New csActivacion
        Dim strCMSerie As String = ""
        Dim rfcObj As rfcBE
        Dim dalRfc As rfcDAL
        Dim RutaBE As New RutasBE
        Dim RutaDAL As New RutaDAL
        Dim ws As New Series.WSseriescertificados

        Dim xmlRespuesta As New XmlDocument
        rfcObj = New rfcBE
        dalRfc = New rfcDAL

        Dim xmlResp As New XmlDocument
        Dim sBe As New serieBE
        Dim sDal As New serieDAL
        Dim nombreSerie As String = txtSerie.Text & DateTime.Now.ToString("yyyyMMddHHmmss")
        Dim respuesta As String = ""

        Try
            RutaBE = RutaDAL.getRutaByNombre("SERIES", conexion)
            'Procesos para Commit de Series con Internet
            If RutaBE IsNot Nothing Then
                ws.Url = RutaBE.Url
            Else
                ws.Url = "http://192.168.16.101/cfdipac/server_WS/WSSerieCertif.php?wsdldl"
            End If

            strCMSerie = ""
            rfcObj = dalRfc.getRFCByRFC(cmbRfc.SelectedValue.ToString, conexion)
            If rfcObj IsNot Nothing Then
                strCMSerie = ""
                ' Equipo must have been set by the caller; if it is Nothing, this line raises and
                ' the Catch shows the message. Folios and quantity are sent as the typed text.
                strCMSerie = ws.CMSerie(rfcObj.Rfc, RijndaelSimple.desencriptaDefault(rfcObj.Contrasena), _equipo.Clave, _equipo.Bralador, _equipo.Descripcion, txtSerie.Text.Trim, txtNoAprobacion.Text, txtAnioAprobacion.Text, txtFolioInicial.Text, txtFolioFinal.Text, txtCantidad.Text, "0", noCert)
                xmlResp.LoadXml(strCMSerie)

                If xmlResp.GetElementsByTagName("Result").Item(0) Is Nothing OrElse xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                    MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' Files are copied before the series row is written. If a copy throws, the Catch
                ' shows the error and nothing is registered.
                If xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                    If Not (Directory.Exists(ruta & "\Cert\")) Then
                        Directory.CreateDirectory(ruta & "\Cert\")
                    End If
                    If txtCert.Text.ToUpper <> sBe.rutaCert.ToUpper Then
                        File.Copy(txtCert.Text, ruta & "\Cert\" & nombreSerie & ".cer", True)
                    End If
                    If txtKey.Text.ToUpper <> sBe.rutaKey.ToUpper Then
                        File.Copy(txtKey.Text, ruta & "\Cert\" & nombreSerie & ".key", True)
                    End If

                    'Agregamos datos a la serie
                    sBe.rutaCert = ruta & "\Cert\" & nombreSerie & ".cer"
                    sBe.rutaKey = ruta & "\Cert\" & nombreSerie & ".key"
                    ' The password is stored encrypted with RijndaelSimple.encriptaDefault.
                    sBe.pwd = RijndaelSimple.encriptaDefault(txtPwd.Text)
                    sBe.FolioInicial = CInt(txtFolioInicial.Text)
                    sBe.FolioFinal = CInt(txtFolioFinal.Text)
                    ' The next folio to use starts at the first folio of the range.
                    sBe.FolioSig = CInt(txtFolioInicial.Text)
                    sBe.rfcCont = cmbRfc.SelectedValue.ToString
                    sBe.Esquema = mensaje
                    sBe.StatusAutoriza = "A"
                    sBe.Serie = txtSerie.Text.Trim
                    sBe.idEmpresa = 1
                    sBe.Cantidad = CInt(txtCantidad.Text)
                    sBe.noCertificado = noCert
                    ' CFDI and CFDI32 series carry no approval data, so year and number are stored
                    ' as zero regardless of the hidden boxes. Other schemes take the typed values,
                    ' and a year outside Int16 throws into the Catch.
                    If (mensaje = "CFDI") Or (mensaje = "CFDI32") Then
                        sBe.anioAprobacion = 0
                        sBe.noAprobacion = "0"
                    Else
                        sBe.anioAprobacion = Convert.ToInt16(txtAnioAprobacion.Text)
                        sBe.noAprobacion = txtNoAprobacion.Text
                    End If

                    ' The DAL's text result is shown as it is; activation and closing follow
                    ' whatever that text says.
                    respuesta = sDal.registraSerieCFDI(sBe, conexion, ruta)
                    MessageBox.Show("Se encontró la siguiente respuesta: " & vbCrLf & respuesta, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    'Activamos Online
                    cieldo.activaOnline(conexion)
                    ' Activado lets the caller know a series was registered and online activation
                    ' was requested.
                    Me._activado = True
                    Me.Close()
                    Me.Dispose()

                Else
                    MessageBox.Show("Se encontró un problema con su petición: " & vbCrLf & xmlResp.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                MessageBox.Show("No se encontró el RFC seleccionado en el sistema.", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            MessageBox.Show("Ha ocurrido el siguiente error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            strCMSerie = Nothing
            ws = Nothing
            xmlRespuesta = Nothing
            rfcObj = Nothing
            dalRfc = Nothing
            xmlResp = Nothing
            sBe = Nothing
            sDal = Nothing
            nombreSerie = Nothing
            respuesta = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Registers a new series without the web service; btnGuardar_Click uses it in web-invoicing
    ''' mode. It still needs the RFC to be registered locally, and it also stores the sucursal.
    ''' </summary>
    Private Sub altaSerieSinIntenert(ByVal mensaje As String, ByVal noCert As String)
        Dim cieldo As New csActivacion
        Dim strCMSerie As String = ""

        Dim xmlResp As New XmlDocument
        Dim rfcObj As rfcBE = New rfcBE
        Dim dalRfc As rfcDAL = New rfcDAL

        Dim serieBE As serieBE = New serieBE
        Dim serieDAL As serieDAL = New serieDAL
        Dim nombreSerie As String = txtSerie.Text & DateTime.Now.ToString("yyyyMMddHHmmss")
        Dim respuesta As String = ""

        Try
            ' The RFC row is only tested for existence here; none of its data is used in this
            ' path.
            rfcObj = dalRfc.getRFCByRFC(cmbRfc.SelectedValue.ToString, conexion)
            If rfcObj IsNot Nothing Then
                If Not (Directory.Exists(ruta & "\Cert\")) Then
                    Directory.CreateDirectory(ruta & "\Cert\")
                End If
                If txtCert.Text.ToUpper <> serieBE.rutaCert.ToUpper Then
                    File.Copy(txtCert.Text, ruta & "\Cert\" & nombreSerie & ".cer", True)
                End If
                If txtKey.Text.ToUpper <> serieBE.rutaKey.ToUpper Then
                    File.Copy(txtKey.Text, ruta & "\Cert\" & nombreSerie & ".key", True)
                End If

                'Agregamos datos a la serie
                serieBE.rutaCert = ruta & "\Cert\" & nombreSerie & ".cer"
                serieBE.rutaKey = ruta & "\Cert\" & nombreSerie & ".key"
                serieBE.pwd = RijndaelSimple.encriptaDefault(txtPwd.Text)
                serieBE.FolioInicial = CInt(txtFolioInicial.Text)
                serieBE.FolioFinal = CInt(txtFolioFinal.Text)
                serieBE.FolioSig = CInt(txtFolioInicial.Text)
                serieBE.rfcCont = cmbRfc.SelectedValue.ToString
                serieBE.Esquema = mensaje
                serieBE.StatusAutoriza = "A"
                serieBE.Serie = txtSerie.Text.Trim
                serieBE.idEmpresa = 1
                serieBE.Cantidad = CInt(txtCantidad.Text)
                serieBE.noCertificado = noCert
                ' Stored on every offline registration; the box is visible only in web-invoicing
                ' mode.
                serieBE.Sucursal = txtSucursal.Text
                If (mensaje = "CFDI") Or (mensaje = "CFDI32") Then
                    serieBE.anioAprobacion = 0
                    serieBE.noAprobacion = "0"
                Else
                    serieBE.anioAprobacion = Convert.ToInt16(txtAnioAprobacion.Text)
                    serieBE.noAprobacion = txtNoAprobacion.Text
                End If

                respuesta = serieDAL.registraSerieCFDI(serieBE, conexion, ruta)
                MessageBox.Show("Se encontró la siguiente respuesta: " & vbCrLf & respuesta, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                'Activamos Online
                cieldo.activaOnline(conexion)
                Me._activado = True
                Me.Close()
                Me.Dispose()
            Else
                MessageBox.Show("No se encontró el RFC seleccionado en el sistema.", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido el siguiente error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            strCMSerie = Nothing
            xmlResp = Nothing
            rfcObj = Nothing
            dalRfc = Nothing
            serieBE = Nothing
            serieDAL = Nothing
            nombreSerie = Nothing
            respuesta = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' For a new series, an RFC other than the first combo entry must be chosen; then the field,
    ''' certificate and duplicate checks run in that order, and each failure stops the chain. For an
    ''' existing series, fields and certificate are checked, then the update runs offline or online.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Dim mensaje As String = ""
        Dim noCert As String = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            If _serie Is Nothing Then
                ' Index 0 counts as "no RFC chosen" in the bound list.
                If Not cmbRfc.SelectedIndex = 0 Then
                    If validaInformacion() Then
                        ' In this mode the combo is bound, so SelectedValue holds the rfcCont of
                        ' the chosen row.
                        If validaCertificado(noCert, cmbRfc.SelectedValue.ToString) Then
                            'proceso de alta de Serie
                            If validaSeries(mensaje, cmbRfc.SelectedValue.ToString) Then
                                ' On success mensaje holds the scheme of the RFC's existing
                                ' series, which becomes the new series' Esquema.
                                If _timbraFacWeb Then
                                    altaSerieSinIntenert(mensaje, noCert)
                                Else
                                    altaSerieConIntenert(mensaje, noCert)
                                End If

                            Else
                                MessageBox.Show("Hubo un error al validar las series: " & mensaje, "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If
                    End If
                Else
                    MessageBox.Show("Por favor, seleciona un RFC", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                ' In this mode the combo holds the single RFC string added in Load, so
                ' SelectedItem is passed to validaCertificado. When validaCertificado fails it has
                ' already shown its warning, and nothing is updated.
                If validaInformacion() Then
                    'Proceso de actualización de certificado
                    If validaCertificado(noCert, cmbRfc.SelectedItem.ToString) Then
                        'Validaciones
                        If esDemo Or _timbraFacWeb Then
                            ' Demo and web-invoicing modes skip both the internet check and the
                            ' series web service.
                            actualizaSerieSinInternet(noCert)
                        Else
                            ' csInternet decides between the online and offline update; the
                            ' offline path never informs the series web service.
                            If csInternet.existeConexionInternet Then
                                'Si tiene conexion
                                actualizaSerieConInternet(noCert)
                            Else
                                'No tiene conexion
                                actualizaSerieSinInternet(noCert)
                            End If
                        End If
                    Else
                        'Si no son correctos los campos usuario llave y contraseña, no los actualizamos
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar los certificados: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            mensaje = Nothing
            noCert = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The 10-character limit applies only while the approval-year box is visible, that is, for CFD
    ''' schemes; otherwise any length passes. For example, 11 letters turn the label red for CFD and
    ''' leave it blue for CFDI. An empty series is not flagged here.
    ''' </summary>
    Private Sub txtSerie_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerie.Leave
        'validamos que tenga menos de 10 caractéres
        If txtAnioAprobacion.Visible = True Then
            'En caso de ser CFD, solo puede tener 10 caractéres alfanumericos (CFD efectos fiscales)
            If txtSerie.Text.Length > 10 Then
                lblSerie.ForeColor = Color.Red
                Exit Sub
            Else
                lblSerie.ForeColor = Color.SteelBlue
            End If
        Else
            'Para CFDI, puede ser de 25 caractéres
            lblSerie.ForeColor = Color.SteelBlue

        End If
    End Sub

    ''' <summary>
    ''' Needs both boxes numeric, a final folio greater than the initial one and an initial folio
    ''' above zero. On success it recomputes txtCantidad as final − initial + 1, e.g. 1 to 100 gives
    ''' 100. An empty initial box turns red before any conversion.
    ''' </summary>
    Private Sub txtFolioInicial_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolioInicial.Leave
        If txtFolioInicial.Text.Trim = "" Then
            lblFolioInicial.ForeColor = Color.Red
            Exit Sub
        End If
        If IsNumeric(txtFolioFinal.Text) And IsNumeric(txtFolioInicial.Text) Then
            If CInt(txtFolioFinal.Text) > CInt(txtFolioInicial.Text) And CInt(txtFolioInicial.Text) > 0 Then
                lblFolioInicial.ForeColor = Color.SteelBlue
                'Calculamos la cantidad de folios
                txtCantidad.Text = Convert.ToString(CInt(txtFolioFinal.Text) - CInt(txtFolioInicial.Text) + 1)
            Else
                lblFolioInicial.ForeColor = Color.Red
            End If
        Else
            lblFolioInicial.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Zero or negative initial folios are not rejected here. On success both labels turn blue and
    ''' the quantity is refreshed. The final folio must be strictly greater, so 10 to 10 is red.
    ''' </summary>
    Private Sub txtFolioFinal_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolioFinal.Leave
        If txtFolioFinal.Text.Trim = "" Then
            lblFolioFinal.ForeColor = Color.Red
            Exit Sub
        End If
        If IsNumeric(txtFolioFinal.Text) And IsNumeric(txtFolioInicial.Text) Then
            If CInt(txtFolioFinal.Text) > CInt(txtFolioInicial.Text) Then
                lblFolioFinal.ForeColor = Color.SteelBlue
                lblFolioInicial.ForeColor = Color.SteelBlue
                'Calculamos la cantidad de folios
                txtCantidad.Text = Convert.ToString(CInt(txtFolioFinal.Text) - CInt(txtFolioInicial.Text) + 1)
            Else
                lblFolioFinal.ForeColor = Color.Red
            End If
        Else
            lblFolioFinal.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is ignored, so resetting to 0 after an unregistered RFC re-enters this handler
    ''' without effect.
    ''' </summary>
    Private Sub cmbRfc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRfc.SelectedIndexChanged
        Dim dalRfc As New rfcDAL
        Dim dalSerie As serieDAL
        Dim rfcObj As rfcBE = New rfcBE
        Dim seriesList As List(Of serieBE) = New List(Of serieBE)
        Dim resp As Boolean = True
        dalSerie = New serieDAL
        Try
            If Not cmbRfc.SelectedIndex = 0 Then
                rfcObj = dalRfc.getRFCByRFC(cmbRfc.SelectedValue.ToString, conexion)
                If rfcObj Is Nothing Then
                    MessageBox.Show("Usted no ha registrado su RFC, por favor ingrese al menu REGISTRO DE RFC, para configurar su cuenta", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    cmbRfc.SelectedIndex = 0
                Else
                    seriesList = dalSerie.getSeriesByRfc(cmbRfc.SelectedValue.ToString, conexion, ruta)
                    ' The first registered series decides the view. CFDI and CFDI32 hide the
                    ' approval boxes and fill them with "0" so their checks pass; any other scheme
                    ' shows them. An RFC with no series gets a warning and leaves the boxes as
                    ' they were.
                    If seriesList.Count > 0 Then
                        If seriesList(0).Esquema = "CFDI" Or seriesList(0).Esquema = "CFDI32" Then
                            txtAnioAprobacion.Text = "0"
                            txtNoAprobacion.Text = "0"
                            txtAnioAprobacion.Visible = False
                            lblAnioAprobacion.Visible = False
                            txtNoAprobacion.Visible = False
                            lblNoAprobacion.Visible = False
                        Else
                            txtAnioAprobacion.Visible = True
                            lblAnioAprobacion.Visible = True
                            txtNoAprobacion.Visible = True
                            lblNoAprobacion.Visible = True
                        End If
                    Else
                        MessageBox.Show("No se encontraron series relacionadas con el RFC", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un error al recuperar los datos del RFC: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dalRfc = Nothing
            rfcObj = Nothing
            seriesList = Nothing
            resp = False
            dalSerie = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' When the box is visible, the year must be numeric and strictly between 2000 and 3000, e.g.
    ''' 2000 is red and 2001 is blue. When it is hidden for CFDI, any numeric value passes, which is
    ''' why cmbRfc_SelectedIndexChanged sets it to "0".
    ''' </summary>
    Private Sub txtAnioAprobacion_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnioAprobacion.Leave
        If txtAnioAprobacion.Text.Trim = "" Then
            lblAnioAprobacion.ForeColor = Color.Red
            Exit Sub
        End If

        If IsNumeric(txtAnioAprobacion.Text) And IsNumeric(txtAnioAprobacion.Text) Then
            If txtAnioAprobacion.Visible Then
                If CInt(txtAnioAprobacion.Text) > 2000 And CInt(txtAnioAprobacion.Text) < 3000 Then
                    lblAnioAprobacion.ForeColor = Color.SteelBlue
                Else
                    lblAnioAprobacion.ForeColor = Color.Red
                End If
            Else
                lblAnioAprobacion.ForeColor = Color.SteelBlue
            End If
        Else
            lblAnioAprobacion.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Accepts numbers from 1 to 2147483646. A value outside that range still counts as valid while
    ''' the label is hidden, so the "0" placed for CFDI passes.
    ''' </summary>
    Private Sub txtNoAprobacion_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNoAprobacion.Leave
        If txtNoAprobacion.Text.Trim = "" Then
            lblNoAprobacion.ForeColor = Color.Red
            Exit Sub
        End If
        If IsNumeric(txtNoAprobacion.Text) And IsNumeric(txtNoAprobacion.Text) Then
            If CInt(txtNoAprobacion.Text) > 0 And Convert.ToInt64(txtNoAprobacion.Text) < 2147483647 Then
                lblNoAprobacion.ForeColor = Color.SteelBlue
            Else
                If lblNoAprobacion.Visible Then
                    lblNoAprobacion.ForeColor = Color.Red
                Else
                    lblNoAprobacion.ForeColor = Color.SteelBlue
                End If
            End If
        Else
            lblNoAprobacion.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Blocks any key that SoloLETRAS maps to 0 by setting Handled. The typed character itself is
    ''' not changed, so lowercase letters go in as typed.
    ''' </summary>
    Private Sub txtSerie_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSerie.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        KeyAscii = CShort(SoloLETRAS(KeyAscii))
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Uppercases the key code and returns it if the character is one of the listed letters,
    ''' otherwise 0. Backspace (8) and Enter (13) are always let through so the user can delete and
    ''' confirm. For example, 'a' returns 65 and '5' returns 0.
    ''' </summary>
    Public Function SoloLETRAS(ByVal KeyAscii As Integer) As Integer
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZ", Chr(KeyAscii)) = 0 Then
            SoloLETRAS = 0
        Else
            SoloLETRAS = KeyAscii
        End If
        If KeyAscii = 8 Then
            SoloLETRAS = KeyAscii
        End If
        If KeyAscii = 13 Then
            SoloLETRAS = KeyAscii
        End If
    End Function

    ''' <summary>
    ''' Works like SoloLETRAS but only for the digits 0 to 9; for example, '7' returns 55, '-'
    ''' returns 0 and backspace returns 8.
    ''' </summary>
    Public Function SoloNumeros(ByVal KeyAscii As Integer) As Integer
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If InStr("1234567890", Chr(KeyAscii)) = 0 Then
            SoloNumeros = 0
        Else
            SoloNumeros = KeyAscii
        End If
        If KeyAscii = 8 Then
            SoloNumeros = KeyAscii
        End If
        If KeyAscii = 13 Then
            SoloNumeros = KeyAscii
        End If
    End Function
    ''' <summary>
    ''' Only digits, backspace and Enter reach the folio boxes, so no sign or decimal point can be
    ''' typed; the Leave handlers then check the range.
    ''' </summary>
    Private Sub txtFolioInicial_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolioInicial.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        KeyAscii = CShort(SoloNumeros(KeyAscii))
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtFolioFinal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolioFinal.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        KeyAscii = CShort(SoloNumeros(KeyAscii))
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
