' Manages one logo image per RFC record, with the records loaded through logoDAL from the settings
' folder and the database connection. Loading binds the records into cmbRfc, and each selection
' previews that record's logo or a placeholder image. Saving validates the form, copies the chosen
' JPG into ruta\Logos, stores the new path through registraLogo, and then reloads the list. rfcLs
' is shared by the preview and the save, and lblRuta's colour carries the path check from
' txtRuta_Leave to validaInformacion.
Imports UtileriasBuzon
Imports System.IO

Public Class frmLogo
    ''' <summary>
    ''' Read once when the form is created and passed to every logoDAL call.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()
    ''' <summary>
    ''' Replaced on each cargaRfc and bound to cmbRfc; the preview and the save both search it by
    ''' RFCCont.
    ''' </summary>
    Private rfcLs As New List(Of logoBE)
    ''' <summary>
    ''' Base folder: logos are listed from ruta\Logos, and chosen images are copied into it.
    ''' </summary>
    Private ruta As String = My.Settings.ruta

    ''' <summary>
    ''' Becomes True only after a successful registraLogo; this form never sets it back to False.
    ''' </summary>
    Public Property Registrado() As Boolean
        Get
            Return _registrado
        End Get
        Set(ByVal value As Boolean)
            _registrado = value
        End Set
    End Property
    Private _registrado As Boolean

    Private Sub frmLogo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure while loading shows a message, then closes and disposes the form.
        Try
            Me.Show()
            inicializaFormulario()
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al cargar los RFC de las empresas registradas.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    Private Sub inicializaFormulario()

        cargaRfc()

    End Sub

    Private Sub cargaRfc()
        txtRuta.Text = ""
        ' The DataSource is cleared before Items.Clear, because a bound ComboBox does not allow
        ' its items to be cleared directly.
        cmbRfc.DataSource = Nothing
        cmbRfc.Items.Clear()
        Dim logodal As New logoDAL
        rfcLs = logodal.getListaLogos(ruta + "\Logos\", conexion)
        ' Both members are RFCCont, so SelectedValue is the RFC string that the handlers compare
        ' against rfcLs.
        cmbRfc.DisplayMember = "RFCCont"
        cmbRfc.ValueMember = "RFCCont"
        cmbRfc.DataSource = rfcLs
    End Sub

    Private Sub cmbRfc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRfc.SelectedIndexChanged

        ' Takes the first record whose RFC matches; an empty RutaLogo or a file that no longer
        ' exists both show the placeholder resource.
        For Each theRegistro As logoBE In rfcLs
            If theRegistro.RFCCont = cmbRfc.SelectedValue.ToString Then

                If theRegistro.RutaLogo <> "" Then
                    If System.IO.File.Exists(theRegistro.RutaLogo) Then
                        ' A Bitmap built from the file's stream keeps the file open until it is disposed
                        ' (the stream, unlike a path given to GDI+, also reads "\" paths under Mono).
                        pcbLogo.Image = New System.Drawing.Bitmap(IO.File.OpenRead(theRegistro.RutaLogo))
                    Else
                        pcbLogo.Image = My.Resources.nodisponiblenvo__Custom_
                    End If
                Else
                    pcbLogo.Image = My.Resources.nodisponiblenvo__Custom_
                End If

                Exit For
            End If
        Next

    End Sub

    Private Sub btnRuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRuta.Click
        Dim dlg As New OpenFileDialog()
        With dlg
            .Title = "Imagen de Logo"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            .Filter = "Imagen JPG | *.jpg"
            .Multiselect = False
            ' Cancelling leaves the earlier text in place, and that text is still checked by the
            ' call below.
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtRuta.Text = dlg.FileName
            End If
        End With
        ' Runs the Leave check at once, so lblRuta's colour matches the file just chosen.
        txtRuta_Leave(txtRuta, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' lblRuta.ForeColor acts as the result: Red means the path is missing or failed the check, and
    ''' SteelBlue means it passed.
    ''' </summary>
    Private Sub txtRuta_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRuta.Leave
        txtRuta.Text = txtRuta.Text.Trim

        If txtRuta.Text = "" Then
            lblRuta.ForeColor = Color.Red
            Exit Sub
        End If

        Dim ruta As String = txtRuta.Text

        ' The value of valida_archivoExiste with "JPG" alone decides the colour.
        Dim resultado As Boolean = csValidaciones.valida_archivoExiste(ruta, "JPG")
        If resultado = True Then
            lblRuta.ForeColor = Color.SteelBlue
        Else
            lblRuta.ForeColor = Color.Red
        End If
    End Sub

    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click

        Try
            If validaInformacion() Then

                Dim theLogo As New logoBE
                ' Looks up the record for the selected RFC; if none matches, theLogo stays the
                ' freshly created logoBE.
                For Each logo As logoBE In rfcLs
                    If logo.RFCCont = cmbRfc.SelectedValue.ToString Then
                        theLogo = logo
                        Exit For
                    End If
                Next

                If Not theLogo Is Nothing Then
                    ' Only an exact match with the stored path counts as unchanged.
                    If theLogo.RutaLogo = txtRuta.Text Then
                        MessageBox.Show("La ruta del Logo no ha cambiado, no hay nada por actualizar", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    If Not IO.Directory.Exists(ruta + "\Logos") Then
                        IO.Directory.CreateDirectory(ruta + "\Logos")
                    End If

                    ' The True argument overwrites any file of the same name already in
                    ' ruta\Logos.
                    IO.File.Copy(txtRuta.Text, ruta + "\Logos\" + IO.Path.GetFileName(txtRuta.Text), True)

                    ' The full path of the copy under ruta\Logos is recorded, as frmMenu records it.
                    theLogo.RutaLogo = ruta + "\Logos\" + IO.Path.GetFileName(txtRuta.Text)


                    Dim logoDal As New logoDAL
                    Dim resultado As Boolean = logoDal.registraLogo(theLogo, conexion)
                    If resultado = True Then
                        MessageBox.Show("El Logo fue actualizado", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        _registrado = True
                        ' The handler is detached while the list is rebuilt, so rebinding does not
                        ' preview records midway; afterwards it is reattached and called once for
                        ' whatever record the new binding selects.
                        RemoveHandler cmbRfc.SelectedIndexChanged, AddressOf cmbRfc_SelectedIndexChanged
                        inicializaFormulario()
                        AddHandler cmbRfc.SelectedIndexChanged, AddressOf cmbRfc_SelectedIndexChanged
                        cmbRfc_SelectedIndexChanged(cmbRfc, New System.EventArgs)
                    Else
                        MessageBox.Show("Ocurrió un error al actualizar el Logo", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    logoDal = Nothing
                Else
                    MessageBox.Show("Error: No se encontró la configuración de logo", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                theLogo = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al actualizar el Logo: " & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function validaInformacion() As Boolean
        Dim mensajes As String = ""

        ' SelectedIndex is -1 when nothing is selected, for example when the loaded list is empty.
        If cmbRfc.SelectedIndex = -1 Then
            mensajes = mensajes & "Seleccione el RFC del contribuyente." & vbNewLine
        End If

        ' Rerunning the Leave check makes validation reflect the current text even if focus never
        ' left the box.
        txtRuta_Leave(txtRuta, New System.EventArgs)
        If lblRuta.ForeColor = Color.Red Then
            mensajes = mensajes & "Especifique la Ruta del logo." & vbNewLine
        End If

        ' Returns True only when both checks pass; otherwise every message is shown together in
        ' one box.
        If mensajes = "" Then
            mensajes = Nothing
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores: " & vbNewLine & mensajes, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            mensajes = Nothing
            Return False
        End If
    End Function

End Class
