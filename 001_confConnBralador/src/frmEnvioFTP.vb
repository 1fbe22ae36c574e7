' Manages FTP configurations, each tied to an RFC and an addenda, with a grid of saved records and
' an edit panel. Data moves through ftpDAL, rfcDAL and AddendaDAL, all using one connection
' string. The addenda list depends on the RFC selected in CmbRfc. Double-clicking a grid row loads
' it and fills TxtId, which marks edit mode. On save, an empty TxtId inserts after a duplicate
' check, otherwise the record is updated; either way the grid reloads and the panel resets.
Imports UtileriasBuzon

Public Class frmEnvioFTP
    ''' <summary>
    ''' Read once per form instance and passed to every DAL call below.
    ''' </summary>
    Private conexion As String = ConnString.getConnString

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        procesaRegistro()
    End Sub

    Private Sub procesaRegistro()
        Dim mensaje As String = ""
        Try
            Dim unFTP As New ftpBE
            Dim FtpDAL As New ftpDAL
            ' validaInfo trims the text boxes and recolors the labels before the values are read;
            ' a false result only shows the collected messages.
            If validaInfo(mensaje) Then
                With unFTP
                    .RfcCont = Trim(Me.CmbRfc.SelectedValue.ToString())
                    .Usuario = Trim(Me.TxtUsuario.Text)
                    ' The password is stored encrypted; dgvRegistro_CellDoubleClick reverses it
                    ' with desencriptaDefault.
                    .Contrasena = RijndaelSimple.encriptaDefault(Trim(Me.TxtContraseña.Text))
                    .URL = Trim(Me.TxtUrl.Text)
                    .UsoME = Me.ChbUsoFtp.Checked
                    .ADDENDA = Trim(Me.CmbAddenda.SelectedValue.ToString())
                    ' BURO takes the selected item itself, while RFC and addenda take
                    ' SelectedValue from their bound lists; the double-click handler restores it
                    ' the same way.
                    .BURO = Trim(Me.CmbBuro.SelectedItem.ToString())

                    ' TxtId is filled only by a grid double-click, so an empty value means a new
                    ' record and becomes 0.
                    If Trim(Me.TxtId.Text) <> "" Then
                        .IdFTP = TxtId.Text
                    Else
                        .IdFTP = 0
                    End If
                End With

                ' Duplicates are checked by RFC and addenda only; user and URL are not compared.
                If unFTP.IdFTP = 0 Then
                    'validamos que no este registrado ya el rfc y la addenda
                    If FtpDAL.esFtpRegistrado(unFTP.RfcCont, unFTP.ADDENDA, conexion) Then
                        'Si ya existe en la base de datos solo se avisa al usuario
                        MessageBox.Show("La configuración que desea agregar ya se encuentra registrada.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        'Si no está registrado, registramos los nuevos datos
                        FtpDAL.registraFtp(unFTP, conexion)
                    End If
                Else
                    FtpDAL.modificaFtp(unFTP, conexion)
                End If
                ' The reset also runs after the duplicate notice, so the entered data is cleared
                ' in that case too.
                cargaGrid()
                TxtId.Text = ""
                ' Changing the RFC fires CmbRfc_SelectedValueChanged, which reloads the addenda
                ' list, so the addenda index is reset afterwards, against the new list.
                CmbRfc.SelectedIndex = 0
                TxtUsuario.Text = ""
                TxtContraseña.Text = ""
                TxtUrl.Text = ""
                ChbUsoFtp.Checked = False
                ' Unlocks the RFC that the double-click handler disabled for edit mode.
                CmbRfc.Enabled = True
                CmbAddenda.SelectedIndex = 0
                CmbBuro.SelectedIndex = 0
            Else
                MessageBox.Show(mensaje, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar el FTP: " & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one line per missing field in mensaje and returns True only when mensaje stays empty.
    ''' If an exception occurs it shows an error and the function ends without a Return, so it
    ''' yields the Boolean default, False.
    ''' </summary>
    Private Function validaInfo(ByRef mensaje As String) As Boolean
        mensaje = ""
        Try
            ' The Leave handlers are called directly so their trim and red-label check run even if
            ' the field never lost focus; the label color is then read as the result.
            TxtUsuario_Leave(TxtUsuario, New System.EventArgs)
            If LblUsuario.ForeColor = Color.Red Then
                mensaje = mensaje & "Indique El Campo Usuario." & vbNewLine
            Else
                LblUsuario.ForeColor = Color.SteelBlue
            End If
            TxtContraseña_Leave(TxtContraseña, New System.EventArgs)
            If LblContraseña.ForeColor = Color.Red Then
                mensaje = mensaje & "Indique La Contraseña del Usuario." & vbNewLine
            Else
                LblContraseña.ForeColor = Color.SteelBlue
            End If

            TxtUrl_Leave(TxtUrl, New System.EventArgs)
            If LblUrl.ForeColor = Color.Red Then
                mensaje = mensaje & "Indique La Url del Usuario." & vbNewLine
            Else
                LblUrl.ForeColor = Color.SteelBlue
            End If

            ' This text must match the placeholder LlenaAddenda inserts at index 0, because
            ' ValueMember is Descripcion.
            If CmbAddenda.SelectedValue.ToString() = "Selecciona una addenda" Then
                mensaje = mensaje & "Indique una addenda para la configuración." & vbNewLine
            End If

            If mensaje = "" Then
                Return True
            End If

            Return False

        Catch ex As Exception
            MessageBox.Show("Hubo un error al validar la información: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' LlenaAddenda reads CmbRfc.SelectedValue, so it must run after llenaCombo; their rethrown
    ''' exceptions are not caught here.
    ''' </summary>
    Private Sub frmEnvioFTP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cargaGrid()

        llenaCombo()

        LlenaAddenda()

        CmbBuro.SelectedIndex = 0
    End Sub

    Private Sub dgvRegistro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegistro.CellDoubleClick
        Try
            LblUsuario.ForeColor = Color.SteelBlue
            LblContraseña.ForeColor = Color.SteelBlue
            LblUrl.ForeColor = Color.SteelBlue


            ' Header clicks arrive with RowIndex -1 and are ignored.
            If e.RowIndex >= 0 Then
                'se obtiene el valor de la columna de Id
                TxtId.Text = dgvRegistro.Rows(e.RowIndex).Cells("IdFTP").Value.ToString()
                ' Setting the RFC reloads the addenda list via SelectedValueChanged, so it must
                ' come before the addenda is selected further down.
                CmbRfc.SelectedValue = dgvRegistro.Rows(e.RowIndex).Cells("RfcCont").Value.ToString()
                TxtUsuario.Text = dgvRegistro.Rows(e.RowIndex).Cells("Usuario").Value.ToString()
                ' An empty stored password is not decrypted, and the password box is cleared.
                If dgvRegistro.Rows(e.RowIndex).Cells("Contrasena").Value.ToString() <> "" Then
                    TxtContraseña.Text = RijndaelSimple.desencriptaDefault(dgvRegistro.Rows(e.RowIndex).Cells("Contrasena").Value.ToString())
                Else
                    TxtContraseña.Text = ""
                End If
                TxtUrl.Text = dgvRegistro.Rows(e.RowIndex).Cells("Url").Value.ToString()
                ' The cell value is converted to Boolean implicitly; a value that cannot convert
                ' lands in the Catch.
                ChbUsoFtp.Checked = dgvRegistro.Rows(e.RowIndex).Cells("UsoME").Value
                CmbAddenda.SelectedValue = dgvRegistro.Rows(e.RowIndex).Cells("Addenda").Value.ToString()
                CmbBuro.SelectedItem = dgvRegistro.Rows(e.RowIndex).Cells("Buro").Value.ToString()

                ' Locking the RFC keeps an edited record on its original RFC until the form is
                ' reset.
                CmbRfc.Enabled = False

            End If
        Catch ex As Exception
            MessageBox.Show("Ocurio el siguiente error al cargar los datos del registro: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub cargaGrid()
        Dim unFtp As New List(Of ftpBE)
        Dim FtpDAL As New ftpDAL

        ' Rebinds the grid to a fresh list; the column names read on double-click come from this
        ' source.
        Me.dgvRegistro.DataSource = FtpDAL.getFTP(conexion)

    End Sub

    Public Sub llenaCombo()
        Dim RfcDAL As New rfcDAL
        Try
            With Me.CmbRfc
                .DataSource = RfcDAL.getRFC(conexion)
                ' With ValueMember "Rfc", SelectedValue is the RFC text used by procesaRegistro
                ' and LlenaAddenda.
                .ValueMember = "Rfc"
                .DisplayMember = "Rfc"
            End With
        Catch ex As Exception
            ' The error is rethrown with context, so the caller decides how to report it.
            Throw New Exception("Hubo un error al recuperar la lista de RFC: " & ex.Message)
        Finally
            RfcDAL = Nothing
        End Try
    End Sub

    Public Sub LlenaAddenda()
        'LLENAR EL COMBOBOX  
        Dim unAddn As AddendaBE
        Try
            Dim AddnDAL As New AddendaDAL
            Dim lista As List(Of AddendaBE)
            lista = AddnDAL.getAddendasByRFC(Me.CmbRfc.SelectedValue.ToString(), conexion)

            unAddn = New AddendaBE
            unAddn.Descripcion = "Selecciona una addenda"
            ' The placeholder carries only a description and is placed first, so SelectedIndex 0
            ' always selects it after a reload.
            lista.Insert(0, unAddn)

            CmbAddenda.DisplayMember = "Descripcion"
            CmbAddenda.ValueMember = "Descripcion"
            ' DataSource is set after DisplayMember and ValueMember, so the list binds with the
            ' members already chosen.
            CmbAddenda.DataSource = lista

        Catch ex As Exception
            Throw New Exception("Hubo un error al recuperar la lista de Addendas: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same reset as after a save, plus returning the labels to their neutral color.
    ''' </summary>
    Private Sub btnLimpia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpia.Click
        TxtId.Text = ""
        CmbRfc.SelectedIndex = 0
        TxtUsuario.Text = ""
        TxtContraseña.Text = ""
        TxtUrl.Text = ""
        ChbUsoFtp.Checked = False
        LblUsuario.ForeColor = Color.SteelBlue
        LblContraseña.ForeColor = Color.SteelBlue
        LblUrl.ForeColor = Color.SteelBlue
        CmbRfc.Enabled = True
        CmbAddenda.SelectedIndex = 0
        CmbBuro.SelectedIndex = 0
    End Sub

    Private Sub ChbUsoFtp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChbUsoFtp.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub CmbRfc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbRfc.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub TxtUsuario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtUsuario.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub TxtContraseña_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtContraseña.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    Private Sub TxtUrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtUrl.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Shared so other handlers can reuse it; Enter is consumed and turned into a Tab, moving focus
    ''' to the next control instead of inserting a character.
    ''' </summary>
    Public Shared Sub keyPress_TabControl(ByVal objSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Enter salta al siguiente objeto
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Trims the field in place; a red label is the flag that validaInfo later reads.
    ''' </summary>
    Private Sub TxtUsuario_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUsuario.Leave
        TxtUsuario.Text = TxtUsuario.Text.Trim  'Eliminar espacios al inicio y al final del string
        If TxtUsuario.Text = "" Then
            LblUsuario.ForeColor = Color.Red
        Else
            LblUsuario.ForeColor = Color.SteelBlue
        End If
    End Sub

    Private Sub TxtContraseña_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtContraseña.Leave
        TxtContraseña.Text = TxtContraseña.Text.Trim  'Eliminar espacios al inicio y al final del string
        If TxtContraseña.Text = "" Then
            LblContraseña.ForeColor = Color.Red
        Else
            LblContraseña.ForeColor = Color.SteelBlue
        End If
    End Sub

    Private Sub TxtUrl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUrl.Leave
        TxtUrl.Text = TxtUrl.Text.Trim  'Eliminar espacios al inicio y al final del string
        If TxtUrl.Text = "" Then
            LblUrl.ForeColor = Color.Red
        Else
            LblUrl.ForeColor = Color.SteelBlue
        End If
    End Sub

    ''' <summary>
    ''' Keeps the addenda list in step with the RFC. Errors are shown here instead of propagating,
    ''' unlike in the Load handler.
    ''' </summary>
    Private Sub CmbRfc_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbRfc.SelectedValueChanged
        Try
            LlenaAddenda()
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al llenar addenda: " & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
