''' <summary>
''' Windows Forms screen for adding and editing configuration records, each holding an RFC, an
''' acknowledgment folder, two delivery flags, a supplier key and a notification mail, all listed in
''' a grid. On load, the grid is filled from AddDicoDAL.getDico and the RFC combo from
''' rfcDAL.getRFC, and both use the form's single connection string. Double-clicking a grid row
''' copies it into the inputs and locks the RFC combo. Agregar validates by running each field's
''' Leave handler and reading the label colours they set, then inserts when Id is 0 and updates
''' otherwise. After a save it reloads the grid and clears the inputs, while Enter in the inputs
''' moves focus like Tab.
''' </summary>
Public Class frmEnvioDiconsa
    ''' <summary>
    ''' Read once when the form instance is built and passed to every data-layer call in this form.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString()

    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        procesaRegistro()
    End Sub

    Private Sub procesaRegistro()
        Dim mensaje As String = ""
        Try
            Dim regMod As New UtileriasBuzon.addDicoBE
            Dim dgCxml As New UtileriasBuzon.AddDicoDAL
            ' validaInfo leaves one message per invalid field in mensaje, and the model is only
            ' built and saved when it returns True.
            If validaInfo(mensaje) Then
                With regMod
                    ' SelectedValue holds the "Rfc" member configured in llenaCombo, and a missing
                    ' selection throws into the Catch below.
                    .Rfc = Trim(CmbRfc.SelectedValue.ToString())
                    .RutaAcuse = Trim(TxtRutaAcuse.Text.Trim())
                    .EntregaAuto = ChbEntAuto.Checked
                    .EntregaProductivo = ChbProduccionPruebas.Checked
                    .Proveedor = txtProv.Text
                    .Mail = txtMail.Text
                    ' An empty hidden Id means a new record, so Id 0 selects the insert branch;
                    ' for example, text "7" gives Id 7 and goes to modificaDico. Non-numeric text
                    ' makes CInt throw, which the Catch reports.
                    If Trim(TxtId.Text) <> "" Then
                        .Id = CInt(TxtId.Text)
                    Else
                        .Id = 0
                    End If
                End With
                If regMod.Id = 0 Then 'Si el valor del Id en el Modelo viene con "0"
                    dgCxml.registraDico(regMod, conexion) 'Registramos el registro
                Else 'De lo contrario
                    dgCxml.modificaDico(regMod, conexion) 'Modificamos el registro.
                End If
                ' The grid is reloaded before the inputs are reset so it shows the saved row, and
                ' re-enabling the combo undoes the lock set by a row double-click.
                cargaGrid()
                TxtId.Text = ""
                CmbRfc.SelectedIndex = 0
                ChbEntAuto.Checked = False
                ChbProduccionPruebas.Checked = False
                TxtRutaAcuse.Text = ""
                CmbRfc.Enabled = True
                txtProv.Text = ""
                txtMail.Text = ""
            Else
                MessageBox.Show(mensaje, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar los datos para Envio a Diconsa: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Calls each field's Leave handler directly, so trimming and label colouring happen even for
    ''' fields that never had focus. The red label colour they leave is the verdict. Messages
    ''' accumulate, so an empty route and an empty mail give two messages in one box.
    ''' </summary>
    Private Function validaInfo(ByRef mensaje As String) As Boolean
        Dim valido As Boolean
        mensaje = ""
        Try
            TxtRutaAcuse_Leave(TxtRutaAcuse, New System.EventArgs)
            If LblRutaAcuse.ForeColor = System.Drawing.Color.Red Then
                mensaje += "Indique La Ruta de Acuse." & vbCr + vbLf
            Else
                LblRutaAcuse.ForeColor = Drawing.Color.SteelBlue
            End If
            txtProv_Leave(txtProv, New System.EventArgs)
            If lblProv.ForeColor = System.Drawing.Color.Red Then
                mensaje += "Indique la Clave del Proveedor." & vbCr + vbLf
            End If
            txtMail_Leave(txtMail, New System.EventArgs)
            If lblMail.ForeColor = System.Drawing.Color.Red Then
                ' This is the last possible message, so it has no trailing line break.
                mensaje += "Indique el Correo que recibirá la notificación de la factura "
            End If
            If mensaje = "" Then
                valido = True
            Else
                valido = False
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un error al validar la información: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return valido
    End Function

    ''' <summary>
    ''' Fills the grid first, then the RFC combo used for both new and edited records.
    ''' </summary>
    Private Sub frmEnvioSR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cargaGrid()
        llenaCombo()
    End Sub

    Private Sub dgvRegistro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegistro.CellDoubleClick
        Try
            LblRutaAcuse.ForeColor = Drawing.Color.SteelBlue
            ' RowIndex is -1 when the header is double-clicked, so nothing is loaded then.
            If e.RowIndex >= 0 Then
                ' Column names must match the fields of the source returned by getDico, and a
                ' missing column or a null cell throws into the Catch.
                TxtId.Text = dgvRegistro.Rows(e.RowIndex).Cells("ID").Value.ToString
                ' Assigning SelectedValue selects the combo item whose Rfc matches the row.
                CmbRfc.SelectedValue = dgvRegistro.Rows(e.RowIndex).Cells("RFC").Value.ToString
                TxtRutaAcuse.Text = dgvRegistro.Rows(e.RowIndex).Cells("RUTAACUSE").Value.ToString
                ChbEntAuto.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("ENTREGAAUTO").Value)
                ChbProduccionPruebas.Checked = CBool(dgvRegistro.Rows(e.RowIndex).Cells("ENTREGAPRODUCTIVO").Value)
                txtProv.Text = dgvRegistro.Rows(e.RowIndex).Cells("Proveedor").Value.ToString
                txtMail.Text = dgvRegistro.Rows(e.RowIndex).Cells("Mail").Value.ToString
                ' The RFC cannot be changed while a loaded row is being edited, and a save or
                ' Limpia re-enables it.
                CmbRfc.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurio el siguiente error al cargar los datos del registro: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub cargaGrid()
        Dim listCxml As New List(Of UtileriasBuzon.addDicoBE)
        Dim dw As New UtileriasBuzon.AddDicoDAL
        dgvRegistro.DataSource = dw.getDico(conexion)
    End Sub

    Public Sub llenaCombo()
        Dim dw As New UtileriasBuzon.rfcDAL
        Try
            ' Any failure is rethrown with added context instead of being shown here, so during
            ' Load it escapes the load handler.
            CmbRfc.DataSource = dw.getRFC(conexion)
            CmbRfc.ValueMember = "Rfc"
            CmbRfc.DisplayMember = "Rfc"
        Catch ex As Exception
            Throw New Exception("Hubo un error al recuperar la lista de RFC: " & ex.Message)
        Finally
            dw = Nothing
        End Try
    End Sub

    Private Sub btnLimpia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpia.Click
        TxtId.Text = ""
        ' Selecting index 0 needs the RFC list to have at least one item, and on an empty combo it
        ' throws.
        CmbRfc.SelectedIndex = 0
        TxtRutaAcuse.Text = ""
        ChbEntAuto.Checked = False
        ChbProduccionPruebas.Checked = False
        LblRutaAcuse.ForeColor = Drawing.Color.SteelBlue
        CmbRfc.Enabled = True
        txtMail.Text = ""
        txtProv.Text = ""
    End Sub

    Private Sub CmbRfc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbRfc.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub TxtRutaAcuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRutaAcuse.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Reemplazo el enter por la tecla tab para el cambio de foco entre los cuadros de texto
    ''' y evitar el " ding" del sistema.
    ''' </summary>
    ''' <param name="objSender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Shared Sub keyPress_TabControl(ByVal objSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Marking Enter handled suppresses the system beep, and SendKeys then moves focus to the
        ' next control in tab order. Every other key is left for normal processing.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub TxtRutaAcuse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRutaAcuse.Leave
        ' Trimming in place means the value later saved has no surrounding spaces, and
        ' whitespace-only input counts as empty.
        TxtRutaAcuse.Text = TxtRutaAcuse.Text.Trim
        If TxtRutaAcuse.Text = "" Then
            LblRutaAcuse.ForeColor = Drawing.Color.Red
        Else
            LblRutaAcuse.ForeColor = Drawing.Color.SteelBlue
        End If
    End Sub

    Private Sub btnRutaAcuse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRutaAcuse.Click
        Dim carpeta As New FolderBrowserDialog
        With carpeta
            ' The dialog opens at the drive root, and cancelling leaves the current text
            ' untouched. A picked folder is only recoloured valid when Leave or validation runs.
            .SelectedPath = "c:\"
            .Description = "Seleccióna la Ruta de Acuse."
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TxtRutaAcuse.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub ChbEntAuto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChbEntAuto.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub ChbProduccionPruebas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChbProduccionPruebas.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub btnRutaAcuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnRutaAcuse.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub txtProv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProv.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub txtMail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMail.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub txtProv_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProv.Leave
        txtProv.Text = txtProv.Text.Trim
        If txtProv.Text = "" Then
            lblProv.ForeColor = Drawing.Color.Red
        Else
            lblProv.ForeColor = Drawing.Color.SteelBlue
        End If
    End Sub

    Private Sub txtMail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMail.Leave
        Dim pattern As String = "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$" 'pattern
        txtMail.Text = txtMail.Text.Trim
        If txtMail.Text = "" Then
            lblMail.ForeColor = Drawing.Color.Red
        Else
            ' An empty field and a pattern mismatch both turn the label red, which validaInfo
            ' reports with the same message.
            If System.Text.RegularExpressions.Regex.IsMatch(Trim(txtMail.Text), pattern) Then 'Si coincide con el pattern...
                lblMail.ForeColor = Drawing.Color.SteelBlue
            Else
                lblMail.ForeColor = Drawing.Color.Red
            End If
        End If
    End Sub

End Class
