Imports UtileriasBuzon

''' <summary>
''' Configuración de Series y Administración de Certificados: para el RFC y la serie elegidos abre
''' las ventanas de series, folios, esquema, consumo, importación y activación. Activado queda en
''' True cuando alguna de ellas lo devuelve así.
''' </summary>
Public Class frmPedirSeries
    Inherits Form

    ''' <summary>
    ''' A field initializer runs when the form is constructed, before Load, so an exception from
    ''' getConnString surfaces from New and not inside the Load handler's Try.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()
    Private ruta As String = My.Settings.ruta
    ''' <summary>
    ''' Set in Load and left Nothing if that load fails. The button lambdas and nuevoCertificado
    ''' pass it on as it is, while actualizaEsquema substitutes "" for its Clave.
    ''' </summary>
    Private _equipo As equipoBE

    Friend WithEvents cmbRfc As ComboBox
    Friend dgvSeries As DataGridView

    ''' <summary>
    ''' Only abre changes it, by Or-ing in each dialog's Activado, so once True it stays True for
    ''' the life of the form.
    ''' </summary>
    Public Property Activado As Boolean = False

    Public Sub New()
        Text = "Bralador :: Configuración de Series y Administración de Certificados"
        ClientSize = New Size(720, 400)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        Controls.Add(New Label With {.Text = "RFC", .Location = New Point(12, 15), .AutoSize = True})
        cmbRfc = New ComboBox With {.Name = "cmbRfc", .Location = New Point(50, 12), .Size = New Size(180, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        dgvSeries = New DataGridView With {.Name = "dgvSeries", .Location = New Point(12, 42), .Size = New Size(520, 346), .ReadOnly = True,
            .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
        Controls.Add(cmbRfc)
        Controls.Add(dgvSeries)
        ' boton takes y ByRef and adds 31 after placing each button, so the buttons stack down the
        ' right side in call order: 12, 43, 74 and so on, with the twelfth at 353.
        Dim y As Integer = 12
        ' The lambda reads _equipo and esDemo() when clicked, not now, so it sees the equipo that
        ' Load fills in and the RFC chosen at that moment.
        boton("Nueva serie", y, Sub() abre(New eligeSerie With {.Serie = Nothing, .Equipo = _equipo, .esDemo = esDemo()}))
        boton("Nuevo certificado", y, AddressOf nuevoCertificado)
        boton("Agregar folios", y, Sub() folios(True))
        boton("Liberar folios", y, Sub() folios(False))
        boton("Actualizar esquema", y, AddressOf actualizaEsquema)
        boton("Consumo factura global", y, AddressOf consumo)
        boton("Importar series", y, Sub() abre(New frmImportaSeries))
        boton("Editor de series", y, Sub() abre(New frmSeries))
        boton("Solicitar series en línea", y, Sub() abre(New frmRegistroRFC2))
        boton("Petición fuera de línea", y, Sub() abre(New frmGeneraPeticionSeries))
        boton("Activar con archivo", y, Sub() abre(New frmActivacion))
        boton("Cerrar", y, AddressOf Close)
    End Sub

    Private Sub boton(ByVal texto As String, ByRef y As Integer, ByVal accion As Action)
        Dim btn As New Button With {.Text = texto, .Location = New Point(545, y), .Size = New Size(165, 26)}
        ' The Click handler ignores sender and arguments and just runs the Action, so plain
        ' methods and lambdas both fit.
        AddHandler btn.Click, Sub() accion()
        Controls.Add(btn)
        y += 31
    End Sub

    Private Sub frmPedirSeries_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' The equipo is read before the RFCs. If it throws, the combo is never filled and the
            ' grid stays empty.
            _equipo = New equipoDAL().getEquipo(conexion)
            ' Setting DataSource can raise SelectedIndexChanged before ValueMember is set, and
            ' cargaSeries then runs against index 0, which rfcElegido treats as no choice.
            cmbRfc.DataSource = New serieDAL().getRfcForCombo(conexion)
            cmbRfc.ValueMember = "rfcCont"
            cmbRfc.DisplayMember = "rfcCont"
        Catch ex As Exception
            MessageBox.Show("Hubo un error al cargar los RFCs: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function rfcElegido() As String
        ' Index 0 counts as no selection, so the first entry from getRfcForCombo acts as the empty
        ' choice.
        If cmbRfc.SelectedIndex > 0 Then Return cmbRfc.SelectedValue.ToString
        Return ""
    End Function

    Private Function seriesDelRfc() As List(Of serieBE)
        Return New serieDAL().getSeriesByRfc(rfcElegido(), conexion, ruta)
    End Function

    Private Sub cargaSeries()
        ' With no RFC chosen the grid is unbound (Nothing) rather than queried with an empty RFC.
        dgvSeries.DataSource = If(rfcElegido() = "", Nothing, seriesDelRfc())
    End Sub

    Private Sub cmbRfc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbRfc.SelectedIndexChanged
        Try
            cargaSeries()
        Catch ex As Exception
            MessageBox.Show("Hubo un error al cargar las series: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>The series selected in the grid, or Nothing after telling the user to pick one.</summary>
    Private Function serieElegida() As serieBE
        If dgvSeries.CurrentRow IsNot Nothing Then Return CType(dgvSeries.CurrentRow.DataBoundItem, serieBE)
        MessageBox.Show("Seleccione un RFC y una de sus series.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return Nothing
    End Function

    ''' <summary>Shows a window modally, takes its Activado if it has one, and reloads the series.</summary>
    Private Sub abre(ByVal frm As Form)
        frm.ShowDialog()
        ' Reflection confirms the window has an Activado property before the late-bound read, so
        ' windows without it are just shown and disposed. Or keeps an earlier True.
        If frm.GetType().GetProperty("Activado") IsNot Nothing Then Activado = Activado Or CBool(CObj(frm).Activado)
        frm.Dispose()
        ' Every dialog may have changed series or folios, so the grid is reloaded for the current
        ' RFC after each one closes.
        cargaSeries()
    End Sub

    Private Function esDemo() As Boolean
        Dim demos As New RFCsDEMO
        ' Empty RFC short-circuits to False. Otherwise the RFC must equal one of the two RFCsDEMO
        ' values exactly.
        Return rfcElegido() <> "" AndAlso (rfcElegido() = demos.CfdDemo Or rfcElegido() = demos.CfdiDemo)
    End Function

    Private Sub nuevoCertificado()
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then abre(New eligeSerie With {.Serie = serie, .Equipo = _equipo, .esDemo = esDemo()})
    End Sub

    Private Sub folios(ByVal agrega As Boolean)
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then
            ' The same window both adds and releases folios. Agrega carries which one the button
            ' asked for, and the RFC record is looked up from the series' rfcCont.
            abre(New frmAgregaFolios With {.SerieFolio = serie, .rfcFolio = New rfcDAL().getRFCByRFC(serie.rfcCont, conexion), .Equipo = _equipo, .Agrega = agrega})
        End If
    End Sub

    Private Sub actualizaEsquema()
        ' The selected row only acts as a guard. The schema passed is that of the first series in
        ' a freshly loaded list for the RFC, and the whole list goes along.
        If serieElegida() IsNot Nothing Then
            Dim series As List(Of serieBE) = seriesDelRfc()
            abre(New frmActualizaEsquema(rfcElegido(), series(0).Esquema, If(_equipo Is Nothing, "", _equipo.Clave), series))
        End If
    End Sub

    Private Sub consumo()
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then abre(New frmConsumoFacturaGlobal(serie.rfcCont, serie.Serie))
    End Sub
End Class
