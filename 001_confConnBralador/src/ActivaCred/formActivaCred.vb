' Saves a new account's connection credentials from the form's text boxes. It first looks up
' VAR_ACTIVAILUM_CRED by cuenta_bralador and stops if a row exists. Otherwise it stores the
' values, reports success and closes the form.
Option Compare Text

Imports System.Data
Imports System.Data.SqlClient

Namespace ActivaCred
Public Class formActivaCred

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        lblError.Text = ""

        Dim ds As DataSet
        ' Each text value has its single quotes doubled so it stays inside its quoted SQL literal.
        ' The check reads the first table of the returned DataSet.
        ds = consulta("SELECT * FROM VAR_ACTIVAILUM_CRED WHERE cuenta_bralador='" & txtCuenta.Text.Replace("'", "''") & "'", config.rutaBase)

        ' An existing account stops here, so the save below runs only for a new cuenta_bralador.
        If ds.Tables(0).Rows.Count > 0 Then
            lblError.Text = "Los datos de la cuenta ya existen"
            Exit Sub
        End If

        ' Fields go by position to GUARDAR_VAR_ACTIVAILUM_CRED, with an empty second argument, the
        ' flag 1 and the fixed 'bralador_global'. The returned DataSet is never read.
        ds = consulta("GUARDAR_VAR_ACTIVAILUM_CRED '" & txtCuenta.Text.Replace("'", "''") & "','', '" & txtUsuario.Text.Replace("'", "''") & "', '" & txtPwd.Text.Replace("'", "''") & "', '" & txtOportunidad.Text.Replace("'", "''") & "', 1, '" & txtServidor.Text.Replace("'", "''") & "', 'bralador_global'", config.rutaBase)


        lblError.Text = "Los datos han sido guardados"
        MsgBox("Los datos de la cuenta quedaron guardados")
        Me.Close()


    End Sub
End Class
End Namespace
