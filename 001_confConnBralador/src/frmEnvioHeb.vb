Imports UtileriasBuzon

Public Class frmEnvioHeb

    ''' <summary>
    ''' Read once when the form is created and reused for every database call on this form.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString()


    ''' <summary>
    ''' Al cargarse la forma cargamos el grid con las opciones que se tienen configuradaso en el addenda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmEnvioHeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Cargamos el grid
        cargaGrid()

        'Llenamos el combo de RFC
        llenaCombo()
    End Sub

    ''' <summary>
    ''' Metodo que nos carga el grid de la configuración de los rfc configurados, recupera la información de la base de datos.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub cargaGrid()
        Dim oAddHebDAL As AddHebDAL
        Dim lstAddHebBE As New List(Of addHebBE)    'Listado de configuraciones

        ' The grid is rebound from the database on every call, so it shows stored data rather than
        ' unsaved edits.
        oAddHebDAL = New AddHebDAL

        'Indicamos el DataSource del grid para que nos cargue la información de la base de datos
        dgvRegistro.DataSource = oAddHebDAL.getListaConfigHeb(conexion)
    End Sub

    ''' <summary>
    ''' Metodo para llenar el combo de RFC, aqui recuperamos los RFC que tenemos cargados en la base de datos y visualizamos únicamente los que estan activos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub llenaCombo()

        'Creamos nuestras clases
        Dim oRfcDAL = New rfcDAL

        Try
            'Indicamos que nos muestre solamente los RFCs que se encuentran activos
            CmbRfc.DataSource = oRfcDAL.getRFC(conexion)
            ' ValueMember must be Rfc so that setting SelectedValue from the grid's Rfc cell
            ' selects the matching entry.
            CmbRfc.ValueMember = "Rfc"
            CmbRfc.DisplayMember = "Rfc"

        Catch ex As Exception
            ' The original message is folded into a new exception that reaches the Load handler;
            ' the original stack trace is not kept.
            Throw New Exception("Hubo un error al recuperar la lista de RFC: " & ex.Message)
        Finally
            oRfcDAL = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Evento DoubleClick del Grid para cargar los datos para la modificación o eliminación del registro
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dgvRegistro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegistro.CellDoubleClick

        Try
            'Indicamos que el control de Ruta Acuse tenga el color original, para que no se visualice en rojo
            LblRutaAcuse.ForeColor = Color.SteelBlue

            'Cargamos el Id, Rfc, Ruta de acuse, configuraciones, usuario y Password que indico Heb.
            If e.RowIndex >= 0 Then
                ' Cells are looked up by the designer column Name (Id, Rfc, RutaAcuse...), matched
                ' without regard to case. A DBNull text cell gives an empty string, but converting
                ' DBNull to Boolean throws, which the Catch reports.
                TxtId.Text = dgvRegistro.Rows.Item(e.RowIndex).Cells("ID").Value.ToString()
                CmbRfc.SelectedValue = dgvRegistro.Rows.Item(e.RowIndex).Cells("RFC").Value.ToString()
                TxtRutaAcuse.Text = dgvRegistro.Rows.Item(e.RowIndex).Cells("RUTAACUSE").Value.ToString()
                ChbEntAuto.Checked = CType(dgvRegistro.Rows.Item(e.RowIndex).Cells("ENTREGAAUTO").Value, Boolean)
                ChbProduccionPruebas.Checked = CType(dgvRegistro.Rows.Item(e.RowIndex).Cells("ENTREGAPRODUCTIVO").Value, Boolean)

                'novedad Usuario y Contraseña
                txtUser.Text = dgvRegistro.Rows.Item(e.RowIndex).Cells("Usuario").Value.ToString()
                ' The Password column is hidden but still bound, so its value can be read here.
                txtPwd.Text = dgvRegistro.Rows.Item(e.RowIndex).Cells("Password").Value.ToString()
                'mejora 57, url de produccion
                txtUrlProd.Text = dgvRegistro.Rows.Item(e.RowIndex).Cells("UrlProd").Value.ToString()
                'novedad Usuario y Contraseña

                'Para que el usuario no pueda cambiar el RFC le indicamos que no se pueda cambiar
                CmbRfc.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurio el siguiente error al cargar los datos del registro: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Evento para el boton de limpiar, esto nos limpia los campos editables del formulario 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnLimpia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpia.Click
        TxtId.Text = ""
        ' Index 0 needs at least one active RFC in the list; with an empty list this assignment
        ' throws.
        CmbRfc.SelectedIndex = 0
        TxtRutaAcuse.Text = ""
        ChbEntAuto.Checked = False
        ChbProduccionPruebas.Checked = False
        LblRutaAcuse.ForeColor = Color.SteelBlue
        CmbRfc.Enabled = True

        'novedad Usuario y Contraseña
        txtUser.Text = ""
        txtPwd.Text = ""
        txtUrlProd.Text = ""
        'novedad Usuario y Contraseña
    End Sub

    ''' <summary>
    ''' EVento que se da cuando el usuario teclea enter para pasar al siguiente control en el combo del Rfc
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmbRfc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbRfc.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' EVento que se da cuando el usuario teclea enter para pasar al siguiente control en el texto de la ruta de acuse
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TxtRutaAcuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtRutaAcuse.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Metodo que nos verifica si se presiono la tecla de Enter o retorno en el control para estimar al siguente control con la tecla Tabulador
    ''' </summary>
    ''' <param name="objSender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Shared Sub keyPress_TabControl(ByVal objSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        'Si se detecta que se desea cambiar al siguiente control presionando enter se le indica que si se desea cambiar de control 
        If e.KeyChar = Chr(Keys.Enter) Then
            ' Marking Enter as handled stops the key reaching the control, and the sent Tab moves
            ' focus along the tab order instead.
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            ' Every other key goes through unchanged.
            e.Handled = False

        End If

    End Sub

    ''' <summary>
    ''' Evento que se ejecuta cuando sale del control de texto de la Ruta de Acuse, esto para validar solamente que se tieque la información
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TxtRutaAcuse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRutaAcuse.Leave

        'Eliminamos cualquier espacio de la ruta
        TxtRutaAcuse.Text = TxtRutaAcuse.Text.Trim()

        'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
        If TxtRutaAcuse.Text = "" Then
            LblRutaAcuse.ForeColor = Color.Red
        Else
            LblRutaAcuse.ForeColor = Color.SteelBlue
        End If

    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se presiona el botón para indicar donde se pondra el archivo de acuse, este solo asi mismo toma cual fue el folder que se selecciono
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRutaAcuse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRutaAcuse.Click

        'Creamos nuestro objeto para seleccionar la ruta
        Dim fbDialog As New FolderBrowserDialog


        With fbDialog
            ' The folder dialog always opens at the root of drive C, not at the current path.
            .SelectedPath = "c:\" 'Ruta predeterminada
            .Description = "Seleccióna la Ruta de Acuse."

            'Mostramos el cuadro de diálogo
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then

                'Tomamos la ruta que se seleciono
                TxtRutaAcuse.Text = .SelectedPath
            End If
        End With

    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se teclea enter en el control, esto nos indica que mueva el control actual al siguiente control o componente del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChbEntAuto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChbEntAuto.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se teclea enter en el control, esto nos indica que mueva el control actual al siguiente control o componente del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChbProduccionPruebas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChbProduccionPruebas.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se teclea enter en el control, esto nos indica que mueva el control actual al siguiente control o componente del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRutaAcuse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnRutaAcuse.KeyPress
        keyPress_TabControl(sender, e)
    End Sub


    ''' <summary>
    ''' Evento que se activa cuando se teclea enter en el control, esto nos indica que mueva el control actual al siguiente control o componente del formulario
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUser.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se teclea enter en el control, esto nos indica que mueva el control actual al siguiente control o componente del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPwd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPwd.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se sale del texto de Usuario para validar que tenga información
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtUser_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUser.Leave
        'Eliminamos cualquier espacio del usuario
        txtUser.Text = txtUser.Text.Trim()

        'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
        If txtUser.Text = "" Then
            lblUser.ForeColor = Color.Red
        Else
            lblUser.ForeColor = Color.SteelBlue
        End If
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando se sale del texto de Password para validar que tenga información
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPwd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPwd.Leave
        'Eliminamos cualquier espacio del password
        txtPwd.Text = txtPwd.Text.Trim()

        'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
        If txtPwd.Text = "" Then
            lblPwd.ForeColor = Color.Red
        Else
            lblPwd.ForeColor = Color.SteelBlue
        End If
    End Sub

    ''' <summary>
    ''' Evento del botón para agregar el registro
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAgregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        ' Both insert and update go through the one button; procesaRegistro decides which by the
        ' Id.
        procesaRegistro()
    End Sub

    ''' <summary>
    ''' Metodo que envia a registrar o modificar el registro en base de datos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub procesaRegistro()

        'Creamos una variable local para recuperar el mensaje de que falta dentro de la pantal para informaciones
        Dim mensaje As String = ""

        Try
            'Creamos nuestras clases
            Dim oHebBE = New addHebBE
            Dim oHebDAL = New AddHebDAL

            'Verificamos si todos los campos están con el valor correcto
            If validaInfo(mensaje) Then
                With oHebBE
                    ' SelectedValue comes from the Rfc property set as ValueMember in llenaCombo.
                    .Rfc = Trim(CmbRfc.SelectedValue.ToString())
                    .RutaAcuse = Trim(TxtRutaAcuse.Text.Trim())
                    .EntregaAuto = ChbEntAuto.Checked
                    .EntregaProductivo = ChbProduccionPruebas.Checked
                    '++++++++++++++++++ novedad Usuario y Contraseña ++++++++++++++++++
                    .Usuario = txtUser.Text
                    .Password = txtPwd.Text
                    ' The production URL is saved as typed; validaInfo does not require it.
                    .UrlProd = txtUrlProd.Text
                    '++++++++++++++++++ novedad Usuario y Contraseña ++++++++++++++++++

                    'Verificamos si la bandera contiene un valor, si NO ocntiene un valor se asume que es un registro nuevo 
                    If CStr(Trim(TxtId.Text)) <> "" Then
                        ' Safe only because TxtId holds an Id copied from the grid; any
                        ' non-numeric text would make CInt throw into the Catch below.
                        .Id = CInt(TxtId.Text)
                    Else
                        .Id = 0
                    End If
                End With

                'Si es un nuevo registro (Id en 0) se registra, en otro caso se modifica
                If oHebBE.Id = 0 Then
                    oHebDAL.registraHeb(oHebBE, conexion)
                Else
                    oHebDAL.modificaHeb(oHebBE, conexion)
                End If

                'Recargamos el listado de las configuraciones
                cargaGrid()

                'Limpiamos la información
                TxtId.Text = ""
                ' The record is already saved here, so an exception from this point on is reported
                ' as a save error even though the database was changed.
                CmbRfc.SelectedIndex = 0
                ChbEntAuto.Checked = False
                ChbProduccionPruebas.Checked = False
                TxtRutaAcuse.Text = ""
                CmbRfc.Enabled = True

                '++++++++++++++++++ novedad Usuario y Contraseña ++++++++++++++++++
                'Limpiamos la información
                txtUser.Text = ""
                txtPwd.Text = ""
                txtUrlProd.Text = ""
                '++++++++++++++++++ novedad Usuario y Contraseña ++++++++++++++++++
            Else
                MessageBox.Show(mensaje, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Any exception from the data layer, the conversions or the reset of the form is shown
            ' here; the form stays as it was at the point of failure.
            MessageBox.Show("Ocurrió un error al registrar los datos para Envio a HEB: " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Funcion que revisa si se tienen todos campos requerido para el registro de la información 
    ''' </summary>
    ''' <param name="mensaje"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function validaInfo(ByRef mensaje As String) As Boolean

        ' mensaje is ByRef and lines are appended with +=, so it is reset first to hold only this
        ' run's missing fields.
        mensaje = ""

        ' If an exception is caught, no Return runs, so the function returns False and
        ' procesaRegistro shows whatever mensaje holds so far.
        Try

            'Verificamos que tenga una ruta de Acuse existente y configurada
            TxtRutaAcuse_Leave(TxtRutaAcuse, New System.EventArgs)

            'Verificamos que tenga una ruta de acuse en caso de no tenerla le indicamos que muestre el error
            If LblRutaAcuse.ForeColor = Color.Red Then
                mensaje += "Indique La Ruta de Acuse." & vbCrLf
            Else
                LblRutaAcuse.ForeColor = Color.SteelBlue
            End If

            'novedad Usuario y Contraseña
            'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
            txtUser_Leave(txtUser, New System.EventArgs)
            If lblUser.ForeColor = Color.Red Then
                mensaje += "Indique el Usuario asignado por HEB." & vbCrLf
            End If

            'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
            txtPwd_Leave(txtPwd, New System.EventArgs)
            If lblPwd.ForeColor = Color.Red Then
                mensaje += "Indique el Password asignado por HEB." & vbCrLf
            End If
            'novedad Usuario y Contraseña

            'Verificamos que no tenga mensajes
            If (mensaje = "") Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Hubo un error al validar la información: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Sub txtUrlProd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUrlProd.KeyPress
        keyPress_TabControl(sender, e)
    End Sub

    ''' <summary>
    ''' This colours the label the same way as the other required fields, but validaInfo never calls
    ''' it.
    ''' </summary>
    Private Sub txtUrlProd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUrlProd.Leave
        'novedad #57 WS Produccion
        'Eliminamos cualquier espacio de la url
        txtUrlProd.Text = txtUrlProd.Text.Trim()

        'Si esta vacio indicamos que el campo esta en rojo para indicar que es un campo obligatorio
        If txtUrlProd.Text = "" Then
            lblUrlProd.ForeColor = Color.Red
        Else
            lblUrlProd.ForeColor = Color.SteelBlue
        End If
    End Sub
End Class
