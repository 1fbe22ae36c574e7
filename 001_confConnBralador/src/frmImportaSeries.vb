' A Windows form that imports invoice series from an XML file and lets the user attach a
' certificate, private key and password to one stored series. Loading fills cmbSerie and the
' lvDatos grid from serieDAL.getSeries. Choosing a series fills the text boxes from its stored
' record. Saving runs validaInformacion and then validaCertificado before copying files into the
' Cert folder under ruta and calling serieDAL.actualizaSerie. Every lookup of the chosen series
' scans lsSeries for the Id held in cmbSerie.SelectedValue, where Id 0 is the "Seleccione..."
' entry and never maps to a real series.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Collections.Generic
Imports UtileriasBuzon

Public Class frmImportaSeries
    ''' <summary>
    ''' Created in New, so it exists before the Load handler calls cargaSeries and cargaSellos.
    ''' </summary>
    Dim serDAL As serieDAL
    ''' <summary>
    ''' Holds the series last read from the database. cargaSeries adds the placeholder to its copy
    ''' and binds that copy to cmbSerie. cargaSellos then replaces this field with a fresh list that
    ''' has no placeholder, and btnGuardar edits items of that fresh list.
    ''' </summary>
    Dim lsSeries As List(Of serieBE)

    ''' <summary>
    ''' Stays Nothing until the Load handler creates it. btnImporta_Click replaces it after a
    ''' reload, which resets the sort column and order.
    ''' </summary>
    Dim lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Base folder. Certificates and keys are copied into its Cert subfolder, and it is also passed
    ''' to getSeries.
    ''' </summary>
    Private ruta As String = My.Settings.ruta
    ''' <summary>
    ''' Field initializers run before the constructor body, so both values are read once when the
    ''' form is created.
    ''' </summary>
    Private conexion As String = ConnString.getConnString

    ''' <summary>
    ''' Toggles between the import group box and the certificate panel so only one shows at a time.
    ''' btnImporta_Click also calls it to return to the panel.
    ''' </summary>
    Private Sub btnShowImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowImporta.Click
        If Not gbImporta.Visible Then
            gbImporta.Visible = True
            panSellos.Visible = False
            btnShowImporta.Text = "Ocultar Importacion"
        Else
            gbImporta.Visible = False
            panSellos.Visible = True
            btnShowImporta.Text = "Importar Series"
        End If
    End Sub

    ''' <summary>
    ''' Only fills txtArch. validaImportacion checks the path when the import runs.
    ''' </summary>
    Private Sub btnArch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArch.Click
        Dim ofdArch As New OpenFileDialog
        ofdArch.Title = "Seleccione el Archivo de Series"
        ofdArch.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ofdArch.Filter = "Archivo de Series |*.xml"
        ofdArch.Multiselect = False
        If ofdArch.ShowDialog() = DialogResult.OK Then
            txtArch.Text = ofdArch.FileName
        End If
    End Sub

    ''' <summary>
    ''' Imports the file, then rebuilds the form from the database so both the combo and the grid
    ''' show the imported series.
    ''' </summary>
    Private Sub btnImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImporta.Click
        Try
            If validaImportacion() Then
                Dim dalImporta As New serieDAL
                Dim msg As String = ""
                If dalImporta.actualizaSeriesFromXML(txtArch.Text, msg, conexion) Then
                    MessageBox.Show("Las Series fueron instaladas correctamente.", _
                                    "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Algunas Series no fueron actualizadas correctamente, favor de revisar." & vbNewLine & msg, _
                                    "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                txtArch.Text = ""
                ' The import group is visible at this point, so this call hides it and restores
                ' the button text.
                btnShowImporta_Click(btnShowImporta, New System.EventArgs)
                ' Detached while inicializaFormulario clears and rebinds cmbSerie. Otherwise the
                ' selection handler would run while the combo has no bound list and its
                ' SelectedValue cannot be read as a series Id.
                RemoveHandler cmbSerie.SelectedIndexChanged, AddressOf cmbSerie_SelectedIndexChanged
                inicializaFormulario()
                ' A new sorter replaces the old one, so the grid loses any column sort the user
                ' had chosen.
                lvwColumnSorter = New ListViewColumnSorter
                Me.lvDatos.ListViewItemSorter = lvwColumnSorter
                AddHandler cmbSerie.SelectedIndexChanged, AddressOf cmbSerie_SelectedIndexChanged
                panSellos.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error en la Importación de Series: " & vbNewLine & ex.Message, _
                            "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any exception during import or reload ends the form, not just the import.
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The label colour is the validation flag: red means the path is empty or rejected by
    ''' csValidaciones.valida_archivoExiste with type "XML". The field is trimmed in place first.
    ''' </summary>
    Private Function validaImportacion() As Boolean
        Try
            txtArch.Text = txtArch.Text.Trim
            If txtArch.Text = "" Then
                lblArch.ForeColor = Color.Red
            ElseIf csValidaciones.valida_archivoExiste(txtArch.Text, "XML") Then
                lblArch.ForeColor = Color.SteelBlue
            Else
                lblArch.ForeColor = Color.Red
            End If
            If lblArch.ForeColor = Color.Red Then
                MessageBox.Show("Especifique el archivo de Series válido.", _
                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al validar la Importación de Series: " & vbNewLine & ex.Message, _
                            "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the form before the data loads. cargaSellos runs inside inicializaFormulario before
    ''' lvwColumnSorter exists, so the sorter is attached here afterwards.
    ''' </summary>
    Private Sub frmImportaSeries_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        inicializaFormulario()
        lvwColumnSorter = New ListViewColumnSorter
        Me.lvDatos.ListViewItemSorter = lvwColumnSorter
    End Sub

    ''' <summary>
    ''' Clears and rebinds the combo, then defines the grid columns before cargaSellos adds rows.
    ''' Column order must match the order of the SubItems.Add calls in cargaSellos.
    ''' </summary>
    Private Sub inicializaFormulario()
        limpiaControles()
        cargaSeries()
        Me.lvDatos.Items.Clear()
        Me.lvDatos.Columns.Clear()
        Me.lvDatos.View = View.Details
        Me.lvDatos.AllowColumnReorder = True
        Me.lvDatos.FullRowSelect = True
        Me.lvDatos.GridLines = True
        Me.lvDatos.Sorting = SortOrder.Ascending

        Me.lvDatos.Columns.Add("Id", 30, HorizontalAlignment.Right)
        Me.lvDatos.Columns.Add("Serie", 60, HorizontalAlignment.Right)
        Me.lvDatos.Columns.Add("RFC", 100, HorizontalAlignment.Left)
        ' The "Certificado" and "Sello" columns show the stored certificate and key file paths,
        ' not their contents.
        Me.lvDatos.Columns.Add("Certificado", 200, HorizontalAlignment.Left)
        Me.lvDatos.Columns.Add("Sello", 200, HorizontalAlignment.Left)
        Me.lvDatos.Columns.Add("No. Certificado", 200, HorizontalAlignment.Left)
        Me.lvDatos.Columns.Add("F.Inicial", 50, HorizontalAlignment.Right)
        Me.lvDatos.Columns.Add("F.Final", 50, HorizontalAlignment.Right)
        Me.lvDatos.Columns.Add("Cant.", 50, HorizontalAlignment.Right)
        Me.lvDatos.Columns.Add("Exped.", 50, HorizontalAlignment.Right)
        cargaSellos()
    End Sub

    ''' <summary>
    ''' Adds an entry with Id 0 at index 0. With ValueMember set to Id, SelectedValue 0 means no
    ''' series is chosen. This is the value cmbSerie_SelectedIndexChanged and btnGuardar_Click test
    ''' for.
    ''' </summary>
    Private Sub cargaSeries()
        Try
            lsSeries = serDAL.getSeries(conexion, ruta)
            Dim vSerie As New serieBE
            vSerie.idEmpresa = 0
            vSerie.Id = 0
            vSerie.Serie = "Seleccione..."
            lsSeries.Insert(0, vSerie)
            Me.cmbSerie.DisplayMember = "Serie"
            Me.cmbSerie.ValueMember = "Id"
            Me.cmbSerie.DataSource = lsSeries
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al consultar las Series registradas: " & vbNewLine & ex.Message, "Atención", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' DataSource is set to Nothing first because Items.Clear cannot be used on a combo that is
    ''' still data-bound.
    ''' </summary>
    Private Sub limpiaControles()
        Me.cmbSerie.DataSource = Nothing
        Me.cmbSerie.Items.Clear()
        Me.txtCert.Text = ""
        Me.txtRfc.Text = ""
        Me.txtKey.Text = ""
        Me.txtPwd.Text = ""
    End Sub

    ''' <summary>
    ''' Reads the series again from the database and rebuilds every row. Exceptions are shown as a
    ''' warning and leave the grid as far as it got.
    ''' </summary>
    Private Sub cargaSellos()
        Try
            Dim vlItem As ListViewItem
            lsSeries = serDAL.getSeries(conexion, ruta)
            Me.lvDatos.Items.Clear()
            ' The sorter is removed while rows are added, so the list is not re-sorted on each
            ' Add. Setting it back at the end sorts once. On the first load lvwColumnSorter is
            ' still Nothing here.
            Me.lvDatos.ListViewItemSorter = Nothing
            For Each vSellos As serieBE In lsSeries
                vlItem = New ListViewItem(vSellos.Id.ToString)
                vlItem.SubItems.Add(vSellos.Serie)
                vlItem.SubItems.Add(vSellos.rfcCont)
                vlItem.SubItems.Add(vSellos.rutaCert)
                vlItem.SubItems.Add(vSellos.rutaKey)
                vlItem.SubItems.Add(vSellos.noCertificado)
                vlItem.SubItems.Add(vSellos.FolioInicial.ToString)
                vlItem.SubItems.Add(vSellos.FolioFinal.ToString)
                vlItem.SubItems.Add(vSellos.Cantidad.ToString)
                vlItem.SubItems.Add(vSellos.Expedidos.ToString)
                Me.lvDatos.Items.Add(vlItem)
            Next
            Me.lvDatos.ListViewItemSorter = lvwColumnSorter
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error:" & vbNewLine & ex.Message, "Atencion", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub lvDatos_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvDatos.ColumnClick
        Try
            ' The sort type is chosen by header text, so renaming a column in inicializaFormulario
            ' requires the same change here. No. Certificado (20 digits, too long for the numeric
            ' sort's Integer) sorts as text.
            If lvDatos.Columns(e.Column).Text = "Serie" Or _
                    lvDatos.Columns(e.Column).Text = "RFC" Or _
                    lvDatos.Columns(e.Column).Text = "No. Certificado" Or _
                    lvDatos.Columns(e.Column).Text = "Certificado" Or _
                        lvDatos.Columns(e.Column).Text = "Sello" Then

                lvwColumnSorter.SortType = ListViewColumnSorter.enumSortType.AlphaSort

            ElseIf lvDatos.Columns(e.Column).Text = "F.Inicial" Or _
                        lvDatos.Columns(e.Column).Text = "F.Final" Or _
                        lvDatos.Columns(e.Column).Text = "Cant." Or _
                        lvDatos.Columns(e.Column).Text = "Exped." Or _
                        lvDatos.Columns(e.Column).Text = "Id" Then

                lvwColumnSorter.SortType = ListViewColumnSorter.enumSortType.NumericSort

            End If
            ' Clicking the column that is already SortColumn flips between ascending and
            ' descending. Clicking any other column makes it the sort column in ascending order.
            ' For example, clicking "F.Final" sorts it ascending, and clicking it again sorts it
            ' descending.
            If (e.Column = lvwColumnSorter.SortColumn) Then
                If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
            Me.lvDatos.Sort()
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error:" & vbNewLine & ex.Message, "Atencion", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the text boxes and the combo. Enter is consumed and sent on as Tab, so pressing
    ''' Enter moves focus to the next control.
    ''' </summary>
    Private Sub control_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKey.KeyPress, txtCert.KeyPress, txtPwd.KeyPress, txtRfc.KeyPress, cmbSerie.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Trims the path and sets lblCert red when it is empty or fails the "CER" check, otherwise
    ''' SteelBlue. validaInformacion calls this and reads the colour back.
    ''' </summary>
    Private Sub txtCert_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCert.Leave
        txtCert.Text = txtCert.Text.Trim
        If txtCert.Text = "" Then
            lblCert.ForeColor = Color.Red
        Else
            Dim certificadoFile As String = txtCert.Text
            If csValidaciones.valida_archivoExiste(certificadoFile, "CER") Then
                lblCert.ForeColor = Color.SteelBlue
            Else
                lblCert.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as txtCert_Leave, using the "KEY" check and lblKey.
    ''' </summary>
    Private Sub txtKey_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKey.Leave
        txtKey.Text = txtKey.Text.Trim
        If txtKey.Text = "" Then
            lblKey.ForeColor = Color.Red
        Else
            Dim keyFile As String = txtKey.Text
            If csValidaciones.valida_archivoExiste(keyFile, "KEY") Then
                lblKey.ForeColor = Color.SteelBlue
            Else
                lblKey.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates even when the dialog is cancelled, so the label always matches whatever path is in
    ''' the box.
    ''' </summary>
    Private Sub btnCert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCert.Click
        Dim ofdCert As New OpenFileDialog
        ofdCert.Title = "Certificado del Sello de CFD"
        ofdCert.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ofdCert.Filter = "Certificado del Sello de CFD | *.cer"
        ofdCert.Multiselect = False
        If ofdCert.ShowDialog() = DialogResult.OK Then
            txtCert.Text = ofdCert.FileName
        End If
        txtCert_Leave(txtCert, New System.EventArgs)
    End Sub

    Private Sub btnKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKey.Click
        Dim ofdKey As New OpenFileDialog
        ofdKey.Title = "Llave del Sello de CFD"
        ofdKey.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ofdKey.Filter = "Llave del Sello de CFD | *.key"
        ofdKey.Multiselect = False
        If ofdKey.ShowDialog() = DialogResult.OK Then
            txtKey.Text = ofdKey.FileName
        End If
        txtKey_Leave(txtKey, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Unlike the path fields, the password is not trimmed. Only an empty string turns the label
    ''' red.
    ''' </summary>
    Private Sub txtPwd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPwd.Leave
        If txtPwd.Text = "" Then
            lblPwd.ForeColor = Color.Red
        Else
            lblPwd.ForeColor = Color.SteelBlue
        End If
    End Sub

    ''' <summary>
    ''' Validation runs in two stages: first that the paths and password are filled in, then that
    ''' the files actually match the series. Only after both pass are files copied and the record
    ''' saved.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Try
            If validaInformacion() Then
                If validaCertificado() Then 'el certificado es el correcto para la Serie que selecciono y vigente
                    For Each vSerie As serieBE In lsSeries
                        ' The Id > 0 test excludes the placeholder, so picking "Seleccione..."
                        ' never saves anything.
                        If vSerie.Id = CInt(cmbSerie.SelectedValue) And vSerie.Id > 0 Then
                            ' Created on demand so the File.Copy calls below have a target folder.
                            If Not Directory.Exists(ruta & "\Cert\") Then
                                Directory.CreateDirectory(ruta & "\Cert\")
                            End If
                            ' The stored paths always point into the Cert folder, whether or not a
                            ' copy happens below.
                            vSerie.rutaCert = ruta & "\Cert\" & vSerie.Id.ToString & ".cer"
                            vSerie.rutaKey = ruta & "\Cert\" & vSerie.Id.ToString & ".key"
                            ' A file is copied only when the chosen path differs, ignoring case,
                            ' from the series file in the Cert folder. Copying overwrites
                            ' earlier files for the same series, e.g. Id 7 becomes Cert\7.cer and
                            ' Cert\7.key.
                            If txtCert.Text.ToUpper <> vSerie.rutaCert.ToUpper Then
                                ' If a copy throws, the Catch below shows the error and
                                ' actualizaSerie is not reached for this save.
                                File.Copy(txtCert.Text, vSerie.rutaCert, True)
                            End If
                            If txtKey.Text.ToUpper <> vSerie.rutaKey.ToUpper Then
                                File.Copy(txtKey.Text, vSerie.rutaKey, True)
                            End If
                            ' The password typed is saved (serieDAL stores it encrypted), only after
                            ' validaCertificado has accepted it against the key.
                            vSerie.pwd = txtPwd.Text
                            If serDAL.actualizaSerie(vSerie, conexion) Then
                                MessageBox.Show("Los Certificados se registraron correctamente.", _
                                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                MessageBox.Show("Ocurrió un error al registrar los certificados.", _
                                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            ' Ids identify one series, so the scan stops at the first match.
                            Exit For
                        End If
                    Next
                    ' Setting the placeholder runs cmbSerie_SelectedIndexChanged, which clears the
                    ' fields and disables btnGuardar. cargaSellos then reloads the grid and
                    ' lsSeries from the database.
                    Me.cmbSerie.SelectedValue = 0
                    Me.cargaSellos()
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al registrar los certificados: " & vbNewLine & ex.Message, _
                            "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs every check and collects all failures, so the user sees every problem in one message
    ''' rather than only the first. The result is True only when no check adds text.
    ''' </summary>
    Private Function validaCertificado() As Boolean
        Dim vCertFile As String = Me.txtCert.Text
        Dim vKeyFile As String = Me.txtKey.Text
        Dim serieFromCert As String
        serieFromCert = vCertFile
        'Se obtiene el número de certificado
        serieFromCert = UtileriasBuzon.csUtilsCertificados.getSerieCertificado(vCertFile)
        Dim msg As String = ""
        ' An empty string from getSerieCertificado is treated as an unreadable certificate number.
        If serieFromCert = "" Then
            msg &= "No es posible obtener el Número de Certificado." & vbNewLine
        End If
        For Each vSerie As serieBE In lsSeries
            If vSerie.Id = CInt(Me.cmbSerie.SelectedValue) And vSerie.Id > 0 Then
                ' The number read from the file must equal the noCertificado stored for the chosen
                ' series. Only the first series with the chosen Id is compared.
                If serieFromCert = vSerie.noCertificado Then
                    Exit For
                Else
                    msg &= "El Certificado especificado no corresponde al proporcionado en el registro de la Serie." & vbNewLine
                    Exit For
                End If
            End If
        Next

        If Not UtileriasBuzon.csUtilsCertificados.esCertificadoVigente(vCertFile) Then
            msg &= "El Certificado proporcionado no es vigente." & vbNewLine
        End If
        ' The RFC compared is the one in txtRfc, which cmbSerie_SelectedIndexChanged filled from
        ' the stored series.
        If Not UtileriasBuzon.csUtilsCertificados.esCertificadoContribuyente(vCertFile, Me.txtRfc.Text) Then
            msg &= "El Certificado no pertenece al Contribuyente " & Me.txtRfc.Text & "." & vbNewLine
        End If
        ' Receives the key path, password, RFC, series Id and certificate path. A False result
        ' adds the password message.
        If Not UtileriasBuzon.csUtilsCertificados.esPasswordCorrecto(vKeyFile, Me.txtPwd.Text, _
                                         Me.txtRfc.Text, CInt(Me.cmbSerie.SelectedValue), vCertFile) Then
            msg &= "El Password no corresponde a la llave privada." & vbNewLine
        End If

        ' Checks that the certificate and key belong together, using the same series Id and
        ' password.
        If Not UtileriasBuzon.csUtilsCertificados.esKeyDeCert(txtCert.Text, txtKey.Text, CInt(cmbSerie.SelectedValue), txtPwd.Text, vCertFile) Then
            msg &= "El Certificado no corresponde a la Llave privada." & vbNewLine
        End If

        If msg = "" Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores:" & vbNewLine & msg, _
                            "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Calls each Leave handler first so the label colours reflect the current text even if the
    ''' user never left the field. It then reads the colours back and lists every missing item in
    ''' one message.
    ''' </summary>
    Private Function validaInformacion() As Boolean
        Dim sTmp As String = ""
        txtCert_Leave(txtCert, New System.EventArgs)
        If lblCert.ForeColor = Color.Red Then
            sTmp &= "Seleccione el Certificado de Sello del CFD." & vbNewLine
        End If
        txtKey_Leave(txtKey, New System.EventArgs)
        If lblKey.ForeColor = Color.Red Then
            sTmp &= "Seleccione la Llave del CFD a emitir." & vbNewLine
        End If
        txtPwd_Leave(txtPwd, New System.EventArgs)
        If lblPwd.ForeColor = Color.Red Then
            sTmp &= "Indique la Contraseña." & vbNewLine
        End If
        If sTmp = "" Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores: " & vbNewLine & sTmp, _
                            "Errores", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Id 0 clears the fields and disables saving. Any other Id loads the stored paths, password
    ''' and RFC into the boxes. The labels are reset to SteelBlue without checking the stored files.
    ''' </summary>
    Private Sub cmbSerie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSerie.SelectedIndexChanged
        If cmbSerie.SelectedValue.ToString = "0" Then
            Me.btnGuardar.Enabled = False
            Me.txtCert.Text = ""
            Me.txtKey.Text = ""
            Me.txtPwd.Text = ""
            Me.txtRfc.Text = ""
            Me.lblCert.ForeColor = Color.SteelBlue
            Me.lblKey.ForeColor = Color.SteelBlue
            Me.lblPwd.ForeColor = Color.SteelBlue
        Else
            Me.btnGuardar.Enabled = True
            For Each vSerie As serieBE In lsSeries
                If vSerie.Id = CInt(cmbSerie.SelectedValue) Then
                    Me.txtCert.Text = vSerie.rutaCert
                    Me.txtKey.Text = vSerie.rutaKey
                    Me.txtPwd.Text = vSerie.pwd
                    Me.txtRfc.Text = vSerie.rfcCont
                    Me.lblCert.ForeColor = Color.SteelBlue
                    Me.lblKey.ForeColor = Color.SteelBlue
                    Me.lblPwd.ForeColor = Color.SteelBlue
                    ' Shown only when folios have already been issued with the current
                    ' certificates. For example, if a series has Expedidos 15 and the user answers
                    ' No, SelectedValue returns to 0. That re-enters this handler and clears the
                    ' fields, so the certificates cannot be replaced.
                    If vSerie.Expedidos > 0 Then
                        If MessageBox.Show("Ya se han expedido Folios con los Certificados que están asociados a la Serie Seleccionada." & vbNewLine & "Desea cambiar los Certificados?", _
                                        "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                            Me.cmbSerie.SelectedValue = 0
                        End If
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works only while the certificate panel is visible. The first column holds the Id, so
    ''' selecting it in cmbSerie runs the selection handler exactly as a manual pick would.
    ''' </summary>
    Private Sub lvDatos_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvDatos.DoubleClick
        If panSellos.Visible Then
            Try
                ' Exactly one row must be selected. Any other count shows a message instead.
                If Me.lvDatos.SelectedItems.Count = 1 Then
                    Me.cmbSerie.SelectedValue = CInt(Me.lvDatos.SelectedItems(0).Text)
                Else
                    MessageBox.Show("Favor de seleccionar una Serie", "Atención", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: " & vbNewLine & ex.Message, "Atención", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates the data access object and an empty series list before Load runs, so cargaSeries and
    ''' cargaSellos never see them as Nothing.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        serDAL = New serieDAL
        lsSeries = New List(Of serieBE)
    End Sub
End Class
