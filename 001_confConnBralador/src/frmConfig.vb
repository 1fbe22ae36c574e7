' Loads the mailbox-processing configuration through configDAL, using a connection string read
' when the form is created. If no configuration exists, it registers a default one rooted under
' the application's startup folder and creates those folders. muestraConfiguracion copies the
' shared configuracion object into the controls, and the Leave handlers mark each field valid or
' invalid by painting its label black or red. validaInfo re-runs those handlers and reads the
' label colors back, so label color is the validation state. btnOk_Click then copies the controls
' into configuracion and saves it with modificaConfiguracion.
Imports UtileriasBuzon

Public Class frmConfig

    ''' <summary>
    ''' Filled in Load, either read from the database or built from defaults. It is written back
    ''' from the controls only in btnOk_Click, so edits that fail to save stay in this object while
    ''' the form is open.
    ''' </summary>
    Private configuracion As UtileriasBuzon.configBE
    ''' <summary>
    ''' Evaluated when the form instance is constructed, before Load runs; every DAL call in the
    ''' form reuses it.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()


    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Puts the form on screen before the database read, so any error box below is raised
            ' while the form is already shown.
            Me.Show()

            Dim configuraDAL As New configDAL
            ' A Nothing result is taken to mean that no configuration row exists yet.
            configuracion = configuraDAL.getConfiguracion(conexion)
            'Si no existe configuración, se registra por default

            If configuracion Is Nothing Then
                ' The defaults go through muestraConfiguracion like stored data. For example,
                ' tiempo is in milliseconds, so 5000 is shown as 5 seconds, and procesaSA "S"
                ' starts the checkbox checked, which disables the connection group.
                configuracion = New UtileriasBuzon.configBE()
                With configuracion
                    .bznEntrada = Application.StartupPath & "\BuzonEntrada"
                    .bznSalida = Application.StartupPath & "\BuzonSalida"
                    .bznErroneos = Application.StartupPath & "\BuzonErroneos"
                    .bznPendientes = Application.StartupPath & "\BuzonPendientes"
                    .url = ""
                    .usuario = ""
                    .pwd = ""
                    .tiempo = 5000
                    .procesaSA = "S"
                    .Continuar = True
                    .Observaciones = ""
                    .subCartaPorte = ""
                    .subFacturas = ""
                    .subNotaCargo = ""
                    .subNotaCred = ""
                    .subRecArrend = ""
                    .subRecHonorar = ""
                    .subRecNomina = ""
                    .subRetencion = ""
                    .CrearCarpetaRfc = False
                    .CrearCarpetaSerie = False
                    .UsaBitacora = False
                    .CancelaOtros = False
                    .subRecPagos = ""
                    .HorasConsultaQr = 24
                End With

                ' A positive return is kept as FolderId and counts as success; zero or a negative
                ' value is handled as a failed registration.
                Dim resultado As Integer = configuraDAL.registraConfiguracion(configuracion, conexion)

                If resultado > 0 Then
                    configuracion.FolderId = resultado

                    'Se intenta crear los folders. Si ya existen, sólo los ignora. Si no existen, los crea.
                    IO.Directory.CreateDirectory(configuracion.bznEntrada)
                    ' CreateDirectory does nothing for a folder that already exists, so this block
                    ' is harmless on an existing install.
                    IO.Directory.CreateDirectory(configuracion.bznSalida)
                    IO.Directory.CreateDirectory(configuracion.bznErroneos)
                    IO.Directory.CreateDirectory(configuracion.bznPendientes)

                    muestraConfiguracion()
                Else
                    MessageBox.Show("Ocurrió un error al Registrar la Configuración por Default.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' The form closes from inside its own Load when the default row could not be
                    ' stored, so it never opens without a configuration.
                    Me.Close()
                    Me.Dispose()
                End If
            Else
                muestraConfiguracion()
            End If

        Catch ex As Exception
            ' Any failure while reading, registering or creating folders ends here and closes the
            ' form, rather than leaving it open with empty fields.
            MessageBox.Show("Ocurrió el siguiente error:" & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Me.Dispose()
        End Try

    End Sub

    Sub muestraConfiguracion()
        txtBzEntr.Text = configuracion.bznEntrada
        txtBzSalid.Text = configuracion.bznSalida
        txtBzErron.Text = configuracion.bznErroneos
        txtBzPend.Text = configuracion.bznPendientes
        txtUrl.Text = configuracion.url
        txtUsuario.Text = configuracion.usuario
        ' The real password is never displayed. The literal "*****" is a placeholder that
        ' txtPwd_Leave accepts and btnOk_Click treats as "keep the stored password".
        txtPwd.Text = "*****"
        ' The / operator gives a Double, so a tiempo of 5000 shows as "5" and 2500 as "2.5".
        txtSegundos.Text = Convert.ToString(configuracion.tiempo / 1000)
        ' This runs after the URL, user and password boxes are filled. When it changes the
        ' checkbox to checked, ckbProcesaSA_CheckedChanged clears those three boxes, including the
        ' "*****" placeholder, and disables their group.
        ckbProcesaSA.Checked = configuracion.procesaSA = "S"
        ckbContinuar.Checked = configuracion.Continuar
        lblObserv.Text = configuracion.Observaciones
        txtFact.Text = configuracion.subFacturas
        txtArrend.Text = configuracion.subRecArrend
        txtHonor.Text = configuracion.subRecHonorar
        txtNCargo.Text = configuracion.subNotaCargo
        txtNCredit.Text = configuracion.subNotaCred
        txtCartaPorte.Text = configuracion.subCartaPorte
        txtNomina.Text = configuracion.subRecNomina
        txtRetencion.Text = configuracion.subRetencion
        txtRecepPagos.Text = configuracion.subRecPagos

        ChbFoldersRfc.Checked = configuracion.CrearCarpetaRfc
        ChbFoldersSerie.Checked = configuracion.CrearCarpetaSerie
        ChbBitacora.Checked = configuracion.UsaBitacora
        ChbCancExt.Checked = configuracion.CancelaOtros
        ' CheckBox1 is the master switch for the two subfolder options. If either option is stored
        ' as True, both stay enabled; otherwise both are disabled and unchecked, matching
        ' CheckBox1_CheckedChanged.
        If (configuracion.CrearCarpetaRfc Or configuracion.CrearCarpetaSerie) Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
            ChbFoldersRfc.Enabled = False
            ChbFoldersSerie.Enabled = False
            ChbFoldersRfc.Checked = False
            ChbFoldersSerie.Checked = False
        End If
        ' The Continuar checkbox and the observations are shown only when processing is stopped.
        ' While Continuar is True the checkbox stays checked and hidden, so btnOk_Click saves True
        ' again.
        If configuracion.Continuar Then
            ckbContinuar.Visible = False
            lblTitObserv.Visible = False
            lblObserv.Visible = False
        Else
            ckbContinuar.Visible = True
            lblTitObserv.Visible = True
            lblObserv.Visible = True
        End If

        txtHrsCicloCanc.Text = configuracion.HorasConsultaQr.ToString()
    End Sub

    ''' <summary>
    ''' One handler serves all five browse buttons. It maps the button name to a mailbox name and
    ''' uses that name again to pick the target box, so renaming a button in the designer leaves
    ''' nombreBuzon empty and the selected path is discarded.
    ''' </summary>
    Private Sub btnBzEntr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBzEntr.Click, btnBzPend.Click, btnBzErron.Click, btnBzSalid.Click, BtnUbicacionResguardos.Click

        Dim resultado As DialogResult
        Dim nombreBuzon As String = ""

        Select Case DirectCast(sender, Button).Name
            Case "btnBzEntr"
                nombreBuzon = "Entrada"
            Case "btnBzSalid"
                nombreBuzon = "Salida"
            Case "btnBzErron"
                nombreBuzon = "Erroneos"
            Case "btnBzPend"
                nombreBuzon = "Pendientes"
            Case "BtnUbicacionResguardos"
                nombreBuzon = "Resguardos"
        End Select

        Dim folderDialog As New FolderBrowserDialog()
        With folderDialog
            .RootFolder = Environment.SpecialFolder.Desktop
            ' The dialog always starts at c:\, not at the path already in the box.
            .SelectedPath = "c:\"
            .Description = "Seleccióna el Buzón de " & nombreBuzon

            resultado = folderDialog.ShowDialog()
            If resultado = Windows.Forms.DialogResult.OK Then
                Select Case nombreBuzon
                    Case "Entrada"
                        txtBzEntr.Text = folderDialog.SelectedPath
                        ' Calling the Leave handler directly creates the chosen folder if it is
                        ' missing and refreshes the label color, just as tabbing out of the box
                        ' would.
                        txtBzEntr_Leave(txtBzEntr, New System.EventArgs)
                    Case "Salida"
                        txtBzSalid.Text = folderDialog.SelectedPath
                        txtBzEntr_Leave(txtBzSalid, New System.EventArgs)
                    Case "Erroneos"
                        txtBzErron.Text = folderDialog.SelectedPath
                        txtBzEntr_Leave(txtBzErron, New System.EventArgs)
                    Case "Pendientes"
                        txtBzPend.Text = folderDialog.SelectedPath
                        txtBzEntr_Leave(txtBzPend, New System.EventArgs)
                    Case "Resguardos"
                        TxtUbicacionResguardos.Text = folderDialog.SelectedPath
                        ' txtBzEntr_Leave has no label case for this box, so it only creates the
                        ' folder.
                        txtBzEntr_Leave(TxtUbicacionResguardos, New System.EventArgs)
                End Select
            End If

        End With
    End Sub

    ''' <summary>
    ''' KeyPress fires before the new character is inserted, so this trims the text typed so far and
    ''' moves the caret to the end. ckbProcesaSA is not a TextBox, so TryCast returns Nothing and
    ''' only sendTab runs for it.
    ''' </summary>
    Private Sub control_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUrl.KeyPress, txtPwd.KeyPress, ckbProcesaSA.KeyPress
        Dim caja As TextBox = TryCast(sender, TextBox)
        If caja IsNot Nothing AndAlso caja.Text <> caja.Text.Trim() Then
            caja.Text = caja.Text.Trim()
            caja.SelectionStart = caja.Text.Length
        End If
        csValidaciones.sendTab(sender, e)
    End Sub
    Private Sub txtUsuario_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUsuario.KeyPress
        csValidaciones.onlyNumberAndLetter(sender, e)
    End Sub
    ''' <summary>
    ''' The seconds box and the hours box share the numeric-only filter; their range limits are
    ''' applied in their Leave handlers.
    ''' </summary>
    Private Sub txtSegundos_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSegundos.KeyPress, txtHrsCicloCanc.KeyPress
        csValidaciones.onlyNumbers(sender, e)
    End Sub

    ''' <summary>
    ''' When ckbProcesaSA is checked, the connection fields are not validated and the label turns
    ''' SteelBlue, which validaInfo does not count as an error. Because validaInfo also calls this
    ''' handler, an invalid URL shows this message box before the summary box.
    ''' </summary>
    Private Sub txtUrl_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUrl.Leave
        If ckbProcesaSA.Checked Then
            lblUrl.ForeColor = Color.SteelBlue
        Else
            txtUrl.Text = txtUrl.Text.Trim()
            If csValidaciones.valida_URL(txtUrl.Text) Then
                lblUrl.ForeColor = Color.Black
            Else
                lblUrl.ForeColor = Color.Red
                MessageBox.Show("Proporcione una Dirección válida en el formato 'http ó https://dominio.com'.")
                txtUrl.Focus()
            End If
        End If
    End Sub
    Private Sub txtUsuario_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUsuario.Leave
        If ckbProcesaSA.Checked Then
            lblUsuario.ForeColor = Color.SteelBlue
        Else
            txtUsuario.Text = txtUsuario.Text.Trim()
            ' A red label here is what makes validaInfo report the user as missing.
            If csValidaciones.valida_RFC(txtUsuario.Text, "T") Then
                lblUsuario.ForeColor = Color.Black
            Else
                lblUsuario.ForeColor = Color.Red
            End If
        End If
    End Sub
    Private Sub txtPwd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.Leave
        If ckbProcesaSA.Checked Then
            lblPwd.ForeColor = Color.SteelBlue
        Else
            ' The untouched placeholder counts as valid because it means the stored password is
            ' kept; only an empty box is marked red.
            If txtPwd.Text = "*****" Then
                lblPwd.ForeColor = Color.Black
            Else
                If txtPwd.Text = "" Then
                    lblPwd.ForeColor = Color.Red
                Else
                    lblPwd.ForeColor = Color.Black
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normalizes the seconds to a whole string between 0 and 32. Empty or non-numeric input
    ''' becomes "0", and "45" becomes "32". The label color is never changed, so validaInfo never
    ''' rejects the seconds, and 0 is saved as a tiempo of 0.
    ''' </summary>
    Private Sub txtSegundos_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSegundos.Leave
        txtSegundos.Text = txtSegundos.Text.Trim()
        If txtSegundos.Text = "" Then
            txtSegundos.Text = "0"
        Else
            If IsNumeric(txtSegundos.Text) Then
                If CInt(txtSegundos.Text) > 32 Then txtSegundos.Text = "32"
            Else
                txtSegundos.Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing is copied or saved unless validaInfo passes; validaInfo has already normalized the
    ''' seconds and hours boxes.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If validaInfo() Then
                With configuracion
                    .bznEntrada = txtBzEntr.Text
                    .bznSalida = txtBzSalid.Text
                    .bznErroneos = txtBzErron.Text
                    .bznPendientes = txtBzPend.Text
                    .url = txtUrl.Text
                    .usuario = txtUsuario.Text
                    ' With the placeholder still in the box, .pwd keeps whatever was loaded from
                    ' the database.
                    If Not txtPwd.Text = "*****" Then
                        .pwd = txtPwd.Text
                    End If
                    ' Seconds are stored as milliseconds, so 7 becomes 7000. Above 32, only a
                    ' warning is shown, the previous tiempo is kept and the remaining fields are
                    ' still saved.
                    If CInt(txtSegundos.Text) > 32 Then
                        MessageBox.Show("Los segundos por ciclo no pueden ser mayores a 32 Segundos", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        .tiempo = CInt(txtSegundos.Text) * 1000
                    End If
                    ' validaInfo rejects "0" and the Leave handler clamps the hours at 72, so the
                    ' value here is at most 72 and not zero.
                    .HorasConsultaQr = System.Convert.ToInt16(txtHrsCicloCanc.Text)
                    If ckbProcesaSA.Checked Then
                        .procesaSA = "S"
                    Else
                        .procesaSA = "N"
                    End If
                    .Continuar = ckbContinuar.Checked
                    ' The observations are cleared only when processing is allowed to continue;
                    ' otherwise the existing text is saved unchanged.
                    If .Continuar Then
                        .Observaciones = ""
                    End If
                    .subCartaPorte = txtCartaPorte.Text
                    .subFacturas = txtFact.Text
                    .subNotaCargo = txtNCargo.Text
                    .subNotaCred = txtNCredit.Text
                    .subRecArrend = txtArrend.Text
                    .subRecHonorar = txtHonor.Text
                    .subRecNomina = txtNomina.Text
                    .subRetencion = txtRetencion.Text
                    .subRecPagos = txtRecepPagos.Text
                    .CrearCarpetaRfc = ChbFoldersRfc.Checked
                    .CrearCarpetaSerie = ChbFoldersSerie.Checked
                    .UsaBitacora = ChbBitacora.Checked
                    .CancelaOtros = ChbCancExt.Checked
                End With

                Dim dal As New configDAL
                ' On a False return the form stays open, and configuracion already holds the
                ' edited values.
                If dal.modificaConfiguracion(configuracion, conexion) Then
                    MessageBox.Show("La Configuración se actualizó correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                    Me.Dispose()
                Else
                    MessageBox.Show("Ocurrió un error al actualizar la Configuración, favor de verificar.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        Catch ex As Exception
            ' Conversion or DAL exceptions keep the form open so the user can correct the input
            ' and retry.
            MessageBox.Show("Ocurrió el siguiente error: " & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs each Leave handler directly and reads the resulting label colors, collecting one
    ''' message per red label. It returns True only when nothing is red. It depends on every handler
    ''' setting a color on every path, and as a side effect it creates any mailbox folder that does
    ''' not exist yet.
    ''' </summary>
    Private Function validaInfo() As Boolean
        Try
            Dim strOp As String = ""

            'validación de buzones
            Me.txtBzEntr_Leave(txtBzEntr, New System.EventArgs)
            If Me.lblBzEntr.ForeColor = Color.Red Then strOp += "El Folder de Buzón de Entrada es requerido." & vbNewLine
            Me.txtBzEntr_Leave(txtBzSalid, New System.EventArgs)
            If Me.lblBzSalid.ForeColor = Color.Red Then strOp += "El Folder de Buzón de Salida es requerido." & vbNewLine
            Me.txtBzEntr_Leave(txtBzErron, New System.EventArgs)
            If Me.lblBzErron.ForeColor = Color.Red Then strOp += "El Folder de Buzón de Erróneos es requerido." & vbNewLine
            Me.txtBzEntr_Leave(txtBzPend, New System.EventArgs)
            If Me.lblBzPend.ForeColor = Color.Red Then strOp += "El Folder de Buzón de Pendientes es requerido." & vbNewLine

            'Validación de datos de conexión
            Me.txtUrl_Leave(txtUrl, New System.EventArgs)
            If Me.lblUrl.ForeColor = Color.Red Then strOp += "Proporcione una Dirección URL válida." & vbNewLine
            Me.txtUsuario_Leave(txtUsuario, New System.EventArgs)
            If Me.lblUsuario.ForeColor = Color.Red Then strOp += "Especifique el Usuario para la Conexión." & vbNewLine
            Me.txtPwd_Leave(txtPwd, New System.EventArgs)
            If Me.lblPwd.ForeColor = Color.Red Then strOp += "Especifique la Contraseña para la Conexión." & vbNewLine

            ' The seconds are only normalized here; this step can never add an error.
            Me.txtSegundos_Leave(txtSegundos, New System.EventArgs)
            Me.txtHrsCicloCanc_Leave(txtHrsCicloCanc, New System.EventArgs)
            If Me.lblHrsCicloCanc.ForeColor = Color.Red Then strOp += "Especifique las Horas por Ciclo de Cancelación." & vbNewLine

            ' All problems are reported together in a single message box instead of stopping at
            ' the first one.
            If Not strOp = "" Then
                MessageBox.Show("Se encontraron los siguientes errores: " & vbNewLine & strOp, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error al validar la información: " & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An empty box marks its label red. Otherwise the folder is created when it does not exist and
    ''' the label turns black. The label is found by matching the box name, so a renamed box gets no
    ''' label update.
    ''' </summary>
    Private Sub txtBzEntr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBzEntr.Leave, txtBzSalid.Leave, txtBzErron.Leave, txtBzPend.Leave, TxtUbicacionResguardos.Leave
        If DirectCast(sender, TextBox).Text = "" Then
            Select Case DirectCast(sender, TextBox).Name
                Case "txtBzEntr"
                    lblBzEntr.ForeColor = Color.Red
                Case "txtBzSalid"
                    lblBzSalid.ForeColor = Color.Red
                Case "txtBzErron"
                    lblBzErron.ForeColor = Color.Red
                Case "txtBzPend"
                    lblBzPend.ForeColor = Color.Red
            End Select
        Else
            'Valida que el folder exista, si no existe lo crea
            If Not IO.Directory.Exists(DirectCast(sender, TextBox).Text) Then IO.Directory.CreateDirectory(DirectCast(sender, TextBox).Text)

            ' CreateDirectory throws for a path it cannot create. That exception reaches the
            ' caller: validaInfo catches it, but a plain Leave event does not.
            Select Case DirectCast(sender, TextBox).Name
                Case "txtBzEntr"
                    lblBzEntr.ForeColor = Color.Black
                Case "txtBzSalid"
                    lblBzSalid.ForeColor = Color.Black
                Case "txtBzErron"
                    lblBzErron.ForeColor = Color.Black
                Case "txtBzPend"
                    lblBzPend.ForeColor = Color.Black
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Checking the box clears the connection fields and disables their group; unchecking only
    ''' re-enables the group without restoring the cleared values, so they are saved empty unless
    ''' they are typed again.
    ''' </summary>
    Private Sub ckbProcesaSA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbProcesaSA.CheckedChanged
        If ckbProcesaSA.Checked Then
            txtUrl.Text = ""
            txtUsuario.Text = ""
            txtPwd.Text = ""
            gbDatConex.Enabled = False
        Else
            gbDatConex.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the boxes listed in Handles get the letters-and-numbers filter and the trim on Leave.
    ''' </summary>
    Private Sub txtFact_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFact.KeyPress, txtArrend.KeyPress, txtCartaPorte.KeyPress, txtHonor.KeyPress, txtNCredit.KeyPress, txtNCargo.KeyPress, txtRecepPagos.KeyPress
        csValidaciones.onlyNumberAndLetter(sender, e)
    End Sub

    Private Sub txtFact_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFact.Leave, txtArrend.Leave, txtCartaPorte.Leave, txtHonor.Leave, txtNCredit.Leave, txtNCargo.Leave, txtRecepPagos.Leave
        DirectCast(sender, TextBox).Text = DirectCast(sender, TextBox).Text.Trim()
    End Sub

    ''' <summary>
    ''' Unchecking the master box also clears both options, so neither can be saved as True while it
    ''' is off.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            ChbFoldersRfc.Enabled = True
            ChbFoldersSerie.Enabled = True

        Else
            ChbFoldersRfc.Enabled = False
            ChbFoldersSerie.Enabled = False
            ChbFoldersRfc.Checked = False
            ChbFoldersSerie.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the hours through CInt: "007" becomes "7" and "100" is clamped to "72". Empty or
    ''' non-numeric text becomes "0", and "0" paints the label red, which is how validaInfo rejects
    ''' zero hours.
    ''' </summary>
    Private Sub txtHrsCicloCanc_Leave(sender As Object, e As System.EventArgs) Handles txtHrsCicloCanc.Leave
        txtHrsCicloCanc.Text = txtHrsCicloCanc.Text.Trim()
        If txtHrsCicloCanc.Text = "" Then
            txtHrsCicloCanc.Text = "0"
        Else
            If IsNumeric(txtHrsCicloCanc.Text) Then
                txtHrsCicloCanc.Text = CInt(txtHrsCicloCanc.Text).ToString()
                If CInt(txtHrsCicloCanc.Text) > 72 Then txtHrsCicloCanc.Text = "72"
            Else
                txtHrsCicloCanc.Text = "0"
            End If
        End If

        If txtHrsCicloCanc.Text = "0" Then
            lblHrsCicloCanc.ForeColor = Color.Red
        Else
            lblHrsCicloCanc.ForeColor = Color.Black
        End If
    End Sub

End Class
