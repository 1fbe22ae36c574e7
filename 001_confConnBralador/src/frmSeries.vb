' Windows form for registering and editing series, each with a certificate (.cer), a key (.key)
' and a password, with the stored series listed in a grid. Loading the form and every successful
' save call inicializaForm, which returns to Alta mode, clears the boxes and rebinds the grid from
' serDAL.getSeries. Clicking a row's "Editar" cell switches to Modificacion and fills the boxes
' from that row. Guardar checks the fields, then the certificate, then inserts or updates the
' series and keeps copies of the files under ruta\Cert, named by the series Id. The Leave handlers
' record pass or fail as label colours, and validaInformacion reads those colours back, so they
' act as shared state.
Imports UtileriasBuzon

Public Class frmSeries
    ''' <summary>
    ''' btnGuardar acts only on Alta and Modificacion. With any other value nothing is saved, but
    ''' the form is still reset.
    ''' </summary>
    Public Enum enOperacion As Byte
        Alta = 0
        Baja = 1
        Modificacion = 2
        Consulta = 3
        Nada = 4
    End Enum
    ''' <summary>
    ''' Set to Alta by the constructor and by each inicializaForm, and switched to Modificacion only
    ''' by the grid's "Editar" cell.
    ''' </summary>
    Private oOperacion As enOperacion
    ''' <summary>
    ''' Taxpayer id taken from the row being edited and passed to the ownership check in
    ''' validaCertificado. inicializaForm does not reset it, so it keeps the last edited row's
    ''' value.
    ''' </summary>
    Private rfc As String = ""

    ''' <summary>
    ''' In Modificacion the Id of this object chooses both the file names under Cert and the row
    ''' that actualizaSerie updates.
    ''' </summary>
    Private serie As UtileriasBuzon.serieBE
    Private serDAL As UtileriasBuzon.serieDAL
    ''' <summary>
    ''' Both values are read once, when the form is built. ruta is the root that holds the Cert
    ''' folder with the copied files.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()
    Private ruta As String = My.Settings.ruta

#Region "Eventos Form"

    Private Sub frmSeries_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' The form is shown before the grid loads so it is visible during the query. Any error
            ' closes it after the message.
            Me.Show()

            inicializaForm()

        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al inicializar el formulario." + vbCrLf + ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Enter is turned into Tab to move focus on. Letters and control keys such as Backspace get
    ''' through, and every other key, digits included, is blocked.
    ''' </summary>
    Private Sub txtSerie_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSerie.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        ElseIf Char.IsLetter(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as txtSerie, but only digits and control keys get through.
    ''' </summary>
    Private Sub txtNoAprob_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNoAprob.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        ElseIf Char.IsDigit(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The label colour is the flag that validaInformacion reads: red means the trimmed text is
    ''' empty.
    ''' </summary>
    Private Sub txtNoAprob_Leave(sender As Object, e As EventArgs) Handles txtNoAprob.Leave
        txtNoAprob.Text = txtNoAprob.Text.Trim()

        If (txtNoAprob.Text = "") Then
            lblNoAprob.ForeColor = Color.Red
        Else
            lblNoAprob.ForeColor = Color.SteelBlue
        End If

    End Sub


#End Region

    Public Sub New()


        ' InitializeComponent has to run first because the rest of the form uses the designer
        ' controls.
        Me.InitializeComponent()

        serie = New serieBE()
        serDAL = New serieDAL()

        oOperacion = enOperacion.Alta
    End Sub


#Region "Eventos Certificado"

    Private Sub txtCert_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCert.KeyPress
        csValidaciones.sendTab(sender, e)
    End Sub
    Private Sub txtKey_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtKey.KeyPress
        csValidaciones.sendTab(sender, e)
    End Sub


    ''' <summary>
    ''' A cancelled dialog leaves the text as it was. The check still runs afterwards, so the label
    ''' matches whatever the box holds.
    ''' </summary>
    Private Sub btnCert_Click(sender As Object, e As EventArgs) Handles btnCert.Click
        Dim UploadDialog As OpenFileDialog = New OpenFileDialog

        UploadDialog.Title = "Certificado del Sello de CFD"
        UploadDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        UploadDialog.Filter = "Certificado del Sello de CFD | *.cer"
        UploadDialog.Multiselect = False

        If UploadDialog.ShowDialog = DialogResult.OK Then
            txtCert.Text = UploadDialog.FileName
        End If

        txtCert_Leave(txtCert, New EventArgs())
    End Sub
    ''' <summary>
    ''' Red when the trimmed path is empty or when valida_archivoExiste rejects it for the "CER"
    ''' kind, and SteelBlue otherwise.
    ''' </summary>
    Private Sub txtCert_Leave(sender As Object, e As EventArgs) Handles txtCert.Leave
        txtCert.Text = txtCert.Text.Trim()

        If (txtCert.Text = "") Then
            lblCert.ForeColor = Color.Red
        Else
            Dim cert As String = txtCert.Text

            If csValidaciones.valida_archivoExiste(cert, "CER") Then
                lblCert.ForeColor = Color.SteelBlue
            Else
                lblCert.ForeColor = Color.Red
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same check as txtCert_Leave, using the "KEY" kind.
    ''' </summary>
    Private Sub txtKey_Leave(sender As Object, e As EventArgs) Handles txtKey.Leave
        txtKey.Text = txtKey.Text.Trim()

        If (txtKey.Text = "") Then
            lblKey.ForeColor = Color.Red
        Else
            Dim key As String = txtKey.Text

            If csValidaciones.valida_archivoExiste(key, "KEY") Then
                lblKey.ForeColor = Color.SteelBlue
            Else
                lblKey.ForeColor = Color.Red
            End If
        End If
    End Sub

    Private Sub btnKey_Click(sender As Object, e As EventArgs) Handles btnKey.Click
        Dim UploadDialog As OpenFileDialog = New OpenFileDialog

        UploadDialog.Title = "Llave del Sello de CFD"
        UploadDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        UploadDialog.Filter = "Llave del Sello de CFD | *.key"
        UploadDialog.Multiselect = False

        If UploadDialog.ShowDialog = DialogResult.OK Then
            txtKey.Text = UploadDialog.FileName
        End If

        txtKey_Leave(txtKey, New EventArgs())
    End Sub

#End Region


#Region "Eventos Clave CSD"

    Private Sub txtPwd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPwd.KeyPress
        csValidaciones.sendTab(sender, e)
    End Sub
    ''' <summary>
    ''' The password is not trimmed, so a value made only of spaces counts as present.
    ''' </summary>
    Private Sub txtPwd_Leave(sender As Object, e As EventArgs) Handles txtPwd.Leave
        If (txtPwd.Text = "") Then
            lblPwd.ForeColor = Color.Red
        Else
            lblPwd.ForeColor = Color.SteelBlue
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Resets mode, the working object, the text boxes and the grid. Label colours are not reset
    ''' and keep their last state.
    ''' </summary>
    Private Sub inicializaForm()
        oOperacion = enOperacion.Alta

        serie = New UtileriasBuzon.serieBE

        limpiaControles()

        cargaSeriesRegistradas()
    End Sub

    Private Sub cargaSeriesRegistradas()
        Dim lista As List(Of UtileriasBuzon.serieBE) = serDAL.getSeries(conexion, ruta)
        ' With AutoGenerateColumns off, only the designer columns (colId, colSerie and so on) are
        ' shown. DataSource is cleared before Rows.Clear because a data-bound DataGridView throws
        ' when its rows are cleared directly.
        DataGridView1.AutoGenerateColumns = False

        If (DataGridView1.DataSource Is Nothing) Then
            DataGridView1.Rows.Clear()
        Else
            DataGridView1.DataSource = Nothing
            DataGridView1.Rows.Clear()
        End If

        DataGridView1.DataSource = lista
    End Sub

    Private Sub limpiaControles()
        txtSerie.Text = ""
        txtNoAprob.Text = ""
        txtCert.Text = ""
        txtKey.Text = ""
        txtPwd.Text = ""
    End Sub


    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click

        Try
            ' AndAlso skips the certificate checks when a field check fails, so the user sees only
            ' one message box.
            If validaInformacion() AndAlso validaCertificado() Then

                If (oOperacion = enOperacion.Alta) Then
                    ' Creamos el objeto serie

                    serie = New serieBE()
                    serie.Id = 0
                    serie.Serie = txtSerie.Text.Trim()
                    serie.noAprobacion = txtNoAprob.Text
                    serie.pwd = txtPwd.Text
                    serie.rutaCert = ""
                    serie.rutaKey = ""

                    ' The series is registered first with empty paths because the file names come
                    ' from the Id the database returns. Only then are the files copied and the row
                    ' updated with the final paths. For example, Id 7 gives ruta\Cert\7.cer
                    ' and ruta\Cert\7.key.
                    Dim datosCert As Byte() = System.IO.File.ReadAllBytes(txtCert.Text)
                    ' Both files are read before registraSerie, so an unreadable file throws
                    ' before any row is inserted.
                    Dim datosKey As Byte() = System.IO.File.ReadAllBytes(txtKey.Text)

                    serie.Id = serDAL.registraSerie(serie, conexion)

                    ' When the Id is zero or less, no files are written and no update runs, but
                    ' the form is still reset below.
                    If (serie.Id > 0) Then
                        If Not System.IO.Directory.Exists(ruta + "\Cert\") Then
                            System.IO.Directory.CreateDirectory(ruta + "\Cert\")
                        End If

                        serie.rutaCert = ruta + "\Cert\" + serie.Id.ToString() + ".cer"
                        serie.rutaKey = ruta + "\Cert\" + serie.Id.ToString() + ".key"

                        System.IO.File.WriteAllBytes(serie.rutaCert, datosCert)
                        System.IO.File.WriteAllBytes(serie.rutaKey, datosKey)

                        serDAL.actualizaSerie(serie, conexion)
                    End If
                ElseIf (oOperacion = enOperacion.Modificacion AndAlso serie.Id > 0) Then

                    If Not System.IO.Directory.Exists(ruta + "\Cert\") Then
                        System.IO.Directory.CreateDirectory(ruta + "\Cert\")
                    End If


                    serie.Serie = txtSerie.Text.Trim()
                    serie.noAprobacion = txtNoAprob.Text

                    ' The paths are rebuilt from the Id, so the stored paths always take the form
                    ' ruta\Cert\Id.cer and ruta\Cert\Id.key, whatever the row held before.
                    serie.rutaCert = ruta + "\Cert\" + serie.Id.ToString() + ".cer"
                    serie.rutaKey = ruta + "\Cert\" + serie.Id.ToString() + ".key"

                    ' The comparison ignores case. When the box already holds the series file in
                    ' the Cert folder, nothing is copied, so the file is never copied onto itself.
                    If (txtCert.Text.ToUpper() <> serie.rutaCert.ToUpper()) Then
                        ' The True argument overwrites a file left by an earlier save of the same
                        ' Id.
                        System.IO.File.Copy(txtCert.Text, serie.rutaCert, True)
                    End If

                    If (txtKey.Text.ToUpper() <> serie.rutaKey.ToUpper()) Then
                        System.IO.File.Copy(txtKey.Text, serie.rutaKey, True)
                    End If

                    serie.pwd = txtPwd.Text

                    serDAL.actualizaSerie(serie, conexion)

                End If

                ' The form is reset only after a save that passed validation. When validation
                ' fails, the user's entries stay in place for correction.
                inicializaForm()

            End If


        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al configurar la Serie." + vbCrLf + ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "Validaciones"

    ''' <summary>
    ''' All three checks run on the certificate path and their messages are gathered, so a single
    ''' warning lists every failure. The key and the password are not examined here.
    ''' </summary>
    Private Function validaCertificado() As Boolean
        Dim mensaje As String
        Dim serie As String

        Dim certificado As String = txtCert.Text
        Dim key As String = txtKey.Text

        serie = certificado

        serie = UtileriasBuzon.csUtilsCertificados.getSerieCertificado(certificado)
        mensaje = ""

        If (serie = "") Then
            mensaje = mensaje + "No es posible obtener el Número de Certificado." + vbCrLf
        End If

        ' The validity check and the ownership check against rfc both come from
        ' csUtilsCertificados and use the same path as getSerieCertificado.
        If Not UtileriasBuzon.csUtilsCertificados.esCertificadoVigente(certificado) Then
            mensaje = mensaje + "El Certificado proporcionado no es vigente." + vbCrLf
        End If

        If Not UtileriasBuzon.csUtilsCertificados.esCertificadoContribuyente(certificado, rfc) Then
            mensaje = mensaje + "El Certificado no pertenece al Contribuyente " + rfc + "." + vbCrLf
        End If

        If (mensaje = "") Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores:" + vbCrLf + mensaje, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each Leave handler is run first so the label colours reflect the current text, even for a
    ''' box that never lost focus. Then every red label adds its message.
    ''' </summary>
    Private Function validaInformacion() As Boolean
        Dim mensaje As String
        mensaje = ""

        ' -- Validamos No. de Aprobación
        txtNoAprob_Leave(txtNoAprob, New EventArgs())
        If (lblNoAprob.ForeColor = Color.Red) Then
            mensaje = mensaje + "El Número de Aprobación es requerido." + vbCrLf
        End If

        ' -- Obtenemos el certificado
        txtCert_Leave(txtCert, New EventArgs())
        If (lblCert.ForeColor = Color.Red) Then
            mensaje = mensaje + "Seleccione el Certificado de Sello del CFD." + vbCrLf
        End If

        ' -- Obtenemos la llave
        txtKey_Leave(txtKey, New EventArgs())
        If (lblKey.ForeColor = Color.Red) Then
            mensaje = mensaje + "Seleccione la Llave del CFD a emitir." + vbCrLf
        End If

        ' -- Validamos contraseña
        txtPwd_Leave(txtPwd, New EventArgs())
        If (lblPwd.ForeColor = Color.Red) Then
            mensaje = mensaje + "Indique la Contraseña." + vbCrLf
        End If

        If (mensaje = "") Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores: " + vbCrLf + mensaje, "Errores", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function

#End Region

    ' Editar la serie
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' A header click has RowIndex -1 and is ignored, as is a click in any column not named
        ' "Editar".
        If e.RowIndex >= 0 AndAlso (DataGridView1.Columns(e.ColumnIndex).Name = "Editar") Then
            oOperacion = enOperacion.Modificacion

            serie = New UtileriasBuzon.serieBE()

            serie.Id = CInt(DataGridView1.Rows(e.RowIndex).Cells("colId").Value)
            ' rfc is read from the bound serieBE itself rather than from a cell, so it needs no
            ' grid column.
            rfc = CType(DataGridView1.Rows(e.RowIndex).DataBoundItem, serieBE).rfcCont
            serie.Serie = DataGridView1.Rows(e.RowIndex).Cells("colSerie").Value.ToString()
            serie.noAprobacion = DataGridView1.Rows(e.RowIndex).Cells("colNoAprob").Value.ToString()
            serie.rutaCert = DataGridView1.Rows(e.RowIndex).Cells("colCert").Value.ToString()
            serie.rutaKey = DataGridView1.Rows(e.RowIndex).Cells("colKey").Value.ToString()
            serie.pwd = DataGridView1.Rows(e.RowIndex).Cells("colPwd").Value.ToString()

            txtSerie.Text = serie.Serie
            txtNoAprob.Text = serie.noAprobacion
            ' The boxes get the stored paths, so an unchanged file gives paths equal to the
            ' rebuilt ones at save time, and the copy is skipped.
            txtCert.Text = serie.rutaCert
            txtKey.Text = serie.rutaKey
            txtPwd.Text = serie.pwd

        End If
    End Sub


End Class
