' Builds a PFX file for an RFC from a chosen .cer certificate, .key private key and password, then
' records it in the database. On load, the RFC combo is filled from serieDAL, and its selected
' value is the RFC used throughout. The browse buttons fill the path boxes and run the Leave
' handlers, which only recolor labels. Saving first validates the certificate set, then ensures a
' Cert subfolder exists under the configured path. It then generates the PFX and updates or
' inserts the record. The connection string and base path are read once, when the form is
' constructed.
Imports UtileriasBuzon

Public Class frmPFX

    Dim conexion As String = ConnString.getConnString()
    Dim ruta As String = My.Settings.ruta

    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Dim archivo As String
        Dim msg As String = ""
        archivo = ""
        Dim csPFX As New UtileriasBuzon.csPFX
        Dim PFXBE, PFXBEAct As New pfxBE
        Dim PFXDAL As New pfxDAL
        Dim resp As Boolean
        Dim noCert As String

        Try
            Cursor = Cursors.WaitCursor
            ' Index 0 counts as no RFC chosen, so the first combo entry can never be saved;
            ' LimpiaForm resets the combo to that index.
            If cmbRfc.SelectedIndex > 0 Then
                ' Validation shows its own warning on failure, so a False result here just ends
                ' the save with no further message.
                resp = validaCertificado(noCert, cmbRfc.SelectedValue.ToString)

                If resp Then
                    ' The configured base directory must already exist and is never created here;
                    ' only its Cert subfolder is created on demand.
                    If IO.Directory.Exists(My.Settings.ruta) Then
                        If IO.Directory.Exists(ruta & "\Cert") = False Then
                            IO.Directory.CreateDirectory(ruta & "\Cert")
                        End If
                    Else
                        ' This exception is reported by the Catch block below, and the Finally
                        ' block still restores the cursor.
                        Throw New Exception("El directorio no existe.")
                    End If

                    ' archivo is passed in empty and is shown in every result message, so
                    ' generaPFX is expected to supply the generated file name through it.
                    resp = csPFX.generaPFX(archivo, txtKey.Text, txtPwd.Text, txtCert.Text, cmbRfc.SelectedValue.ToString, ruta)
                    If resp Then
                        PFXBE.RfcCont = cmbRfc.SelectedValue.ToString
                        ' Only the file name is stored, built from the RFC plus ".pfx", for
                        ' example "AAA010101AAA.pfx"; the directory is not part of it.
                        PFXBE.Ruta = cmbRfc.SelectedValue.ToString & ".pfx"
                        ' The password is stored encrypted with RijndaelSimple.encriptaDefault
                        ' rather than as typed.
                        PFXBE.Password = RijndaelSimple.encriptaDefault(txtPwd.Text)
                        ' An existing record for this RFC is updated by its IdPFX; otherwise a new
                        ' record is inserted. Both branches report success and failure with the
                        ' same messages.
                        PFXBEAct = PFXDAL.getPFX(cmbRfc.SelectedValue.ToString, ruta, conexion)
                        If PFXBEAct IsNot Nothing Then
                            resp = PFXDAL.actualizaPFX(PFXBE, PFXBEAct.IdPFX, conexion)
                            If resp Then
                                MessageBox.Show("Archivo generado de forma exitosa: " & archivo, "Proceso Exitoso", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                LimpiaForm()
                            Else
                                MessageBox.Show("Hubo un problema al insertar el PFX en el sistema: " & archivo, "Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            End If
                        Else
                            resp = PFXDAL.registraPFX(PFXBE, conexion)
                            If resp Then
                                MessageBox.Show("Archivo generado de forma exitosa: " & archivo, "Proceso Exitoso", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                LimpiaForm()
                            Else
                                MessageBox.Show("Hubo un problema al insertar el PFX en el sistema: " & archivo, "Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            End If
                        End If
                    Else
                        MessageBox.Show("Hubo un error al generar el archivo PFX: " & archivo, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                End If
            Else
                MessageBox.Show("Seleccione un RFC por favor.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            MessageBox.Show("Hubo un error al guardar el archivo: " & ex.Message)
        Finally
            Cursor = Cursors.Default
            msg = Nothing
            archivo = Nothing
            resp = Nothing
            csPFX = Nothing
            PFXBE = Nothing
            PFXDAL = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Runs every check instead of stopping at the first failure, collecting one line per problem,
    ''' so the user sees all errors in a single warning. The result is True only when no check added
    ''' text. noCert receives the certificate serial number even when validation fails.
    ''' </summary>
    Private Function validaCertificado(ByRef noCert As String, ByVal rfc As String) As Boolean
        Dim msg As String
        Dim serie As String
        Dim certificado = txtCert.Text
        Dim key = txtKey.Text

        ' Obtiene No Cert
        serie = certificado
        serie = csUtilsCertificados.getSerieCertificado(certificado)
        noCert = serie

        ' Hace Validaciones
        msg = ""
        If serie = "" Then msg += "No es posible obtener el Número de Certificado." & vbNewLine
        If csUtilsCertificados.esCertificadoVigente(certificado) = False Then msg += "El Certificado proporcionado no es vigente." & vbNewLine
        If csUtilsCertificados.esCertificadoContribuyente(certificado, rfc) = False Then msg = msg & "El Certificado no pertenece al Contribuyente " & rfc & "." & vbNewLine
        ' The last argument, 0, is passed to both key checks unchanged.
        If csUtilsCertificados.esPasswordCorrecto(key, txtPwd.Text, rfc, 0) = False Then msg += "El Password no corresponde a la llave privada." & vbNewLine
        If csUtilsCertificados.esKeyDeCert(txtCert.Text, txtKey.Text, 0, txtPwd.Text) = False Then msg += "El Certificado no corresponde a la Llave privada." & vbNewLine

        If msg = "" Then
            Return True
        End If

        MessageBox.Show("Se encontraron los siguientes errores:" & vbNewLine & msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function
    Private Sub btnCer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCer.Click
        Dim openFD = New OpenFileDialog
        openFD.Title = "Certificado del Sello de CFDI"
        openFD.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        openFD.Filter = "Certificado del Sello de CFDI | *.cer"
        openFD.Multiselect = False
        If openFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCert.Text = openFD.FileName
        End If
        ' Runs even when the dialog is cancelled, so the current text is re-checked and the label
        ' color refreshed either way.
        txtCert_Leave(txtCert, New EventArgs)
    End Sub
    Private Sub btnKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKey.Click
        Dim openFD = New OpenFileDialog
        openFD.Title = "Llave del Sello de CFDI"
        openFD.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        openFD.Filter = "Llave del Sello de CFDI | *.key"
        openFD.Multiselect = False
        If openFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtKey.Text = openFD.FileName
        End If
        ' As with the certificate, this runs whether or not a file was picked.
        txtKey_Leave(txtKey, New EventArgs)
    End Sub

    ''' <summary>
    ''' Trims the path and colors the label red when it is empty or the file check for type "CER"
    ''' fails, and steel blue otherwise. The color is only a hint and does not block saving.
    ''' </summary>
    Private Sub txtCert_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCert.Leave
        txtCert.Text = txtCert.Text.Trim
        If txtCert.Text = "" Then
            lblCert.ForeColor = Color.Red
        Else
            Dim val As String = txtCert.Text
            If csValidaciones.valida_archivoExiste(val, "CER") Then
                lblCert.ForeColor = Color.SteelBlue
            Else
                lblCert.ForeColor = Color.Red
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same check as for the certificate, using type "KEY" for the private key file.
    ''' </summary>
    Private Sub txtKey_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey.Leave
        txtKey.Text = txtKey.Text.Trim
        If txtKey.Text = "" Then
            lblKey.ForeColor = Color.Red
        Else
            Dim val As String = txtKey.Text
            If csValidaciones.valida_archivoExiste(val, "KEY") Then
                lblKey.ForeColor = Color.SteelBlue
            Else
                lblKey.ForeColor = Color.Red
            End If
        End If

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub frmPFX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim serieDAL = New serieDAL
        Try
            ' Any load error leaves the combo unbound, so SelectedIndex stays below 1 and saving
            ' only asks for an RFC.
            cmbRfc.DataSource = serieDAL.getRfcForCombo(conexion)
            cmbRfc.ValueMember = "rfcCont"
            cmbRfc.DisplayMember = "rfcCont"
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Called after a successful save so the next PFX starts from an empty form with no RFC
    ''' selected.
    ''' </summary>
    Private Sub LimpiaForm()
        cmbRfc.SelectedIndex = 0
        txtCert.Text = ""
        txtKey.Text = ""
        txtPwd.Text = ""
    End Sub
End Class
