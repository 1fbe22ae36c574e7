Imports System.IO

''' <summary>
''' Asistente de la cuenta Bralador: valida la cuenta en el servicio de Series (validaUsuario),
''' toma el CSD (.cer, .key, contraseña) y el logo, y registra el equipo en la cuenta
''' (registraUsuario), que devuelve las series de la cuenta. Quien lo abre lee los datos con los
''' métodos get* cuando statusProcesoFinalizado es True.
''' </summary>
Public Class frmConfigBralador
    Inherits Form

    ''' <summary>
    ''' _claveEquipo is sent as idequipo when registering, and _urlSeries is the address that
    ''' servicio gives to every proxy it builds.
    ''' </summary>
    Private _claveEquipo, _urlSeries As String
    ''' <summary>
    ''' Set to True only after registraUsuario answers with status True, just before the form
    ''' closes; Cancelar and a failed registration leave it False.
    ''' </summary>
    Private _finalizado As Boolean = False
    ''' <summary>
    ''' Holds the account from the last successful validaUsuario, is reset to Nothing when a
    ''' validation fails, and btnAceptar_Click refuses to register while it is Nothing.
    ''' </summary>
    Private _cuenta As Series.Cuenta
    ''' <summary>
    ''' Starts as an empty array, so getSeries does not return Nothing even when the registration
    ''' answer carries no series.
    ''' </summary>
    Private _series As Series.Serie() = {}

    Friend WithEvents txtRfc, txtPwdBralador, txtCer, txtKey, txtPwdCSD, txtLogo As TextBox
    Friend WithEvents btnValidar, btnCer, btnKey, btnLogo, btnAceptar, btnCancelar As Button
    Friend lblCuenta As Label

    ''' <summary>
    ''' The controls are built in code, and y is the top of the next row: campo moves it down 30 per
    ''' row, giving rows at 12 and 42, lblCuenta at 72, then, after y += 28, txtCer at 100, txtKey
    ''' 130, txtPwdCSD 160 and txtLogo 190.
    ''' </summary>
    Public Sub New(ByVal claveEquipo As String, ByVal descripcionEquipo As String, ByVal rutaAplicacion As String, ByVal urlSeries As String)
        _claveEquipo = claveEquipo
        _urlSeries = urlSeries
        Text = "Bralador :: Configuración de la cuenta (" & descripcionEquipo & ")"
        ClientSize = New Size(520, 300)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Dim y As Integer = 12
        txtRfc = campo("txtRfc", "RFC de la cuenta", y, False)
        txtPwdBralador = campo("txtPwdBralador", "Contraseña Bralador", y, True)
        btnValidar = boton("btnValidar", "Validar cuenta", 380, 12)
        lblCuenta = New Label With {.Name = "lblCuenta", .Location = New Point(12, y), .Size = New Size(496, 20)}
        Controls.Add(lblCuenta)
        y += 28
        txtCer = campo("txtCer", "Certificado (.cer)", y, False)
        ' By this point campo has already moved y past the row, so each browse button takes its
        ' text box's Top instead of y.
        btnCer = boton("btnCer", "...", 372, txtCer.Top)
        txtKey = campo("txtKey", "Llave (.key)", y, False)
        btnKey = boton("btnKey", "...", 372, txtKey.Top)
        txtPwdCSD = campo("txtPwdCSD", "Contraseña del CSD", y, True)
        txtLogo = campo("txtLogo", "Logo (opcional)", y, False)
        btnLogo = boton("btnLogo", "...", 372, txtLogo.Top)
        btnAceptar = boton("btnAceptar", "Registrar", 300, 260)
        btnCancelar = boton("btnCancelar", "Cancelar", 410, 260)
        ' At width 38 the browse buttons span x 372 to 410, just right of the text boxes, which
        ' end at 155 + 210 = 365.
        btnCer.Width = 38 : btnKey.Width = 38 : btnLogo.Width = 38
    End Sub

    ''' <summary>
    ''' The label is placed 3 pixels lower than the box so their text lines up, and y is ByRef so
    ''' each call leaves it at the next row.
    ''' </summary>
    Private Function campo(ByVal nombre As String, ByVal etiqueta As String, ByRef y As Integer, ByVal oculto As Boolean) As TextBox
        Controls.Add(New Label With {.Text = etiqueta, .Location = New Point(12, y + 3), .Size = New Size(140, 20)})
        Dim txt As New TextBox With {.Location = New Point(155, y), .Size = New Size(210, 20), .Name = nombre}
        If oculto Then txt.PasswordChar = "*"c
        Controls.Add(txt)
        y += 30
        Return txt
    End Function

    Private Function boton(ByVal nombre As String, ByVal texto As String, ByVal x As Integer, ByVal y As Integer) As Button
        Dim btn As New Button With {.Name = nombre, .Text = texto, .Location = New Point(x, y), .Size = New Size(100, 24)}
        Controls.Add(btn)
        Return btn
    End Function

    ''' <summary>
    ''' A new proxy is made for each call, always pointed at the URL given to the constructor.
    ''' </summary>
    Private Function servicio() As Series.WSseriescertificados
        Dim ws As New Series.WSseriescertificados
        ws.Url = _urlSeries
        Return ws
    End Function

    Private Sub btnValidar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnValidar.Click
        Try
            ' The RFC is trimmed and upper-cased, while the password is sent exactly as typed.
            Dim res As Series.ResInfoFiscal = servicio().validaUsuario(txtRfc.Text.Trim.ToUpper, txtPwdBralador.Text)
            ' A validation counts only when a response came back with status True and an account;
            ' otherwise the account is cleared so Registrar stays blocked.
            If res IsNot Nothing AndAlso res.status AndAlso res.cuenta IsNot Nothing Then
                _cuenta = res.cuenta
                lblCuenta.Text = "Cuenta: " & _cuenta.Rfc & " " & _cuenta.RazonSocial & " (" & _cuenta.ModeloFacturacion & ")"
            Else
                _cuenta = Nothing
                lblCuenta.Text = ""
                MessageBox.Show("No fue posible validar la cuenta: " & If(res Is Nothing, "", res.descripcion), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' A communication error leaves _cuenta and the label as they were before the click.
            MessageBox.Show("Hubo un error al comunicarse con el servicio de Series: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        ' The checks run in this order: validated account, existing .cer and .key files with a
        ' non-empty CSD password, then the logo, which must exist only when one is given.
        If _cuenta Is Nothing Then
            MessageBox.Show("Valide primero su cuenta Bralador.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf Not File.Exists(txtCer.Text) OrElse Not File.Exists(txtKey.Text) OrElse txtPwdCSD.Text = "" Then
            MessageBox.Show("Indique el certificado, la llave y la contraseña de su CSD.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf txtLogo.Text <> "" AndAlso Not File.Exists(txtLogo.Text) Then
            MessageBox.Show("El logo indicado no existe.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Try
                ' The Bralador password travels as codigo, together with this workstation's key
                ' and the validated account.
                Dim registro As New Series.Registro With {.codigo = txtPwdBralador.Text, .idequipo = _claveEquipo, .cuenta = _cuenta}
                Dim res As Series.ResSeries = servicio().registraUsuario(registro)
                If res IsNot Nothing AndAlso res.status Then
                    ' If the answer has no series, the empty array from the field is kept.
                    If res.series IsNot Nothing Then _series = res.series
                    _finalizado = True
                    ' _finalizado is set before Close so the caller sees True once the dialog
                    ' returns.
                    Close()
                Else
                    MessageBox.Show("No fue posible registrar el equipo en su cuenta: " & If(res Is Nothing, "", res.descripcion), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Catch ex As Exception
                MessageBox.Show("Hubo un error al comunicarse con el servicio de Series: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
        Close()
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, the target text box keeps its previous text.
    ''' </summary>
    Private Sub buscaArchivo(ByVal destino As TextBox, ByVal filtro As String)
        Using dlg As New OpenFileDialog With {.Filter = filtro, .Multiselect = False}
            If dlg.ShowDialog() = DialogResult.OK Then destino.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnCer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCer.Click
        buscaArchivo(txtCer, "Certificado del Sello | *.cer")
    End Sub

    Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKey.Click
        buscaArchivo(txtKey, "Llave del Sello | *.key")
    End Sub

    Private Sub btnLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogo.Click
        buscaArchivo(txtLogo, "Imágenes | *.jpg;*.png;*.bmp")
    End Sub

    ''' <summary>
    ''' The get* values are meaningful only when this is True; the CSD and logo paths were checked
    ''' for existence only when Registrar was pressed.
    ''' </summary>
    Public Function statusProcesoFinalizado() As Boolean
        Return _finalizado
    End Function

    Public Function getSeries() As Series.Serie()
        Return _series
    End Function

    Public Function getCuenta() As Series.Cuenta
        Return _cuenta
    End Function

    ''' <summary>
    ''' These getters return whatever the text boxes hold when they are called, not a copy taken at
    ''' registration.
    ''' </summary>
    Public Function getRutaCert() As String
        Return txtCer.Text
    End Function

    Public Function getRutaKey() As String
        Return txtKey.Text
    End Function

    Public Function getPwdCSD() As String
        Return txtPwdCSD.Text
    End Function

    Public Function getPwdBralador() As String
        Return txtPwdBralador.Text
    End Function

    Public Function getLogo() As String
        Return txtLogo.Text
    End Function
End Class
