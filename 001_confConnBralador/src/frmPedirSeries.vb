Imports UtileriasBuzon

''' <summary>
''' Configuración de Series y Administración de Certificados: para el RFC y la serie elegidos abre
''' las ventanas de series, folios, esquema, consumo, importación y activación. Activado queda en
''' True cuando alguna de ellas lo devuelve así.
''' </summary>
Public Class frmPedirSeries
    Inherits Form

    Private conexion As String = ConnString.getConnString()
    Private ruta As String = My.Settings.ruta
    Private _equipo As equipoBE
    Private _activado As Boolean = False

    Friend WithEvents cmbRfc As ComboBox
    Friend WithEvents dgvSeries As DataGridView
    Friend WithEvents btnNuevaSerie, btnCertificado, btnAgregaFolios, btnLiberaFolios, btnEsquema, btnConsumo,
        btnImporta, btnSeries, btnEnLinea, btnPeticion, btnActivacion, btnCerrar As Button

    Public Property Activado() As Boolean
        Get
            Return _activado
        End Get
        Set(ByVal value As Boolean)
            _activado = value
        End Set
    End Property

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
        Dim y As Integer = 12
        btnNuevaSerie = boton("Nueva serie", y)
        btnCertificado = boton("Nuevo certificado", y)
        btnAgregaFolios = boton("Agregar folios", y)
        btnLiberaFolios = boton("Liberar folios", y)
        btnEsquema = boton("Actualizar esquema", y)
        btnConsumo = boton("Consumo factura global", y)
        btnImporta = boton("Importar series", y)
        btnSeries = boton("Editor de series", y)
        btnEnLinea = boton("Solicitar series en línea", y)
        btnPeticion = boton("Petición fuera de línea", y)
        btnActivacion = boton("Activar con archivo", y)
        btnCerrar = boton("Cerrar", y)
    End Sub

    Private Function boton(ByVal texto As String, ByRef y As Integer) As Button
        Dim btn As New Button With {.Text = texto, .Location = New Point(545, y), .Size = New Size(165, 26)}
        Controls.Add(btn)
        y += 31
        Return btn
    End Function

    Private Sub frmPedirSeries_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            _equipo = New equipoDAL().getEquipo(conexion)
            cmbRfc.DataSource = New serieDAL().getRfcForCombo(conexion)
            cmbRfc.ValueMember = "rfcCont"
            cmbRfc.DisplayMember = "rfcCont"
        Catch ex As Exception
            MessageBox.Show("Hubo un error al cargar los RFCs: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function rfcElegido() As String
        If cmbRfc.SelectedIndex > 0 Then Return cmbRfc.SelectedValue.ToString
        Return ""
    End Function

    Private Function seriesDelRfc() As List(Of serieBE)
        Return New serieDAL().getSeriesByRfc(rfcElegido(), conexion, ruta)
    End Function

    Private Sub cargaSeries()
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
        If TypeOf frm Is eligeSerie Then _activado = _activado Or CType(frm, eligeSerie).Activado
        If TypeOf frm Is frmAgregaFolios Then _activado = _activado Or CType(frm, frmAgregaFolios).Activado
        If TypeOf frm Is frmGeneraPeticionSeries Then _activado = _activado Or CType(frm, frmGeneraPeticionSeries).Activado
        If TypeOf frm Is frmActivacion Then _activado = _activado Or CType(frm, frmActivacion).Activado
        frm.Dispose()
        cargaSeries()
    End Sub

    Private Sub btnNuevaSerie_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNuevaSerie.Click
        abre(New eligeSerie With {.Serie = Nothing, .Equipo = _equipo, .esDemo = esDemo()})
    End Sub

    Private Function esDemo() As Boolean
        Dim demos As New RFCsDEMO
        Return rfcElegido() <> "" AndAlso (rfcElegido() = demos.CfdDemo Or rfcElegido() = demos.CfdiDemo)
    End Function

    Private Sub btnCertificado_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCertificado.Click
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then abre(New eligeSerie With {.Serie = serie, .Equipo = _equipo, .esDemo = esDemo()})
    End Sub

    Private Sub folios(ByVal agrega As Boolean)
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then
            abre(New frmAgregaFolios With {.SerieFolio = serie, .rfcFolio = New rfcDAL().getRFCByRFC(serie.rfcCont, conexion), .Equipo = _equipo, .Agrega = agrega})
        End If
    End Sub

    Private Sub btnAgregaFolios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAgregaFolios.Click
        folios(True)
    End Sub

    Private Sub btnLiberaFolios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLiberaFolios.Click
        folios(False)
    End Sub

    Private Sub btnEsquema_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEsquema.Click
        If serieElegida() IsNot Nothing Then
            Dim series As List(Of serieBE) = seriesDelRfc()
            abre(New frmActualizaEsquema(rfcElegido(), series(0).Esquema, If(_equipo Is Nothing, "", _equipo.Clave), series))
        End If
    End Sub

    Private Sub btnConsumo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConsumo.Click
        Dim serie As serieBE = serieElegida()
        If serie IsNot Nothing Then abre(New frmConsumoFacturaGlobal(serie.rfcCont, serie.Serie))
    End Sub

    Private Sub btnImporta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImporta.Click
        abre(New frmImportaSeries)
    End Sub

    Private Sub btnSeries_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSeries.Click
        abre(New frmSeries)
    End Sub

    Private Sub btnEnLinea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnLinea.Click
        abre(New frmRegistroRFC2)
    End Sub

    Private Sub btnPeticion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPeticion.Click
        abre(New frmGeneraPeticionSeries)
    End Sub

    Private Sub btnActivacion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnActivacion.Click
        abre(New frmActivacion)
    End Sub

    Private Sub btnCerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCerrar.Click
        Close()
    End Sub
End Class
