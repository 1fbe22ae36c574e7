''' <summary>
''' Window that, on opening, fills a grid with global-invoice consumption data for the RFC and
''' series given to its constructor.
''' </summary>
Public Class frmConsumoFacturaGlobal

	Private rfc As String = ""
	Private serieCfdi As String = ""
	Private conexion As String = ConnString.getConnString

	Private Sub frmConsumoFacturaGlobal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			' Runs at Load, after the constructor has set rfc and serieCfdi; on any exception the
			' grid stays unbound and only an error message appears.
			dgvSeries.DataSource = UtileriasBuzon.serieDAL.getConsumoFacturaGlobal(rfc, serieCfdi, conexion)
		Catch ex As Exception
			MessageBox.Show("Hubo un error al cargar los datos", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Public Sub New(ByVal pRfc As String, ByVal pSerie As String)

		' Llamada necesaria para el diseñador.
		InitializeComponent()

		' Agregue cualquier inicialización después de la llamada a InitializeComponent().
		rfc = pRfc
		serieCfdi = pSerie
	End Sub

	Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
		Me.Close()
		Me.Dispose()
	End Sub
End Class
