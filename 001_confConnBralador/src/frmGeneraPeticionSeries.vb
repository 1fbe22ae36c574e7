' Builds the XML request for series for a chosen RFC and saves it to a user-chosen file. Load
' fills the RFC combo from the database, btnSave fills txtRuta through a save dialog, and
' btnGuardar needs both before it calls csActivacion.generaXmlPeticion and writes the result. Load
' and generation share the connection string.
Imports System.Xml
Imports UtileriasBuzon


Public Class frmGeneraPeticionSeries

    ''' <summary>
    ''' Read once when the form is created and reused by both the RFC query and the XML generation.
    ''' </summary>
    Dim conexion As String = cuentaBralador.ConnString.getConnString
    Dim _activado As Boolean = False
    Property Activado() As Boolean
        Get
            Return _activado
        End Get
        Set(ByVal Value As Boolean)
            _activado = Value
        End Set
    End Property

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim objSave As New SaveFileDialog
        ' Limits the dialog to .xml files; RestoreDirectory puts the working directory back after
        ' the dialog closes.
        objSave.Filter = "Archivos XML | *.xml"
        objSave.RestoreDirectory = True
        If objSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtRuta.Text = objSave.FileName
        End If
    End Sub

    Private Sub frmGeneraPeticionSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objaDal As New UtileriasBuzon.serieDAL
        Try
            cmbRfc.DataSource = objaDal.getRfcForCombo(conexion)
            ' The RFC column serves as value and display text, so SelectedValue is the RFC string
            ' itself.
            cmbRfc.ValueMember = "rfcCont"
            cmbRfc.DisplayMember = "rfcCont"
        Catch ex As Exception
            MessageBox.Show("Hubo un error al cargar los RFCs", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If the RFCs cannot be loaded, the form closes at once instead of showing an empty
            ' combo.
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Dim xdcPeticion As New XmlDocument
        Dim ciux As New csActivacion
        Try
            ' Needs an index above 0, so the entry at index 0 counts as no selection.
            If cmbRfc.SelectedIndex > 0 Then
                If Not txtRuta.Text = "" Then
                    xdcPeticion = ciux.generaXmlPeticion(cmbRfc.SelectedValue.ToString, conexion)
                    ' Nothing means generation failed, and no file is written.
                    If Not xdcPeticion Is Nothing Then
                        xdcPeticion.Save(txtRuta.Text)
                        MessageBox.Show("Archivo creado de forma correcta", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Me.Dispose()
                    Else
                        MessageBox.Show("Hubo un error al generar el archivo de configuración para la petición de series.")
                    End If
                Else
                    MessageBox.Show("Por favor, selecciona el nombre de tu archivo..!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                MessageBox.Show("Por favor, selecciona un RFC..!", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' Errors from generating or saving are shown here, and the form stays open for a
            ' retry.
            MessageBox.Show("Ha ocurrido el siguiente error: " + ex.Message)
        Finally
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
