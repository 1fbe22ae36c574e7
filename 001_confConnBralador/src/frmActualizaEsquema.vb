Imports System.Xml
Imports UtileriasBuzon

''' <summary>
''' Form that moves a taxpayer's billing schema from CFD22 to CFDI32. It validates the selected
''' certificate and key, sends the taxpayer's series to the series web service, and on success
''' records the new version locally and updates each series' status.
''' </summary>
Public Class frmActualizaEsquema
    ''' <summary>
    ''' certificado receives the certificate number from validaCertificado through its ByRef
    ''' parameter; rfcCont is the taxpayer RFC given to the constructor and used for every lookup.
    ''' </summary>
    Dim certificado, rfcCont As String
    ''' <summary>
    ''' Schema names compared against esquema: only cfd22 leads to a remote update, and cfdi32 is
    ''' the target version both sent to the service and stored locally.
    ''' </summary>
    Dim cfdi As String = "CFDI"
    Dim cfdi32 As String = "CFDI32"
    Dim cfd As String = "CFD"
    Dim cfd22 As String = "CFD22"

    ''' <summary>
    ''' esquema, _equipo and Lseries are set only by the constructor and read by btnGuardar_Click;
    ''' Lseries supplies both the web service payload and the rows whose status is changed
    ''' afterwards.
    ''' </summary>
    Dim esquema As String = ""
    Dim _equipo As String = ""
    Dim Lseries As List(Of serieBE)
    ''' <summary>
    ''' The connection string is read once when the form is created and reused by every DAL call in
    ''' this form.
    ''' </summary>
    Dim conexion As String = ConnString.getConnString
    Public Sub New(ByVal rfc As String, ByVal _esquema As String, ByVal equipo As String, ByVal series As List(Of serieBE))

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        rfcCont = rfc
        esquema = _esquema
        _equipo = equipo
        Lseries = series
    End Sub

    ''' <summary>
    ''' Runs the upgrade in a fixed order: certificate validation, user confirmation, RFC lookup,
    ''' web service call, response parsing, then the local version and series status updates. Any
    ''' exception in these steps, including a response that LoadXml cannot parse, lands in the Catch
    ''' and is shown as a web service communication error.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Dim Xcertif As Series.WSseriescertificados

        Dim Xdoc As New XmlDocument
        Dim Dalseries As New serieDAL
        Dim BErfcs As New rfcBE
        Dim DALrfcs As New rfcDAL
        Dim BErutas As New RutasBE
        Dim DALrutas As New RutaDAL

        ' Stays empty unless the schema is CFD22; it is read only when the response reports
        ' error="1", which can happen only on the remote path.
        Dim version As String = ""
        Try

            ' Besides returning the verdict, validaCertificado fills certificado with the
            ' certificate number.
            If validaCertificado(certificado, rfcCont) Then

                If MessageBox.Show("¿Está usted seguro de actualizar su esquema de facturación? , después de actualizar el esquema no podrá revertirlo " & _
                        "Usted deberá generar layouts con un nuevo esquema el cual puede afectar su proceso", "Advertencia", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' The stored RFC record supplies the web service credentials; without it
                    ' nothing is sent.
                    BErfcs = DALrfcs.getRFCByRFC(rfcCont, conexion)
                    If BErfcs IsNot Nothing Then
                        Xcertif = New Series.WSseriescertificados
                        Dim resp As String = ""

                        ' The service URL comes from the stored route named SERIES when one
                        ' exists; otherwise a fixed default is used.
                        BErutas = DALrutas.getRutaByNombre("SERIES", conexion)
                        If BErutas IsNot Nothing Then
                            Xcertif.Url = BErutas.Url
                        Else
                            Xcertif.Url = "http://203.0.113.10/cfdipac/server_WS/WSSerieCertif.php?wsdldl"
                        End If
                        If esquema = cfd22 Then
                            version = cfdi32
                            Dim BEserie As New Series.Serie
                            ' The array is sized to the series count, so an empty list gives a
                            ' zero-length array and the service receives no series.
                            Dim Alser(Lseries.Count - 1) As Series.Serie
                            Dim i As Integer = 0
                            For Each serie As serieBE In Lseries
                                ' Each local series becomes one service Serie with every value
                                ' sent as text; consumo is always "0" and IdEquipo is the same
                                ' equipment id for every row.
                                Alser(i) = New Series.Serie
                                Alser(i).anioAprobacion = serie.anioAprobacion.ToString
                                Alser(i).Cantidad = serie.Cantidad.ToString
                                Alser(i).consumo = "0"
                                Alser(i).Expedidos = serie.Expedidos.ToString
                                Alser(i).FolioFinal = serie.FolioFinal.ToString
                                Alser(i).FolioInicial = serie.FolioInicial.ToString
                                Alser(i).FolioSig = serie.FolioSig.ToString
                                Alser(i).id = serie.Id.ToString
                                Alser(i).IdCertif = serie.noCertificado.ToString
                                Alser(i).IdEquipo = _equipo.ToString
                                Alser(i).noAprobacion = serie.noAprobacion.ToString
                                Alser(i).Serie1 = serie.Serie.ToString
                                i += 1
                            Next
                            Dim rfc As String = BErfcs.Rfc
                            ' The stored password is decrypted before being passed to
                            ' actualizaVersion together with the RFC, the target version and the
                            ' equipment id.
                            Dim pass As String = RijndaelSimple.desencriptaDefault(BErfcs.Contrasena)
                            resp = Xcertif.actualizaVersion(rfc, pass, cfdi32, _equipo, Alser)
                        Else
                            ' Builds a local reply in the same Result format with error="0", so a
                            ' non-CFD22 schema goes through the same parsing and ends in the
                            ' service-error message showing this status text.
                            resp = "<Result error=""0"" status=""Solo el esquema CFD22 se actualiza a CFDI32; el RFC tiene " & esquema & """/>"
                        End If
                        Xdoc.LoadXml(resp)
                        ' A reply without a Result element, or without an error attribute on it,
                        ' is reported as a malformed server response.
                        If Xdoc.GetElementsByTagName("Result").Item(0) Is Nothing OrElse Xdoc.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error") Is Nothing Then
                            MessageBox.Show("Hubo un error en la respuesta del servidor remoto", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            ' Only error="1" counts as success; any other value shows the status
                            ' attribute as the reason.
                            If Xdoc.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("error").Value = "1" Then
                                ' The local version is written first, and series statuses are
                                ' changed only if that write succeeds.
                                If Dalseries.actualizaVersion(version, rfcCont, conexion) Then
                                    For Each serie As serieBE In Lseries
                                        ' Each series is set to status "R", keyed by its series,
                                        ' final folio and its own RFC. A failure shows a message
                                        ' for that series but stops neither the loop nor the
                                        ' success message.
                                        If Dalseries.actualizaStatus("R", serie.Serie, serie.FolioFinal.ToString, serie.rfcCont, conexion) = False Then
                                            MessageBox.Show("Ocurrio un error al actualizar el status de sus series, por favor, comuníquese con soporte técnico", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End If
                                    Next

                                    MessageBox.Show("Versión Actualizada de Forma Exitosa", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Me.Close()
                                Else
                                    MessageBox.Show("Hubo un error al insertar la nueva versión, por favor, comuníquese con soporte técnico", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                End If
                            Else
                                ' If the status attribute is missing, the resulting exception is
                                ' reported by the Catch.
                                MessageBox.Show("No se pudo actualizar la versión: " & Xdoc.GetElementsByTagName("Result").Item(0).Attributes.GetNamedItem("status").Value, "Error del Servicio Web", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If


                    Else
                        MessageBox.Show("Usted no tiene registrado su RFC, por favor, vaya al módulo de registro", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Hubo un error al comunicarse al servicio Web: " & vbNewLine & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Runs every certificate check and collects all failure messages instead of stopping at the
    ''' first, so the user sees them together. It returns True only when no check failed, and noCert
    ''' receives the certificate number even when validation fails.
    ''' </summary>
    Private Function validaCertificado(ByRef noCert As String, ByVal rfc As String) As Boolean
        Dim cert As String = txtCert.Text
        Dim key As String = txtKey.Text
        Dim msgError As String
        Dim noCertificado As String
        noCertificado = cert
        ' Overwrites the path assigned just above with the certificate number read from the file;
        ' an empty result means the number could not be obtained.
        noCertificado = csUtilsCertificados.getSerieCertificado(cert)
        noCert = noCertificado
        msgError = ""

        If noCertificado = "" Then
            msgError += "No es posible obtener el Número de Certificado." & vbCrLf
        End If

        If Not csUtilsCertificados.esCertificadoVigente(cert) Then
            msgError += "El Certificado proporcionado no es vigente." & vbCrLf
        End If

        If Not csUtilsCertificados.esCsd(cert) Then
            msgError += "El Certificado proporcionado corresponde a una FIEL no a un CSD." & vbCrLf
        End If

        If Not csUtilsCertificados.esCertificadoContribuyente(cert, rfc) Then
            msgError += "El Certificado no pertenece al Contribuyente " & rfc & "." & vbCrLf
        End If

        If Not csUtilsCertificados.esPasswordCorrecto(key, txtPwd.Text, rfc, 0, cert) Then
            msgError += "El Password no corresponde a la llave privada." & vbCrLf
        End If

        ' Confirms that the private key pairs with the certificate, using the paths and password
        ' currently in the text boxes.
        If Not csUtilsCertificados.esKeyDeCert(txtCert.Text, txtKey.Text, 0, txtPwd.Text, cert) Then
            msgError += "El Certificado no corresponde a la Llave privada." & vbCrLf
        End If

        If msgError = "" Then
            Return True
        Else
            MessageBox.Show("Se encontraron los siguientes errores:" & vbCrLf + msgError, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick a .cer file, then runs the same check as leaving the text box, so the
    ''' label colour updates even when the dialog is cancelled.
    ''' </summary>
    Private Sub btnCer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCer.Click
        Dim openFileDlg As New OpenFileDialog()
        openFileDlg.Title = "Certificado del Sello de CFDI"
        openFileDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        openFileDlg.Filter = "Certificado del Sello de CFDI | *.cer"
        openFileDlg.Multiselect = False
        If openFileDlg.ShowDialog() = DialogResult.OK Then
            Me.txtCert.Text = openFileDlg.FileName
        End If
        txtCert_Leave(txtCert, New EventArgs())
    End Sub

    ''' <summary>
    ''' Lets the user pick a .key file and then refreshes the key label the same way as leaving its
    ''' text box.
    ''' </summary>
    Private Sub btnKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKey.Click
        Dim openFileDlg As New OpenFileDialog()
        openFileDlg.Title = "Llave del Sello de CFDI"
        openFileDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        openFileDlg.Filter = "Llave del Sello de CFDI | *.key"
        openFileDlg.Multiselect = False
        If openFileDlg.ShowDialog() = DialogResult.OK Then
            Me.txtKey.Text = openFileDlg.FileName
        End If
        txtKey_Leave(txtKey, New EventArgs())
    End Sub

    ''' <summary>
    ''' Trims the key path, then colours the label red when the path is empty or the file check
    ''' fails, and steel blue when it passes. This is only a visual hint; the checks that block
    ''' saving run in validaCertificado.
    ''' </summary>
    Private Sub txtKey_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKey.Leave
        Dim ok As Boolean
        Dim value As String

        txtKey.Text = txtKey.Text.Trim()
        If txtKey.Text = "" Then
            lblKey.ForeColor = Color.Red
        Else
            value = txtKey.Text
            ok = csValidaciones.valida_archivoExiste(value, "KEY")
            If ok Then
                lblKey.ForeColor = Color.SteelBlue
            Else
                lblKey.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same trimming and colouring as the key box, but the file check is made with the "CER" type.
    ''' </summary>
    Private Sub txtCert_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCert.Leave
        Dim ok As Boolean
        Dim value As String

        txtCert.Text = txtCert.Text.Trim()
        If txtCert.Text = "" Then
            lblCert.ForeColor = Color.Red
        Else
            value = txtCert.Text
            ok = csValidaciones.valida_archivoExiste(value, "CER")
            If ok Then
                lblCert.ForeColor = Color.SteelBlue
            Else
                lblCert.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without contacting the service or changing any data.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
End Class
