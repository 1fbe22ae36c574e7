' Registers a company by its RFC and loads its invoicing series from the account selector dialog.
' On accept, the typed RFC's format is checked by the Leave handler, the RFC is checked against
' the database, and the demo RFCs are turned away. A new RFC goes on to the selector dialog, which
' supplies series, certificate and key files, passwords and an optional logo. These are written
' through their DAL classes, and the demo RFCs and their series are then deleted. The connection
' string and the data folder are read once as fields and shared by every method.
Imports UtileriasBuzon.serieBE
Imports System.Xml
Imports System.IO
Imports UtileriasBuzon
Imports UtileriasBuzon.CSmail
Imports UtileriasBuzon.IDEquipo
Imports cuentaBralador.frmConfigBralador

Public Class frmRegistraEmpresas

    Dim ruta As String = ""
    Dim demos As New RFCsDEMO
    ''' <summary>
    ''' Base folder where the Cert and Logos subfolders are created; the copied certificate, key and
    ''' logo paths stored in the database point under it.
    ''' </summary>
    Private rutabd As String = My.Settings.ruta
    ''' <summary>
    ''' Read once when the form is built and passed to every DAL call in this form.
    ''' </summary>
    Private conexion As String = ConnString.getConnString

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmRegistraEmpresas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Returns True only when no rfcCont value from getRfcForCombo equals rfc exactly, case
    ''' included. If the lookup throws, an error is shown and False is returned, so callers see it
    ''' the same way as "already registered".
    ''' </summary>
    Function verificaRFCDoble(rfc As String) As Boolean

        Dim micon As New UtileriasBuzon.serieDAL
        Dim dt As New DataTable
        Dim flag = True
        Try
            dt = micon.getRfcForCombo(conexion)

            For Each row As DataRow In dt.Rows
                If row("rfcCont").ToString() = rfc Then
                    flag = False
                    Exit For
                End If
            Next
            Return flag
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al verificar el RFC.!: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            micon = Nothing
            dt = Nothing
        End Try
    End Function

    'Verifica que el RFC no esté en la base de datos (No es la misma Estructura de funciona para Verificar la Lista de RFC, Solo se hace por que no es la misma estructura de datos)
    Function verificaRFCDobleXML(ruta As String) As Boolean
        ' Same check as verificaRFCDoble, but it takes the RFC from a configuration XML file and
        ' first requires the equipment nodes; every failure is thrown into the Catch, which shows
        ' the message and returns False.
        Dim micon As New UtileriasBuzon.serieDAL
        Dim dt As New DataTable
        Dim flag = True
        Dim xml As New XmlDocument()
        Dim rfc = ""
        Try
            If File.Exists(ruta) = True Then


                xml.Load(ruta)
                ' All four equipment tags must be present; with Or rather than OrElse, all four
                ' lookups run before the test.
                If xml.GetElementsByTagName("IdEquipo").Item(0) Is Nothing Or
                    xml.GetElementsByTagName("LicenciaActivacion").Item(0) Is Nothing Or
                    xml.GetElementsByTagName("ClaveEquipo").Item(0) Is Nothing Or
                    xml.GetElementsByTagName("DescripcionEquipo").Item(0) Is Nothing Then
                    Throw New Exception("No se encuentran los datos necesarios para la configuracion del Equipo")
                End If


                ' Only the first RfcCont element is used; its inner text is compared as is,
                ' without trimming.
                If xml.GetElementsByTagName("RfcCont").Item(0) IsNot Nothing Then
                    rfc = xml.GetElementsByTagName("RfcCont").Item(0).InnerText
                    dt = micon.getRfcForCombo(conexion)
                    For Each row As DataRow In dt.Rows
                        If row("rfcCont").ToString() = rfc Then
                            flag = False
                            Exit For
                        End If
                    Next
                Else
                    Throw New Exception("El nodo RFC no existe en el archivo de configuración")
                End If

                Return flag
            Else
                Throw New Exception("El archivo seleccionado no existe")
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al verificar el RFC.!: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            micon = Nothing
            dt = Nothing
        End Try
    End Function

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Try
            ' The Leave handler is called directly so the RFC is trimmed and validated even if
            ' focus never left the box; the label color it sets is the only result read here.
            txtRfc_Leave(txtRfc, New System.EventArgs)
            If Me.lblRfc.ForeColor = Color.Red Then
                MessageBox.Show("Ingrese un RFC válido", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Es necesario verificar que el RFC es uno de los RFC's DEMOS
                If txtRfc.Text = demos.CfdDemo Or txtRfc.Text = demos.CfdiDemo Then
                    ' For a demo RFC, True means it is not in the database yet; it is still
                    ' refused and the form closes without registering anything.
                    If verificaRFCDoble(txtRfc.Text) Then
                        MessageBox.Show("El RFC que intenta registrar es de un usuario DEMO no es posible registrarlo.", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.Close()
                    Else
                        MessageBox.Show("El RFC que intenta registrar ya está registrado en la BD", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' Only a non-demo RFC with a valid format and no existing row reaches
                    ' registration.
                    If verificaRFCDoble(txtRfc.Text) Then
                        generaEmpresaConInternet()
                    Else
                        MessageBox.Show("El RFC que intenta registrar ya está registrado en la BD", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Hubo un error al registrar la empresa: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the registered equipment and the series service URL, opens the selector, then writes
    ''' each series, the RFC and the optional logo in that order, and finally deletes the demo RFCs.
    ''' The Finally closes and disposes this form on every path, including errors and the
    ''' missing-equipment case.
    ''' </summary>
    Private Sub generaEmpresaConInternet()
        Dim equiposBE As New equipoBE
        Dim equiposDAL As New equipoDAL
        Dim Cs As New csActivacion
        Dim noserie = ""
        Dim nocertificado = ""
        Dim normal As New frmMenu
        Dim rutasDAL As New RutaDAL
        Dim rutasBE As New RutasBE
        Dim sDAL As New serieDAL
        Dim sBE As New serieBE
        Dim rDAL As New rfcDAL
        Dim rBE As New rfcBE
        Dim org As Integer = 0
        Dim urlSeries As String = ""

        Try
            equiposBE = equiposDAL.getEquipo(conexion)
            ' The route named SERIES in the database overrides the fixed fallback URL below.
            rutasBE = rutasDAL.getRutaByNombre("SERIES", conexion)
            If Not rutasBE Is Nothing Then
                urlSeries = rutasBE.Url
            Else
                urlSeries = "https://cfd01.example/cfdipac/server_WS/WSSerieCertif.php?wsdl"
            End If


            If equiposBE IsNot Nothing Then
                '''' Obtiene la serie y el RFC con los archivos de Satélite y la Alb
                Using selectorSeries As New cuentaBralador.frmConfigBralador(equiposBE.Clave, equiposBE.Descripcion, Application.StartupPath, urlSeries)
                ' Modal, so every value read below comes from the dialog's state after the user
                ' has closed it.
                selectorSeries.ShowDialog()

                ' If the selector did not finish, or finished for another RFC than the one checked
                ' above, nothing is registered and the form closes.
                If selectorSeries.statusProcesoFinalizado() AndAlso selectorSeries.getCuenta.Rfc = txtRfc.Text Then
                    'SE REGISTRAN LAS SERIES
                    For j As Integer = 0 To selectorSeries.getSeries().Length - 1
                        ' A fresh entity per series, so no field carries over from the previous
                        ' series.
                        sBE = New serieBE
                        ' Convert.ToInt32 throws on non-numeric text; the Catch then shows the
                        ' error, and any series already registered stay in the database.
                        sBE.Id = Convert.ToInt32(selectorSeries.getSeries()(j).id)
                        sBE.rfcCont = selectorSeries.getCuenta.Rfc
                        sBE.Serie = selectorSeries.getSeries()(j).Serie1
                        sBE.FolioInicial = Convert.ToInt32(selectorSeries.getSeries()(j).FolioInicial)
                        sBE.FolioFinal = Convert.ToInt32(selectorSeries.getSeries()(j).FolioFinal)
                        sBE.Cantidad = Convert.ToInt32(selectorSeries.getSeries()(j).Cantidad)
                        sBE.FolioSig = Convert.ToInt32(selectorSeries.getSeries()(j).FolioSig)
                        sBE.Expedidos = Convert.ToInt32(selectorSeries.getSeries()(j).Expedidos)
                        sBE.StatusAutoriza = "A"

                        sBE.noCertificado = selectorSeries.getSeries()(j).IdCertif
                        sBE.noAprobacion = selectorSeries.getSeries()(j).noAprobacion
                        sBE.anioAprobacion = Convert.ToInt16(selectorSeries.getSeries()(j).anioAprobacion)

                        If Not System.IO.Directory.Exists(rutabd & "\Cert\") Then
                            System.IO.Directory.CreateDirectory(rutabd & "\Cert\")
                        End If

                        ' File name is the series name plus a 14-digit timestamp down to the
                        ' second, e.g. series A gives A followed by those 14 digits. Two series
                        ' with the same name in the same second share a name, and the copy
                        ' overwrites.
                        Dim cifra As String = sBE.Serie + DateTime.Now.ToString("yyyyMMddHHmmss")
                        ' The same certificate and key pair is copied once for each series, so
                        ' every series row points to its own copy.
                        System.IO.File.Copy(selectorSeries.getRutaCert(), rutabd & "\Cert\" + cifra + ".cer", True)
                        System.IO.File.Copy(selectorSeries.getRutaKey(), rutabd & "\Cert\" + cifra + ".key", True)

                        sBE.rutaCert = rutabd & "\Cert\" + cifra + ".cer"
                        sBE.rutaKey = rutabd & "\Cert\" + cifra + ".key"
                        ' The CSD password is stored encrypted through
                        ' RijndaelSimple.encriptaDefault, never as typed.
                        sBE.pwd = RijndaelSimple.encriptaDefault(selectorSeries.getPwdCSD)
                        sBE.Esquema = selectorSeries.getCuenta.ModeloFacturacion
                        sDAL.registraSerieCFDI(sBE, conexion, rutabd)
                    Next


                    'SE REGISTRA EL RFC
                    rBE.Rfc = selectorSeries.getCuenta.Rfc
                    ' The RFC row is written only after all its series, with fixed defaults for
                    ' regime, series flag and tip.
                    rBE.Contrasena = RijndaelSimple.encriptaDefault(selectorSeries.getPwdBralador)
                    rBE.Series = True
                    rBE.Regimen = 0
                    rBE.Propina = False
                    rDAL.registraRfcBasico(rBE, conexion)


                    ' An empty logo path skips the copy and the logo row; otherwise the file keeps
                    ' its original name and overwrites any file of that name in Logos.
                    If selectorSeries.getLogo <> "" Then
                        Dim logoBE As New UtileriasBuzon.logoBE
                        If Not System.IO.Directory.Exists(rutabd & "\Logos") Then
                            System.IO.Directory.CreateDirectory(rutabd & "\Logos")
                        End If
                        System.IO.File.Copy(selectorSeries.getLogo, rutabd & "\Logos\" & Path.GetFileName(selectorSeries.getLogo), True)
                        logoBE.RFCCont = selectorSeries.getCuenta.Rfc
                        logoBE.RutaLogo = rutabd & "\Logos\" & Path.GetFileName(selectorSeries.getLogo)

                        Dim logoDAL As New logoDAL
                        If logoDAL.registraLogo(logoBE, conexion) Then
                            MessageBox.Show("El Logo fue actualizado", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Ocurrió un error al actualizar el Logo", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                        logoDAL = Nothing
                    End If


                    selectorSeries.Close()

                    ' With two negations joined by Or, this is false only if the text equals both
                    ' demo values at once; demo RFCs never reach this method, so the demo rows are
                    ' removed after each registration.
                    If Not txtRfc.Text = demos.CfdDemo Or Not txtRfc.Text = demos.CfdiDemo Then
                        EliminaRFC_DEMOS()
                    End If

                Else
                    ' Reached when the selector did not finish or returned another RFC; nothing
                    ' has been written at this point.
                    Me.Close()
                End If
                End Using
            Else
                MessageBox.Show("Información incoherente, no se tiene un equipo registrado", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception

            MessageBox.Show("Ocurrió el siguiente error: " & vbCrLf & ex.Message)
        Finally
            equiposBE = Nothing
            equiposDAL = Nothing
            Cs = Nothing
            noserie = Nothing
            nocertificado = Nothing
            normal = Nothing
            ' Closing here also ends the form after the success path, since the caller does
            ' nothing more after this method returns.
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Closes without writing anything; Dispose releases the form at once, so it cannot be shown
    ''' again.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub txtRfc_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRfc.Leave
        ' Trimming first keeps surrounding spaces from failing validation or being stored and
        ' compared later.
        txtRfc.Text = Trim(txtRfc.Text)
        ' The label color is the validity flag: SteelBlue for valid, Red for invalid, read by
        ' btnAceptar_Click.
        If csValidaciones.valida_RFC2(txtRfc.Text, "T") = True Then
            lblRfc.ForeColor = Color.SteelBlue
        Else
            lblRfc.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Deletes both demo RFC rows and then their series. It returns True when all four deletes run
    ''' without throwing and False after showing an error; the flag itself never changes.
    ''' </summary>
    Public Function EliminaRFC_DEMOS() As Boolean
        Dim sDAL As New serieDAL
        Dim rDAL As New rfcDAL
        Dim dt As New DataTable
        Dim flag = True
        Try
            rDAL.eliminaRfc(demos.CfdDemo, conexion)
            rDAL.eliminaRfc(demos.CfdiDemo, conexion)
            sDAL.EliminaSerie(demos.CfdDemo, conexion)
            sDAL.EliminaSerie(demos.CfdiDemo, conexion)
            Return flag
        Catch ex As Exception
            MessageBox.Show("Ocurrió un error al verificar el RFC.!: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            sDAL = Nothing
            dt = Nothing
        End Try
    End Function

End Class
