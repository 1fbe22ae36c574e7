''' <summary>
''' Lets the user pick an XML file and uses it to activate the machine. The browse button fills the
''' path box. Accept then runs an offline licence check on that file, followed by an online
''' activation, both through csActivacion with the form's connection string. Each call returns an
''' empty string on success or an error text otherwise. The first error is shown, logged and ends
''' the attempt. Only when both calls succeed is Activado set True and the form closed.
''' </summary>
Public Class frmActivacion
    ''' <summary>
    ''' Read once when the form is created and passed to both activation calls.
    ''' </summary>
    Private conexion As String = ConnString.getConnString()
    Private _activado As Boolean = False

    Public Property Activado() As Boolean
        Get
            Return _activado
        End Get
        Set(ByVal b As Boolean)
            _activado = b
        End Set
    End Property

    Private Sub btnCarga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarga.Click
        Try
            ofdCargaArchivo.Filter = "Archivos XML | *.xml"

            ' The path changes only when the user confirms the dialog, so cancelling keeps any
            ' earlier choice.
            If ofdCargaArchivo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtRutaArchivo.Text = ofdCargaArchivo.FileName
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Try
            If txtRutaArchivo.Text <> "" Then

                Dim objActivacion As New UtileriasBuzon.csActivacion
                Dim res As String = ""
                Log.escribe("Verificando archivo fuera de linea: " + txtRutaArchivo.Text)
                res = objActivacion.verificaLicenciaOffLine(txtRutaArchivo.Text, conexion)

                If res <> "" Then
                    MessageBox.Show("Ocurrio un error al activar el equipo: " + res, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.escribe("Ocurrio un error al activar el equipo: " + res)
                    Exit Sub
                End If

                ' Reached only after the offline check returned an empty string.
                res = objActivacion.activaOnline(conexion)
                If res <> "" Then
                    MessageBox.Show("Ocurrió el siguiente error al activar el equipo: " + res, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.escribe("Ocurrio un error al activar el equipo: " + res)
                Else
                    MessageBox.Show("Activación realizada de forma correcta..!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.escribe("Activacion realizada de forma correcta")
                    _activado = True
                    Me.Close()
                    Me.Dispose()
                End If
            Else
                MessageBox.Show("No has elegido un archivo de configuración..!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any exception from either call ends here, and Activado keeps its previous value.
            MessageBox.Show("Ocurrió un error al activar el equipo: " + ex.Message, "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Closing here leaves Activado False unless an earlier accept succeeded.
        Me.Close()
    End Sub

    Private Sub frmActivacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
