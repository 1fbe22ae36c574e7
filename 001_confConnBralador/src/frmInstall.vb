Imports System.Net
Imports System.Xml

''' <summary>
''' Opened by frmMenu when the program starts with the arguments "&lt;True|False&gt; &lt;RFC&gt;" (from a
''' setup). It registers this workstation for the RFC with the licence server (setting
''' UrlLicencias). When the server refuses, the program ends instead of showing the menu.
''' </summary>
Public Class frmInstall

    ''' <summary>True for a new installation, False for a reinstallation or update.</summary>
    Public Property Instalacion() As Boolean
    Public Property Rfc() As String = ""

    Private Sub frmInstall_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        lblRfc.Text = "RFC: " & Rfc
        lblEstado.Text = "Registrando el equipo " & Environment.MachineName & "..."
        Refresh()
        Dim resultado As String = registraEquipo()
        If resultado = "" Then
            MessageBox.Show("El equipo quedó registrado para el RFC " & Rfc & ".", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Else
            MessageBox.Show("No fue posible registrar el equipo: " & resultado, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Sends the registration (RFC, workstation name, installation flag) and reads the server's
    ''' &lt;Result error="1|0" status="..."/&gt; answer. Returns "" when the server accepts, else why not.
    ''' </summary>
    Private Function registraEquipo() As String
        Try
            Using cliente As New WebClient()
                Dim datos As New Specialized.NameValueCollection()
                datos.Add("rfc", Rfc)
                datos.Add("equipo", Environment.MachineName)
                datos.Add("instalacion", Instalacion.ToString())
                Dim respuesta As New XmlDocument()
                respuesta.LoadXml(System.Text.Encoding.UTF8.GetString(cliente.UploadValues(My.Settings.UrlLicencias, datos)))
                Dim resultado As XmlElement = CType(respuesta.GetElementsByTagName("Result").Item(0), XmlElement)
                If resultado Is Nothing Then Return "respuesta no reconocida del servidor de licencias."
                If resultado.GetAttribute("error") = "1" Then Return ""
                Return If(resultado.GetAttribute("status") <> "", resultado.GetAttribute("status"), "el servidor de licencias rechazó el registro.")
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
