Public Class frmHistorialCancelacion
    Private idCfdi As Integer
    Private conexion As String
    Private petCancDAL As New UtileriasBuzon.PeticionesCancelacionDAL

    ''' <summary>
    ''' Only stores the connection string and CFDI id; the history is not queried until the form
    ''' loads.
    ''' </summary>
    Public Sub New(ByVal pConexion As String, ByVal pIdCfdi As Integer)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        conexion = pConexion
        idCfdi = pIdCfdi
    End Sub

    Private Sub frmHistorialCancelacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cargaHistorial()
    End Sub

    Private Sub cargaHistorial()
        Try
            Dim dt As New DataTable
            dt = petCancDAL.getHistorialCancelacion(conexion, idCfdi)
            ' An empty history shows a notice, then closes the form from within Load (disposing it
            ' there, inside the caller's ShowDialog, ends the whole program under Mono).
            If dt.Rows.Count > 0 Then
                dgvHist.DataSource = dt
            Else
                MessageBox.Show("El CFDi seleccionado no tiene historial de solicitudes de cancelación!!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show("Error no controlado al cargar el historial: " & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
