' Maintains the list of registered RFC accounts. On load it fills the grid and the regime combo
' and reads the stamping-service record. Double-clicking a row copies it into the editor and
' decrypts its passwords. Saving validates the editor, encrypts the passwords, can check the
' backup service, then inserts or updates and clears the editor. txtId decides between insert and
' update, and txtRfc stays locked while a row is being edited. Other buttons upgrade a CFD22 RFC
' through the series web service, store the web invoicer route, add a fiscal regime or pick a
' report file.
Imports System.IO
Imports System.Text.RegularExpressions
Imports UtileriasBuzon
Public Class frmRegistro

    ''' <summary>
    ''' Set only in Load, and only when the stamping record's Clave is "FACTURADORWEB";
    ''' btnModificaRutaFacWeb does nothing while it is False.
    ''' </summary>
    Private _timbraFacWeb As Boolean = False
    Dim indice As Integer = -1
    ''' <summary>
    ''' Target version sent to actualizaVersion when a CFD22 RFC is upgraded.
    ''' </summary>
    Dim cfdi32 As String = "CFDI32"
    Dim cfd22 As String = "CFD22"
    ''' <summary>
    ''' Resolved once when the form is created; every DAL call in this form receives this same
    ''' string.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString()
    ''' <summary>
    ''' Passed with the connection to every getSeriesByRfc call.
    ''' </summary>
    Dim ruta As String = My.Settings.ruta

    ''' <summary>
    ''' The add-regime controls start disabled; ChbARegimen_CheckedChanged is what turns them on.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        LblARegimen.Enabled = False
        TxtARegimen.Enabled = False
        TxtGuardaRegimen.Enabled = False
    End Sub

    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        procesaRegistro()
    End Sub

    ''' <summary>
    ''' Builds an rfcBE from the editor, validates it and then inserts or updates it. Every
    ''' validation failure is thrown as an Exception and caught at the end, where it is shown in a
    ''' message box; in that case nothing is saved and the editor keeps what the user typed.
    ''' </summary>
    Private Sub procesaRegistro()

        Try
            Dim rfc = New rfcBE
            Dim RutaDAL As New RutaDAL

            rfc.Regimen = CInt(cmbRegimen.SelectedValue)
            rfc.Propina = chbPropina.Checked

            ' RFC and password are the only fields required at this level; when either is blank
            ' the save goes straight to the message at the final Else.
            If Trim(txtRfc.Text).Length > 0 And Trim(txtContrasena.Text).Length > 0 Then
                Dim rfcDal As New rfcDAL
                Dim serieDal As New serieDAL
                With rfc
                    .Rfc = Trim(txtRfc.Text)
                    .Series = chkSerie.Checked
                    ' Stored through encriptaDefault; the grid double-click reverses it with
                    ' desencriptaDefault, so the two calls must stay paired.
                    .Contrasena = RijndaelSimple.encriptaDefault(Trim(txtContrasena.Text))
                    .URL = Trim(txtUrl.Text)
                    ' A blank txtId means a new record: IdRfc 0 selects the uniqueness and series
                    ' checks and then registraRfc further down.
                    If (Trim(txtId.Text) <> "") Then
                        .IdRfc = CInt(txtId.Text)
                    Else
                        .IdRfc = 0
                    End If

                    .ImprimeReporte = ChbImpresionAuto.Checked
                    .ProcesaUTF8 = ChbProcesaUTF8.Checked
                    .NombreReporte = TxtRpt.Text
                    .ResguardoPDF = ChbResguardo.Checked
                    .Telefono = TxtTelefono.Text.Trim()
                    ' CreaTxtResp is kept only for RFCs that esRfcDeInmobiliaria accepts; for any
                    ' other RFC it is saved as False even if the box is ticked.
                    If csUtilsPersonalizaciones.esRfcDeInmobiliaria(txtRfc.Text) Then
                        .CreaTxtResp = ChbCrearRyMCom.Checked
                    Else
                        .CreaTxtResp = False
                    End If
                    .RutaFacturador = txtRutaFacWeb.Text.Trim


                    ' Mail settings are all-or-nothing. When all four fields are filled they are
                    ' validated and stored. When only some are filled the save fails. When none
                    ' are filled, blanks and port 0 are stored.
                    If Trim(txtMail.Text).Length > 0 And Trim(txtMailContrasena.Text).Length > 0 And Trim(txtSMTP.Text).Length > 0 And Trim(txtPuerto.Text).Length > 0 Then
                        Dim expreg As String = "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$"
                        If Regex.IsMatch(Trim(txtMail.Text), expreg) Then
                            .Mail = Trim(txtMail.Text)
                            .SMTP = Trim(txtSMTP.Text)
                            .MailPassword = RijndaelSimple.encriptaDefault(Trim(txtMailContrasena.Text))
                            .SSL = chkSSL.Checked
                            .CopiaCorreo = ChbCopiaMail.Checked
                        Else
                            Throw New Exception("Correo inválido, por favor, especifique una cuenta válida")
                        End If
                        ' Checked after the address, so a bad address is reported before a bad
                        ' port; "587" becomes 587, "smtp" raises the message.
                        If (IsNumeric(Trim(txtPuerto.Text))) Then
                            .Puerto = CInt(Trim(txtPuerto.Text))
                        Else
                            Throw New Exception("El No. de puerto debe ser numérico")
                        End If
                    Else
                        If Trim(txtMail.Text).Length > 0 Or Trim(txtMailContrasena.Text).Length > 0 Or Trim(txtSMTP.Text).Length > 0 Or Trim(txtPuerto.Text).Length > 0 Then
                            Throw New Exception("Hay Campos Vacios en la Configuración del Correo Electrónico")
                        Else
                            .Mail = ""
                            ' The empty password still goes through encriptaDefault, so this
                            ' column is written the same way as when a real password is given.
                            .MailPassword = RijndaelSimple.encriptaDefault("")
                            .SMTP = ""
                            .Puerto = 0
                            .CopiaCorreo = False
                        End If
                    End If

                    ' VAlidacion de correos electronicos
                    If txtMailsNotifCanc.Text.Trim() <> "" Then
                        Dim correoAValidar As String
                        Dim correosSeparados As String() = txtMailsNotifCanc.Text.Split(";"c)
                        For Each correoAValidar In correosSeparados
                            Dim expreg As String = "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$"
                            Dim valido As Boolean = Regex.IsMatch(Trim(correoAValidar), expreg)
                            If Not valido Then
                                Throw New Exception(String.Format("Correo de notificación de cancelación inválido <{0}>, favor de verificar!", correoAValidar))
                            End If
                        Next
                    End If
                    ' The whole trimmed string is stored, separators included, exactly as it was
                    ' validated.
                    .MailNotifCanc2018 = txtMailsNotifCanc.Text.Trim()

                    ' The RFC is validated only after the mail checks, so a mail error is reported
                    ' first even when the RFC is also wrong.
                    If (csValidaciones.valida_RFC2(txtRfc.Text.Trim(), "T")) Then
                    Else
                        Throw New Exception("Por favor ingrese un RFC válido")
                    End If

                    ' The backup option is confirmed against the remote service. Its URL comes
                    ' from the RESGUARDOS route in the database, or a fixed address when that
                    ' route is missing. A negative status does not stop the save: the option is
                    ' simply switched off for this record and the user is told why.
                    If .ResguardoPDF Then
                        Dim webServiceResguardos As New Resguardos.WS_Backup_Documents
                        Dim request As New Resguardos.requestVServicio, resguardosDAL As New RutaDAL

                        'Web Service de resguardos
                        Dim rutaResgWS As RutasBE = resguardosDAL.getRutaByNombre("RESGUARDOS", conexion)
                        If Not rutaResgWS Is Nothing Then
                            webServiceResguardos.Url = rutaResgWS.Url
                        Else
                            webServiceResguardos.Url = "http://resguardos.example/cfdipac/server_WS/WSReceptionDocuments.php?wsdl"
                        End If

                        request.rfc = .Rfc.ToString
                        request.tipo = "EMITIDOS"

                        Dim validacionResguardo As Resguardos.response
                        validacionResguardo = webServiceResguardos.validaServicio(request)

                        If Not validacionResguardo.status Then
                            MessageBox.Show("El Servicio de resguardos no puede ser activado por lo siguiente: " + validacionResguardo.description, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            .ResguardoPDF = False
                        End If
                    End If

                End With
                ' A new RFC must not exist yet and must already have at least one local series
                ' before registraRfc runs; an update skips both checks and unlocks txtRfc again,
                ' since the double-click locked it.
                If rfc.IdRfc = 0 Then

                    If verificaRFCUnico(rfc.Rfc) Then

                        If verificaSeriesParaRFC(rfc.Rfc) Then
                            rfcDal.registraRfc(rfc, conexion)
                        Else
                            Throw New Exception("El RFC que se quiere ingresar no contiene series asignadas en el sistema.")
                        End If
                    Else
                        Throw New Exception("El RFC que se quiere ingresar ya se encuentra dado de alta en el sistema.")

                    End If

                Else
                    rfcDal.modificaRfc(rfc, conexion)
                    txtRfc.Enabled = True
                End If


                ' The grid is reloaded before the editor is cleared so the saved row appears;
                ' emptying txtId puts the form back in insert mode.
                cargaGrid()

                txtContrasena.Text = ""
                txtId.Text = ""
                txtRfc.Text = ""
                txtUrl.Text = ""

                chkSerie.Checked = False

                txtMail.Text = ""
                txtMailContrasena.Text = ""
                txtSMTP.Text = ""
                txtPuerto.Text = ""

                chbPropina.Checked = False

                ' Assumes the regime combo has at least one item, which llenaCombo provides at
                ' load.
                cmbRegimen.SelectedIndex = 0

                ChbCopiaMail.Checked = False
                ChbImpresionAuto.Checked = False
                ChbProcesaUTF8.Checked = False
                TxtRpt.Text = ""
                ChbRpt.Checked = False
                ChbResguardo.Checked = False
                TxtTelefono.Text = ""
                txtMailsNotifCanc.Text = ""

                ChbCrearRyMCom.Checked = False
                txtRutaFacWeb.Text = ""
            Else
                Throw New Exception("Todos los campos deben de tener información para un correcto funcionamiento del equipo.")
            End If

        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar el RFC: " + vbCrLf + ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when getRFCByRFC finds nothing for the RFC. Lookup errors are rethrown
    ''' with a prefix, so procesaRegistro's handler shows them.
    ''' </summary>
    Private Function verificaRFCUnico(ByVal rfc As String) As Boolean
        Dim rfcDAL As New rfcDAL
        Dim rfc2validar As New rfcBE
        Try
            rfc2validar = rfcDAL.getRFCByRFC(rfc, conexion)

            If rfc2validar Is Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception("Hubo un error al recuperar el RFC: " + ex.Message)
        Finally
            rfcDAL = Nothing
            rfc2validar = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when getSeriesByRfc returns at least one series for the RFC; errors are
    ''' rethrown with a prefix in the same way as verificaRFCUnico.
    ''' </summary>
    Private Function verificaSeriesParaRFC(ByVal rfc As String) As Boolean
        'metodo para verificar que el rfc a insertar, contenga ya sus respectivas series
        Dim listaseries As New List(Of serieBE)
        Dim seriesDAL As New serieDAL
        Try
            listaseries = seriesDAL.getSeriesByRfc(rfc, conexion, ruta)

            If (listaseries.Count > 0) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw New Exception("Hubo un error al recuperar la serie: " + ex.Message)
        Finally
            listaseries = Nothing
            seriesDAL = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Grid and combo are filled first. The stamping record is then read: only the Clave
    ''' "FACTURADORWEB" shows the route field and enables the route button. The update-version
    ''' button starts hidden and becomes visible only after a CFD22 row is double-clicked.
    ''' </summary>
    Private Sub frmRegistro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cargaGrid()
        llenaCombo()

        Dim dalTimb As New timbradorDAL
        Dim timb As timbreBE = dalTimb.getWs(conexion)
        Dim dalRuta As New RutaDAL

        Try
            If Not timb Is Nothing Then
                If timb.Clave = "FACTURADORWEB" Then
                    _timbraFacWeb = True
                    lblRutaFac.Visible = True
                    txtRutaFacWeb.Visible = True
                Else
                    _timbraFacWeb = False
                End If
            Else
                _timbraFacWeb = False
            End If
            BtnActualizar.Visible = False
        Catch ex As Exception
        Finally
            dalTimb = Nothing
            timb = Nothing
            dalRuta = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Binds the grid directly to getRFC; the column names read in the double-click handler and
    ''' BtnActualizar_Click ("ID", "Contrasena", "RFC", "Puerto", and so on) must match what that
    ''' call returns.
    ''' </summary>
    Sub cargaGrid()
        Dim lista As New List(Of rfcBE)
        Dim rfcDal As New rfcDAL

        dgvRegistro.DataSource = rfcDal.getRFC(conexion)
    End Sub

    ''' <summary>
    ''' ValueMember makes SelectedValue the regime id, which procesaRegistro reads and the
    ''' double-click handler sets.
    ''' </summary>
    Sub llenaCombo()
        Dim lista As New List(Of regimenBE)
        Dim regimenDal As New regimenDAL()

        cmbRegimen.DataSource = regimenDal.getRegimen(conexion)
        cmbRegimen.ValueMember = "IdRegimen"
        cmbRegimen.DisplayMember = "Regimen"
    End Sub

    ''' <summary>
    ''' Row index -1 is the header row, so it is ignored. Otherwise every column of the clicked row
    ''' is copied into the editor, and the row's ID goes into txtId so the next save becomes an
    ''' update.
    ''' </summary>
    Private Sub dgvRegistro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegistro.CellDoubleClick
        Dim serie As New serieDAL

        If e.RowIndex >= 0 Then

            txtId.Text = dgvRegistro.Rows(e.RowIndex).Cells("ID").Value.ToString

            ' Only non-empty values are decoded. An empty cell clears the password field.
            If dgvRegistro.Rows(e.RowIndex).Cells("Contrasena").Value.ToString <> "" Then
                txtContrasena.Text = RijndaelSimple.desencriptaDefault(dgvRegistro.Rows(e.RowIndex).Cells("Contrasena").Value.ToString)
            Else
                txtContrasena.Text = ""
            End If

            txtRfc.Text = dgvRegistro.Rows(e.RowIndex).Cells("Rfc").Value.ToString

            ' The RyM checkbox can be used only for RFCs that esRfcDeInmobiliaria accepts,
            ' matching the rule procesaRegistro applies when saving.
            If Not csUtilsPersonalizaciones.esRfcDeInmobiliaria(txtRfc.Text) Then
                ChbCrearRyMCom.Enabled = False
            Else
                ChbCrearRyMCom.Enabled = True
            End If

            txtUrl.Text = dgvRegistro.Rows(e.RowIndex).Cells("URL").Value.ToString
            chkSerie.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("check").Value)
            ChbImpresionAuto.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("ImprimeReporte").Value)
            ChbProcesaUTF8.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("ProcesaUTF8").Value)
            txtMail.Text = dgvRegistro.Rows(e.RowIndex).Cells("Mail").Value.ToString

            If dgvRegistro.Rows(e.RowIndex).Cells("MailPassword").Value.ToString <> "" Then
                txtMailContrasena.Text = RijndaelSimple.desencriptaDefault(dgvRegistro.Rows(e.RowIndex).Cells("MailPassword").Value.ToString)
            Else
                txtMailContrasena.Text = ""
            End If

            txtSMTP.Text = dgvRegistro.Rows(e.RowIndex).Cells("SMTP").Value.ToString


            txtPuerto.Text = dgvRegistro.Rows(e.RowIndex).Cells("Puerto").Value.ToString
            ' Port 0 is what a record without mail stores; showing it blank keeps all four mail
            ' fields empty, so saving again does not trip the partial-mail error.
            If txtPuerto.Text = "0" Then
                txtPuerto.Text = ""
            End If

            chkSSL.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("SSL").Value)
            chbPropina.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("Propina").Value)


            ' The RFC stays locked while a row is edited; txtId, not the RFC text, identifies the
            ' record to update.
            txtRfc.Enabled = False

            cmbRegimen.SelectedValue = CInt(dgvRegistro.Rows(e.RowIndex).Cells("Regimen").Value)

            ChbCopiaMail.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("CopiaCorreo").Value)
            TxtRpt.Text = dgvRegistro.Rows(e.RowIndex).Cells("NombreReporte").Value.ToString

            ChbResguardo.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("ResguardoPDF").Value)

            TxtTelefono.Text = dgvRegistro.Rows(e.RowIndex).Cells("Telefono").Value.ToString
            txtMailsNotifCanc.Text = dgvRegistro.Rows(e.RowIndex).Cells("MailNotifCanc2018").Value.ToString

            txtRutaFacWeb.Text = dgvRegistro.Rows(e.RowIndex).Cells("RutaFacturador").Value.ToString

            ChbCrearRyMCom.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("CreaTxtResp").Value)

            '****************CONFIURAR EL BTN DE ACTUALIZAR VERSION************************************
            Dim seriesByRfc As List(Of serieBE) = serie.getSeriesByRfc(txtRfc.Text.ToString, conexion, ruta)
            ' The schema of the first series decides; an RFC with no series gets "" and is treated
            ' as not CFD22.
            Dim version As String = If(seriesByRfc.Count > 0, seriesByRfc(0).Esquema, "")

            ' A CFD22 RFC can be upgraded but is not offered backups; any other schema hides the
            ' upgrade button and shows the backup checkbox.
            If version = "CFD22" Then
                BtnActualizar.Visible = True
                ChbResguardo.Visible = False
            Else
                BtnActualizar.Visible = False
                ChbResguardo.Visible = True
            End If

            Dim rfcDemo As New UtileriasBuzon.RFCsDEMO

            ' This runs after the stored ResguardoPDF value is loaded, so for the demo RFC it
            ' overrides that value by clearing and disabling the checkbox.
            If txtRfc.Text = rfcDemo.CfdiDemo Then
                ChbResguardo.Enabled = False
                ChbResguardo.Checked = False
            Else
                ChbResguardo.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the editor to insert mode: clears every field and txtId, unlocks the RFC, hides the
    ''' upgrade button and re-enables the backup checkbox that the demo RFC may have disabled.
    ''' </summary>
    Private Sub btnLimpia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpia.Click

        txtContrasena.Text = ""
        txtId.Text = ""
        txtRfc.Text = ""
        txtUrl.Text = ""
        txtMail.Text = ""
        txtMailContrasena.Text = ""
        txtSMTP.Text = ""
        chkSerie.Checked = False
        chkSSL.Checked = False
        txtPuerto.Text = ""
        txtRfc.Enabled = True
        ChbCopiaMail.Checked = False
        ChbImpresionAuto.Checked = False
        ChbProcesaUTF8.Checked = False
        TxtRpt.Text() = ""
        ChbRpt.Checked = False
        ChbResguardo.Checked = False
        chbPropina.Checked = False
        TxtTelefono.Text() = ""
        txtMailsNotifCanc.Text() = ""

        ChbCrearRyMCom.Checked = False


        BtnActualizar.Visible = False
        ChbResguardo.Enabled = True
        txtRutaFacWeb.Text = ""
    End Sub

    ''' <summary>
    ''' Acts only when Load found the "FACTURADORWEB" stamping record. A URL that valida_URL accepts
    ''' is saved as the route under that name. When modificaRuta returns False, no message is shown.
    ''' </summary>
    Private Sub btnModificaRutaFacWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificaRutaFacWeb.Click
        Dim dalRuta As New RutaDAL

        Try
            If _timbraFacWeb Then
                If csValidaciones.valida_URL(txtRutaFacWeb.Text.Trim) Then
                    If dalRuta.modificaRuta(txtRutaFacWeb.Text.Trim, "FACTURADORWEB", conexion) Then
                        MessageBox.Show("Ruta modificada de forma correcta.!" + vbCrLf + "Para que la ruta tenga efecto por favor, actualice el servicio 'ServicioConnBralador' ", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show("Por favor, ingrese una RUTA válida", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("Ocurrió un error al modificar la ruta '{0}'", ex.Message))
        End Try
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' A blank name is rejected. After a successful insert the combo is reloaded so the new regime
    ''' can be chosen, and the add controls are reset; unticking ChbARegimen also fires its
    ''' CheckedChanged handler, which disables them again.
    ''' </summary>
    Private Sub TxtGuardaRegimen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtGuardaRegimen.Click
        Dim dlrgen As New regimenDAL

        Try
            If TxtARegimen.Text.Trim <> "" Then
                If dlrgen.InsertaRegimen(conexion, TxtARegimen.Text.Trim) Then
                    MessageBox.Show("Regimen almacenado correctamente", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    llenaCombo()
                    TxtARegimen.Text = ""
                    TxtARegimen.Enabled = False
                    LblARegimen.Enabled = False
                    TxtGuardaRegimen.Enabled = False
                    ChbARegimen.Checked = False
                End If
            Else
                MessageBox.Show("Por favor, ingrese una Regimen Fiscal válido", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al almacenar el Regimen: " + vbCrLf + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The add-regime label, text box and button are enabled only while the checkbox is ticked.
    ''' </summary>
    Private Sub ChbARegimen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbARegimen.CheckedChanged
        If ChbARegimen.Checked = True Then
            LblARegimen.Enabled = True
            TxtARegimen.Enabled = True
            TxtGuardaRegimen.Enabled = True
        Else
            LblARegimen.Enabled = False
            TxtARegimen.Enabled = False
            TxtGuardaRegimen.Enabled = False
        End If
    End Sub

    Private Sub HabilitaRpt()
        LblRpt.Enabled = True
        btnRpt.Enabled = True
    End Sub

    Private Sub DeshabilitaRpt()
        LblRpt.Enabled = False
        btnRpt.Enabled = False
    End Sub

    ''' <summary>
    ''' Directory of the entry assembly; btnRpt_Click uses it as the base for the Reportes folder.
    ''' </summary>
    Public Shared Function ApplicationPath() As String
        Dim strPath As String
        strPath = Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)
        Return strPath
    End Function

    ''' <summary>
    ''' Only the file name is kept and the extension is forced to ".rpt"; choosing
    ''' ...\Reportes\Factura.xml stores "Factura.rpt".
    ''' </summary>
    Private Sub btnRpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRpt.Click
        Dim dlg As New OpenFileDialog()
        With dlg
            .InitialDirectory = ApplicationPath() + "\Reportes\"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                TxtRpt.Text = Path.GetFileNameWithoutExtension(.FileName) + ".rpt"
            End If
        End With
    End Sub

    ''' <summary>
    ''' The report label and picker button are usable only while ChbRpt is ticked.
    ''' </summary>
    Private Sub ChbRpt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbRpt.CheckedChanged
        If ChbRpt.Checked = True Then
            HabilitaRpt()
        Else
            DeshabilitaRpt()
        End If
    End Sub

    ''' <summary>
    ''' Upgrades the RFC in the grid's current row, not the one typed in txtRfc. It needs internet
    ''' access and a registered equipo, plus user confirmation. All of that RFC's local series are
    ''' sent, with its decrypted password, the cfdi32 target and the equipo key, to the service at
    ''' the SERIES route. The local conversion runs only after the service accepts the upgrade.
    ''' </summary>
    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        Dim equipoBE As New equipoBE
        Dim equipoDal As New equipoDAL
        Dim error_legend As String = ""
        Dim response As String = ""
        Dim rfcBE As New rfcBE
        Dim rfcDAL As New rfcDAL
        Dim serieDAL As New serieDAL
        Dim document As New System.Xml.XmlDocument
        Dim xmlNodeList As String = ""
        Dim series_convert As String = ""
        Dim rutaDAL As New RutaDAL

        Try
            If Me.dgvRegistro.CurrentRow.Index > -1 Then
                If csInternet.existeConexionInternet() Then
                    equipoBE = equipoDal.getEquipo(conexion)

                    If Not equipoBE Is Nothing Then
                        Dim listaSeries As List(Of serieBE) = serieDAL.getSeriesByRfc(Me.dgvRegistro.CurrentRow.Cells("RFC").Value.ToString, conexion, ruta)

                        If MessageBox.Show("¿Está usted seguro que desea actualizar la versión de timbrado?" + vbCrLf + "Si Presiona SI, los layouts que envíe a timbrar deben contener la nueva estructura conforme a la versión por lo que puede afectar en su proceso. ", "Advertencia", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim seriesUpdate As Series.Serie()
                            ' The upper bound is Count - 1, so 3 series give indexes 0 to 2 and
                            ' the loop fills each slot in order.
                            ReDim seriesUpdate(listaSeries.Count - 1)
                            Dim i As Integer = 0

                            For Each serie In listaSeries
                                seriesUpdate(i) = New Series.Serie
                                seriesUpdate(i).Serie1 = serie.Serie.ToString
                                seriesUpdate(i).FolioInicial = serie.FolioInicial.ToString
                                seriesUpdate(i).FolioFinal = serie.FolioFinal.ToString
                                seriesUpdate(i).Cantidad = serie.Cantidad.ToString
                                seriesUpdate(i).noAprobacion = serie.noAprobacion.ToString
                                seriesUpdate(i).anioAprobacion = serie.anioAprobacion.ToString
                                seriesUpdate(i).FolioSig = serie.FolioSig.ToString
                                seriesUpdate(i).Expedidos = serie.Expedidos.ToString
                                ' Every series is sent with IdEquipo "0"; the equipo key travels
                                ' separately in the actualizaVersion call.
                                seriesUpdate(i).IdEquipo = "0"
                                i += 1
                            Next

                            rfcBE = rfcDAL.getRFCByRFC(Me.dgvRegistro.CurrentRow.Cells("RFC").Value.ToString, conexion)

                            If Not rfcBE Is Nothing Then
                                Dim serviceSet As New Series.WSseriescertificados
                                Dim contrasena = RijndaelSimple.desencriptaDefault(rfcBE.Contrasena)
                                Dim ruta_serieDAL As RutasBE = rutaDAL.getRutaByNombre("SERIES", conexion)
                                ' Without a SERIES route the upgrade is aborted through the outer
                                ' handler's message.
                                If ruta_serieDAL Is Nothing Then
                                    Throw New Exception("No se obtuvo ruta")
                                Else
                                    serviceSet.Url = ruta_serieDAL.Url
                                End If
                                Dim rfc As String = rfcBE.Rfc

                                response = serviceSet.actualizaVersion(rfc, contrasena, cfdi32, equipoBE.Clave, seriesUpdate)

                                document.LoadXml(response)

                                ' A reply without a Result element or without its error attribute
                                ' is reported as a server error and nothing is converted locally.
                                If document.GetElementsByTagName("Result").Item(0) Is Nothing OrElse document.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                                    MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    ' The code treats an error attribute of "1" as acceptance and
                                    ' proceeds to convert the local series; any other value shows
                                    ' the status attribute instead.
                                    If document.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                                        For Each serie In listaSeries
                                            ' One text line per series, with its folios, counts
                                            ' and approval data, is built and handed to the local
                                            ' conversion.
                                            xmlNodeList = xmlNodeList & "Serie: " & serie.Serie & ", " & "Folio Inicial: " & serie.FolioInicial & ", " & "Folio Final: " & serie.FolioFinal & ", " & "Cantidad: " & serie.Cantidad & ", Folio Siguiente: " & serie.FolioSig & ", Expedidos: " & serie.Expedidos & ", No. Aprobación: " & serie.noAprobacion & ", Año Aprobación: " & serie.anioAprobacion & vbCrLf
                                        Next

                                        series_convert = serieDAL.convierteSeriesCFDaCFDI(rfcBE.Rfc, xmlNodeList, conexion)

                                        ' An empty result from convierteSeriesCFDaCFDI means the
                                        ' local conversion succeeded, so the form closes; any text
                                        ' returned is shown as the list of errors.
                                        If series_convert.Trim() = "" Then
                                            MessageBox.Show("Versión Actualizada de Forma Exitosa.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Me.Close()
                                        Else
                                            MessageBox.Show("Se encontraron los siguientes errores al convertir las Series a CFDI en la Bd Local: " & vbCrLf & series_convert, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                    Else
                                        MessageBox.Show("No se pudo actualizar la versión: " & document.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value, "Error del Servicio Web", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If
                            End If
                        Else
                            MessageBox.Show("Usted no tiene registrado su RFC, por favor, vaya al módulo de registro", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        ' Without a registered equipo the upgrade cannot be sent, so the form is
                        ' closed and disposed.
                        MessageBox.Show("Información incoherente, no se tiene un equipo registrado..!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                        Me.Dispose()
                    End If
                Else
                    MessageBox.Show("Para realizar el cambio de versión es necesario contar con acceso a internet", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al actualizar la version: " + ex.Message)
        Finally
            equipoBE = Nothing
            equipoDal = Nothing
            error_legend = Nothing
            rfcBE = Nothing
            rfcDAL = Nothing
            serieDAL = Nothing
            document = Nothing
            xmlNodeList = Nothing
        End Try
    End Sub

End Class
