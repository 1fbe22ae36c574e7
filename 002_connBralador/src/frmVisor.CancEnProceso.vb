Imports UtileriasBuzon

Partial Class frmVisor
    ''' <summary>
    ''' Pending 2018 cancellations of the selected row's RFC. frmCancEnProceso's constructor throws
    ''' when the RFC or its PFX is missing. In a file of its own: it builds with frmCancEnProceso.
    ''' </summary>
    Private Sub mnuCancEnProceso_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancEnProceso.Click
        Dim rfc As Object = seleccionado("RfcCont")
        If rfc Is Nothing Then Exit Sub
        Try
            Call New frmCancEnProceso(CStr(rfc), ConnString.getConnString, ConnString.getConnStringCatSAT, New configDAL().getConfiguracion(conexion), New csUtilsNotificaciones().MostrarMes = "S").ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
