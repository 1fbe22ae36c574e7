' A form that activates an addenda for a registered RFC by checking it against a remote web
' service and then recording it in the local database. On load the RFC combo is filled from
' rfcDAL. Leaving the combo or the key box colors its label, and ActivaAddenda reads those colors
' as its validation flags. ActivaAddenda picks the service URL, asks the service for the RFC's
' addendas, finds the typed key and asks the service to activate it, then inserts or updates the
' local row. Every database call uses the connection string read in the constructor.
Imports UtileriasBuzon
Imports System.Windows.Forms
Imports System.Xml

Public Class frmAddenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once in New, before InitializeComponent, and shared by the load handler and
    ''' ActivaAddenda.
    ''' </summary>
    Dim conexion As String

    Sub New()
        MyBase.New()
        conexion = ConnString.getConnString
        InitializeComponent()

    End Sub

    Private Sub ActivaAddenda()

        Dim sWS As New Series.WSseriescertificados
        Dim respuestaString As String = ""
        Dim respuestaXML As New System.Xml.XmlDocument
        Dim listaAddendaXML As New System.Xml.XmlDocument
        Dim objAddendaDal As New AddendaDAL
        Dim objAddendaBE As New AddendaBE
        Dim respuestaAddenda As String = ""
        Dim cveAddenda As String = ""
        Dim idEmisor As String = ""

        Dim objRfcDal As New rfcDAL
        Dim objRfcBE As New rfcBE
        Dim objRutaDal As New RutaDAL
        Dim rutaBE As New RutasBE

        Cursor = Cursors.WaitCursor

        Try

            ' The red colors come only from CmbRfc_Leave and TxtClave_Leave. Red means the combo
            ' had no selection, or the key was blank, when focus left it.
            If LblRfc.ForeColor = Color.Red Or LblClave.ForeColor = Color.Red Then
                MessageBox.Show("Debe indicar el Rfc del emisor y la Clave de la Addenda", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The combo's items are the rfcBE objects returned by getRFC, so SelectedItem casts
            ' directly. It is Nothing when no item is chosen, which leads to the "not registered"
            ' message.
            objRfcBE = CType(CmbRfc.SelectedItem, rfcBE)

            If Not objRfcBE Is Nothing Then

                ' A route named "Series" stored in the database overrides the built-in service
                ' address. The built-in address is used only when no such row is found.
                rutaBE = objRutaDal.getRutaByNombre("Series", conexion)
                If Not rutaBE Is Nothing Then
                    sWS.Url = rutaBE.Url
                Else
                    sWS.Url = "https://ws.pac.example/cfdipac/server_WS/WSSerieCertif.php?wsdl"
                End If
                ''Obtenemos la lista de addendas que tiene registrado el rfc
                respuestaString = sWS.listaAddendas(objRfcBE.Rfc, RijndaelSimple.desencriptaDefault(objRfcBE.Contrasena))
                ' The stored password is passed through RijndaelSimple.desencriptaDefault before
                ' each service call. The reply is an XML string, and LoadXml throws on malformed
                ' text, which the Catch reports.
                listaAddendaXML.LoadXml(respuestaString)

                ' A reply is usable only if it has a Result element carrying an error attribute.
                ' OrElse stops before reading Attributes of a missing element.
                If listaAddendaXML.GetElementsByTagName("Result").Item(0) Is Nothing OrElse listaAddendaXML.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                    MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' An error value of "1" means the list came back. Any other value is reported as
                ' the RFC having no addendas.
                If listaAddendaXML.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then

                    'Verificamos que la cve de la addenda exista, y buscamos el emisor
                    For Each xn As System.Xml.XmlNode In listaAddendaXML.ChildNodes(1).ChildNodes

                        ' Entries are read by child position: the second child is the issuer id,
                        ' the third is compared with the key, and the fifth is the addenda key
                        ' sent for activation. The match is case-sensitive against the upper-cased
                        ' key, and the first match wins.
                        If TxtClave.Text = xn.ChildNodes(2).InnerText Then
                            idEmisor = xn.ChildNodes(1).InnerText
                            cveAddenda = xn.ChildNodes(4).InnerText
                            Exit For
                        End If
                    Next

                    ' idEmisor stays empty when no entry matched the typed key.
                    If Not idEmisor = "" Then

                        'Una vez verificado, mandamos activar la addenda
                        respuestaAddenda = sWS.activaAddenda(objRfcBE.Rfc, RijndaelSimple.desencriptaDefault(objRfcBE.Contrasena), idEmisor, cveAddenda)
                        respuestaXML.LoadXml(respuestaAddenda)

                        If respuestaXML.GetElementsByTagName("Result").Item(0) Is Nothing OrElse respuestaXML.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                            MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        ' "1" again means success. Otherwise the Result's status attribute text is
                        ' shown to the user.
                        If respuestaXML.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then

                            ' Local state decides the write. With no row, a new one is inserted. A
                            ' row with Estatus "N" is updated. Any other status counts as already
                            ' active. Every success path closes and disposes the form.
                            objAddendaBE = objAddendaDal.getAddendaByDescripcionSS(TxtClave.Text, objRfcBE.Rfc, conexion)

                            If objAddendaBE Is Nothing Then
                                If objAddendaDal.registraAddenda(objRfcBE.Rfc, TxtClave.Text, conexion) Then
                                    MessageBox.Show("Addenda activada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Me.Close()
                                    Me.Dispose()
                                Else
                                    MessageBox.Show("No se pudo activar la addenda, por favor contactesé con soporte técnico de Bralador")
                                End If
                            Else
                                If objAddendaBE.Estatus = "N" Then
                                    If objAddendaDal.actualizaStatusAddenda(objRfcBE.Rfc, TxtClave.Text, conexion) Then
                                        MessageBox.Show("Addenda activada correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Me.Close()
                                        Me.Dispose()
                                    Else
                                        MessageBox.Show("No se pudo activar la addenda, por favor contactesé con soporte técnico de Bralador")
                                    End If
                                Else
                                    MessageBox.Show("La Addenda ya se encuentra activada.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Me.Close()
                                    Me.Dispose()
                                End If
                            End If

                        Else
                            MessageBox.Show("Se encontró un problema con su petición: " & vbCrLf & respuestaXML.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value, "Error de certificado", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        MessageBox.Show("No se encontró la addenda registrada.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show("El Rfc no tiene addendas registradas.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("No se encuentra el RFC registrado en el sistema: " & vbCrLf & "Por favor, debe registrarse en REGISTRO DE RFC", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally also runs after the Exit Sub statements inside Try, so the wait cursor set
            ' above is reset on every path.
            sWS = Nothing
            respuestaXML = Nothing
            listaAddendaXML = Nothing
            respuestaAddenda = Nothing
            respuestaString = Nothing
            idEmisor = Nothing
            cveAddenda = Nothing
            objRfcBE = Nothing
            rutaBE = Nothing
            objAddendaBE = Nothing
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnActivar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivar.Click
        ActivaAddenda()
    End Sub

    Private Sub TxtClave_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtClave.Leave
        ' The key is trimmed and upper-cased before the blank check, so whitespace-only input
        ' counts as empty; for example, " abc " becomes "ABC".
        TxtClave.Text = TxtClave.Text.Trim.ToUpper
        If TxtClave.Text = "" Then
            LblClave.ForeColor = Color.Red
            Exit Sub
        End If
        LblClave.ForeColor = Color.SteelBlue
    End Sub

    Private Sub frmAddenda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Consulta para obtener los rfc registrados en el sistema.
            Dim taRfc As rfcDAL = New rfcDAL
            ' ValueMember "Rfc" makes SelectedValue the Rfc property, while SelectedItem stays the
            ' whole rfcBE. If loading fails, only a message is shown, and the combo stays empty.
            CmbRfc.DataSource = taRfc.getRFC(conexion)
            CmbRfc.ValueMember = "Rfc"
        Catch ex As Exception
            MessageBox.Show("Ocurrio un error al cargar los rfc registrados.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CmbRfc_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbRfc.Leave
        ' A SelectedIndex of -1 means no item is chosen, which includes the case of an empty list.
        If CmbRfc.SelectedIndex < 0 Then
            LblRfc.ForeColor = Color.Red
            Exit Sub
        End If
        LblRfc.ForeColor = Color.SteelBlue
    End Sub
End Class
