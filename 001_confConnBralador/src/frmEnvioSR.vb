' A Windows Forms screen for keeping records that pair an RFC, chosen from a combo box, with an
' acknowledgment folder path and two delivery flags. On load it fills the grid from AddSRDAL.getSR
' and the combo from rfcDAL.getRFC, using the connection string held in a field. Double-clicking a
' grid row copies that row into the inputs and locks the RFC combo, so the next save updates that
' record. With no Id, a save inserts a new one. After a save the grid is reloaded and the inputs
' are reset, and Enter in the inputs moves focus as Tab does.
Imports UtileriasBuzon

Public Class frmEnvioSR

    ''' <summary>
    ''' Read once when the form is created and passed to every data-access call on this form.
    ''' </summary>
    Private conexion As String = ConnString.getConnString

    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        procesaRegistro()
    End Sub

    Private Sub procesaRegistro()
        Dim msgError As String = ""
        Try
            Dim brfc As New AddSRBE

            Dim drfc As New AddSRDAL
            With brfc
                ' On failed validation nothing is saved, and the collected messages are shown
                ' instead.
                If validaInfo(msgError) = True Then
                    .Rfc = Trim(CmbRfc.SelectedValue.ToString)
                    .RutaAcuse = Trim(TxtRutaAcuse.Text.Trim)
                    .EntregaAuto = ChbEntAuto.Checked
                    .EntregaProductivo = ChbProduccionPruebas.Checked
                    ' TxtId is filled only by a grid double-click. Empty text gives Id 0 and an
                    ' insert through registraSR, while a row with ID 5 gives an update through
                    ' modificaSR. The text is converted implicitly, and a failed conversion ends
                    ' up in the Catch below.
                    If Trim(TxtId.Text) <> "" Then
                        .Id = TxtId.Text
                    Else
                        .Id = 0
                    End If

                    If .Id = 0 Then
                        drfc.registraSR(brfc, conexion)
                    Else
                        drfc.modificaSR(brfc, conexion)
                    End If

                    ' The grid is reloaded before the inputs are cleared, so the saved change
                    ' shows at once.
                    cargaGrid()

                    TxtId.Text = ""
                    CmbRfc.SelectedIndex = 0
                    ChbEntAuto.Checked = False
                    ChbProduccionPruebas.Checked = False
                    TxtRutaAcuse.Text = ""
                    CmbRfc.Enabled = True
                Else
                    MessageBox.Show(msgError, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End With

        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar los datos para Envio a Soriana: " & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Function validaInfo(ByRef mensaje As String) As Boolean
        mensaje = ""
        Try
            ' The Leave handler is called directly to trim the path and colour the label. Its
            ' colour is then read back as the result, so both methods must use Color.Red for
            ' "missing".
            TxtRutaAcuse_Leave(TxtRutaAcuse, New System.EventArgs)
            If LblRutaAcuse.ForeColor = Color.Red Then
                mensaje &= "Indique La Ruta de Acuse." & vbNewLine
            Else
                LblRutaAcuse.ForeColor = Color.SteelBlue
            End If
            If mensaje = "" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un error al validar la información: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub frmEnvioSR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cargaGrid()
        llenaCombo()
    End Sub

    Private Sub dgvRegistro_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegistro.CellDoubleClick
        Try
            LblRutaAcuse.ForeColor = Color.SteelBlue
            ' A RowIndex of -1 is the header row and is ignored.
            If e.RowIndex >= 0 Then
                ' These cell names must match the column names of the table that getSR returns.
                TxtId.Text = dgvRegistro.Rows(e.RowIndex).Cells("ID").Value.ToString
                CmbRfc.SelectedValue = dgvRegistro.Rows(e.RowIndex).Cells("RFC").Value.ToString
                TxtRutaAcuse.Text = dgvRegistro.Rows(e.RowIndex).Cells("RUTAACUSE").Value.ToString
                ChbEntAuto.Checked = dgvRegistro.Rows(e.RowIndex).Cells("ENTREGAAUTO").Value
                ChbProduccionPruebas.Checked = dgvRegistro.Rows(e.RowIndex).Cells("ENTREGAPRODUCTIVO").Value
                ' The RFC is locked while editing an existing record. Clearing the inputs or
                ' saving unlocks it again.
                CmbRfc.Enabled = False
            End If

        Catch ex As Exception
            MessageBox.Show("Ocurio el siguiente error al cargar los datos del registro: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub cargaGrid()
        Dim rfcBE As New List(Of AddSRBE)
        Dim dAddSR As New AddSRDAL
        dgvRegistro.DataSource = dAddSR.getSR(conexion)
    End Sub

    Public Sub llenaCombo()
        Dim dc As New rfcDAL
        Try
            CmbRfc.DataSource = dc.getRFC(conexion)
            CmbRfc.ValueMember = "Rfc"
            CmbRfc.DisplayMember = "Rfc"
        Catch ex As Exception
            ' The error is wrapped and rethrown rather than shown, so it surfaces from the Load
            ' handler that calls this.
            Throw New Exception("Hubo un error al recuperar la lista de RFC: " & ex.Message)
        Finally
            dc = Nothing
        End Try
    End Sub

    Private Sub btnLimpia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpia.Click
        TxtId.Text = ""
        CmbRfc.SelectedIndex = 0
        TxtRutaAcuse.Text = ""
        ChbEntAuto.Checked = False
        ChbProduccionPruebas.Checked = False
        LblRutaAcuse.ForeColor = Color.SteelBlue
        CmbRfc.Enabled = True
    End Sub

    Private Sub CmbRfc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbRfc.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub TxtRutaAcuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRutaAcuse.KeyPress
        keyPress_TabControl(sender, e)
    End Sub
    Shared Sub keyPress_TabControl(ByVal objSender As Object, ByVal e As KeyPressEventArgs)
        ' Enter is swallowed and a Tab is sent, so focus moves to the next control in tab order.
        ' The method is Shared because it uses no form state.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub TxtRutaAcuse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRutaAcuse.Leave
        TxtRutaAcuse.Text = TxtRutaAcuse.Text.Trim
        If TxtRutaAcuse.Text = "" Then
            LblRutaAcuse.ForeColor = Color.Red
        Else
            LblRutaAcuse.ForeColor = Color.SteelBlue
        End If
    End Sub

    Private Sub btnRutaAcuse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRutaAcuse.Click
        Dim fb As New FolderBrowserDialog
        With fb
            .SelectedPath = "c:\"
            .Description = "Seleccióna la Ruta de Acuse."
            ' The text box changes only when the user confirms a folder. Cancelling keeps the
            ' previous path.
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
End Class
