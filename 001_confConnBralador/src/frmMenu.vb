' A startup menu form that either hands control to an install form, when command-line arguments
' are given, or checks that this machine has a registered equipment record and offers an update
' notice. When no invoice series exist yet, it runs a configuration dialog and stores what the
' dialog returns: each series, copies of its certificate and key, encrypted passwords and an
' optional logo. It then shows or hides buttons based on the stamping service record and the
' stored addenda. The connection string is read once in the constructor and passed to every
' data-access call. Each button opens one modal child form and then closes and disposes it.
Imports System
Imports UtileriasBuzon
Imports cuentaBralador


Public Class frmMenu
    ''' <summary>
    ''' Base folder read from settings when the form is created. The Cert and Logos subfolders are
    ''' built by appending to it, so it is expected without a trailing backslash.
    ''' </summary>
    Dim ruta As String = My.Settings.ruta
    ''' <summary>
    ''' Filled in the constructor before any event runs, and passed unchanged to every DAL call in
    ''' this form.
    ''' </summary>
    Dim conexion As String
    ''' <summary>
    ''' Returns the folder of the entry assembly, the process's executable. This can differ from the
    ''' executing-assembly folder used in buscaActualizacion when this form is loaded from a
    ''' library.
    ''' </summary>
    Public Shared Function ApplicationPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
    End Function

    Private Sub frmMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim args = My.Application.CommandLineArgs
        ' The install path expects at least two arguments. The first must be text
        ' Convert.ToBoolean accepts, such as "True" or "False", and the second is the RFC.
        If args.Count > 0 Then
            Dim instalacion As Boolean = Convert.ToBoolean(args(0))
            Dim rfc As String = Convert.ToString(args(1))

            Dim fInstall As New frmInstall
            fInstall.Instalacion = instalacion
            fInstall.Rfc = rfc
            ' Shown non-modally, so Load continues straight on to the button checks below.
            fInstall.Show()
        Else
            verificaEquipo()
            ' The catch block in verificaEquipo disposes the form. This check stops the later
            ' methods from touching controls of a disposed form.
            If Me.IsDisposed Then Return

        End If
        ' Order matters: verificaPAC sets btnPFX.Visible, and the three addenda checks read it.
        ' Calling them first would use the designer's visibility instead.
        verificaPAC()
        verificaAddSor()
        verificaAddDiconsa()
        verificaAddheb()
    End Sub
    Private Sub verificaEquipo()
        Dim DaoEquipo As New equipoDAL
        Dim beEquipo As New equipoBE
        Dim beRuta As New RutasBE
        Dim beSerie As New serieBE
        Dim dalRuta As New RutaDAL
        Dim dalSerie As New serieDAL
        Dim numSeries As Integer = 0
        Dim daoRfc As New rfcDAL
        Dim beRfc As New rfcBE
        Dim version As String = Application.ProductVersion()
        Try
            ' The "SERIES" route may not exist. In that case an empty URL is passed to the
            ' configuration dialog below.
            beRuta = dalRuta.getRutaByNombre("SERIES", conexion)
            beEquipo = DaoEquipo.getEquipo(conexion)
            If beEquipo IsNot Nothing Then
                buscaActualizacion(beEquipo.Clave, version)
                numSeries = dalSerie.getNumeroSeries(conexion)
                ' The configuration dialog runs only when no series are stored yet, so it appears
                ' once per setup.
                If numSeries < 1 Then
                    Dim serie As New cuentaBralador.frmConfigBralador(beEquipo.Clave, beEquipo.Descripcion, Application.StartupPath, If(beRuta Is Nothing, "", beRuta.Url))
                    serie.ShowDialog()
                    ' Cancelling or not finishing the dialog closes the menu, because there are no
                    ' series to work with.
                    If serie.statusProcesoFinalizado Then
                        ' Every numeric field is converted with Convert.ToInt32 or ToInt16. Text
                        ' that does not parse throws and ends up in the Catch, which closes the
                        ' form.
                        For i As Integer = 0 To serie.getSeries.Length - 1
                            beSerie = New serieBE()
                            beSerie.Id = Convert.ToInt32(serie.getSeries(i).id)
                            beSerie.rfcCont = serie.getCuenta().Rfc
                            beSerie.Serie = serie.getSeries(i).Serie1
                            beSerie.FolioInicial = Convert.ToInt32(serie.getSeries(i).FolioInicial)
                            beSerie.FolioFinal = Convert.ToInt32(serie.getSeries(i).FolioFinal)
                            beSerie.Cantidad = Convert.ToInt32(serie.getSeries(i).Cantidad)
                            beSerie.FolioSig = Convert.ToInt32(serie.getSeries(i).FolioSig)
                            beSerie.Expedidos = Convert.ToInt32(serie.getSeries(i).Expedidos)
                            beSerie.StatusAutoriza = "A"
                            beSerie.noCertificado = serie.getSeries(i).IdCertif
                            beSerie.noAprobacion = serie.getSeries(i).noAprobacion
                            beSerie.anioAprobacion = Convert.ToInt16(serie.getSeries(i).anioAprobacion)
                            If Not IO.Directory.Exists(ruta & "\Cert\") Then
                                IO.Directory.CreateDirectory(ruta & "\Cert\")
                            End If
                            ' The file name is the series followed by a 14-digit timestamp down to
                            ' the second, so series "A" gives "A" plus 14 digits. Copying with
                            ' overwrite True replaces any file with the same name.
                            Dim nombre As String = beSerie.Serie & Date.Now.ToString("yyyyMMddHHmmss")
                            System.IO.File.Copy(serie.getRutaCert, ruta & "\Cert\" & nombre & ".cer", True)
                            System.IO.File.Copy(serie.getRutaKey, ruta & "\Cert\" & nombre & ".key", True)
                            beSerie.rutaCert = ruta & "\Cert\" & nombre & ".cer"
                            beSerie.rutaKey = ruta & "\Cert\" & nombre & ".key"
                            ' The CSD password is stored only in its encrypted form. The copied
                            ' .cer and .key paths are stored alongside it, not the original paths
                            ' picked in the dialog.
                            beSerie.pwd = RijndaelSimple.encriptaDefault(serie.getPwdCSD)
                            beSerie.Esquema = serie.getCuenta.ModeloFacturacion
                            dalSerie.registraSerieCFDI(beSerie, conexion, ruta)

                        Next
                        ' The RFC is registered once, after all its series, with the Series flag
                        ' on and the Propina flag off. Its password is encrypted the same way as
                        ' the CSD password.
                        beRfc.Rfc = serie.getCuenta.Rfc
                        beRfc.Contrasena = RijndaelSimple.encriptaDefault(serie.getPwdBralador)
                        beRfc.Series = True    'series
                        beRfc.Propina = False    'propinas
                        daoRfc.registraRfcBasico(beRfc, conexion)
                        ' An empty logo path skips the logo step. Otherwise the file is copied
                        ' into Logos under its original file name, and that copy is what gets
                        ' registered.
                        If serie.getLogo() <> "" Then
                            Dim beLogo As New logoBE
                            If Not IO.Directory.Exists(ruta & "\Logos") Then
                                IO.Directory.CreateDirectory(ruta & "\Logos")
                            End If
                            System.IO.File.Copy(serie.getLogo, ruta & "\Logos\" & System.IO.Path.GetFileName(serie.getLogo), True)
                            beLogo.RFCCont = serie.getCuenta.Rfc
                            beLogo.RutaLogo = ruta & "\Logos\" & System.IO.Path.GetFileName(serie.getLogo)
                            Dim daoLogo As New logoDAL
                            If daoLogo.registraLogo(beLogo, conexion) Then
                                MessageBox.Show("El Logo fue actualizado", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                MessageBox.Show("Ocurrió un error al actualizar el Logo", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            daoLogo = Nothing
                        End If
                        serie.Close()
                    Else
                        Me.Close()
                    End If
                End If
            Else
                MessageBox.Show("No tiene un equipo configurado, no es posible seguir con el proceso.", "Advertencia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
            End If
        Catch ex As Exception
            ' The message includes the stack trace. The form is then closed and disposed, which
            ' the IsDisposed check in Load relies on.
            MessageBox.Show("Ocurrió un error al recuperar los datos del equipo.!" + vbCrLf + ex.Message + vbCrLf + ex.StackTrace, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Me.Dispose()
        Finally
            DaoEquipo = Nothing
            beEquipo = Nothing
            version = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' The update check: uses the folder of the executing assembly and the server settings from
    ''' My.Settings, and tells the user when a version newer than the running one exists.
    ''' </summary>
    Private Sub buscaActualizacion(ByVal clave As String, ByVal version As String)
        ' Any text other than empty means a newer version was reported, and that text is shown
        ' alongside the installed version.
        Dim nueva As String = BuscarVersion.ConectarWeb.ObtenerActualizacion(clave, version, "B", IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), My.Settings.Servidor, My.Settings.Puerto, My.Settings.Usuario, My.Settings.Password)
        If nueva <> "" Then MessageBox.Show("Hay una nueva versión del programa: " & nueva & " (versión instalada: " & version & ").", "Actualización", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' If no stamping service record exists, both buttons keep their designer visibility.
    ''' </summary>
    Sub verificaPAC()
        Dim daoPAc As New timbradorDAL
        Dim beWs As New timbreBE
        beWs = daoPAc.getWs(conexion)
        If beWs IsNot Nothing Then
            ' Only the "SIFEIPAC" key shows the PFX and FTP buttons. Any other key hides them.
            If beWs.Clave = "SIFEIPAC" Then
                btnPFX.Visible = True
                BtnEnvioFTP.Visible = True
            Else
                btnPFX.Visible = False
                BtnEnvioFTP.Visible = False
            End If
        End If
    End Sub
    Sub verificaAddSor()
        Dim dalAdd As New AddendaDAL
        Dim beAdd As New AddendaBE
        beAdd = dalAdd.getAddendaSR(conexion)
        ' A button is shown only when its addenda record exists and btnPFX is visible. Or
        ' evaluates both sides, which is harmless here because neither side can throw.
        If beAdd Is Nothing Or btnPFX.Visible = False Then
            BtnAddSR.Visible = False
        Else
            BtnAddSR.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Same rule as verificaAddSor, applied to the HEB addenda record and btnEnvHeb.
    ''' </summary>
    Sub verificaAddheb()
        Dim dalAdd As New AddendaDAL
        Dim beAdd As New AddendaBE
        beAdd = dalAdd.getAddendaHebAMC71(conexion)
        If beAdd Is Nothing Or btnPFX.Visible = False Then
            btnEnvHeb.Visible = False
        Else
            btnEnvHeb.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Same rule again, applied to the Diconsa addenda record and BtnAddDiconsa.
    ''' </summary>
    Sub verificaAddDiconsa()
        Dim dalAdd As New AddendaDAL
        Dim beAdd As New AddendaBE
        beAdd = dalAdd.getAddendaDiconsa(conexion)
        If beAdd Is Nothing Or btnPFX.Visible = False Then
            BtnAddDiconsa.Visible = False
        Else
            BtnAddDiconsa.Visible = True
        End If
    End Sub
    Public Sub New()

        ' The connection string is read before InitializeComponent. The ruta field initializer has
        ' already run by this point.
        conexion = ConnString.getConnString()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the child form closes. Close and then Dispose release it, and the
    ''' same pattern repeats in every handler below.
    ''' </summary>
    Private Sub btnCnfgFold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCnfgFold.Click
        Dim mdiConfig As New confConnBralador.frmConfig
        mdiConfig.ShowDialog()
        mdiConfig.Close()
        mdiConfig.Dispose()
    End Sub

    ''' <summary>
    ''' Activado is read after the dialog returns but before Dispose, while the form's state is
    ''' still available.
    ''' </summary>
    Private Sub btnActivaSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivaSeries.Click
        Try
            Dim FrmSeries As New frmPedirSeries
            FrmSeries.ShowDialog()
            ' The thank-you message shows after an activation.
            If FrmSeries.Activado Then
                MessageBox.Show("Se ha activado de forma correcta Buzón BRALADOR, muchas gracias por utilizar nuestro servicio", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            FrmSeries.Close()
            FrmSeries.Dispose()
        Catch ex As Exception
            MessageBox.Show("Hubo un error: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnRegistroRfc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegistroRfc.Click
        Dim FrmRegistro As New frmRegistro
        FrmRegistro.ShowDialog()
        FrmRegistro.Close()
        FrmRegistro.Dispose()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to btnRegistraEmpresa.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegistraEmpresa.Click
        Dim FrmRegEmp As New frmRegistraEmpresas
        FrmRegEmp.ShowDialog()
        FrmRegEmp.Close()
        FrmRegEmp.Dispose()
    End Sub

    Private Sub btnImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImg.Click
        Dim FrmImg As New frmLogo
        FrmImg.ShowDialog()
        FrmImg.Close()
        FrmImg.Dispose()
    End Sub

    ''' <summary>
    ''' Reachable only when verificaPAC made btnPFX visible.
    ''' </summary>
    Private Sub btnPFX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPFX.Click
        Dim FrmPFX As New frmPFX
        FrmPFX.ShowDialog()
        FrmPFX.Close()
        FrmPFX.Dispose()
    End Sub

    Private Sub BtnActivaAddenda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActivaAddenda.Click
        Dim FrmAdd As New frmAddenda
        FrmAdd.ShowDialog()
        FrmAdd.Close()
        FrmAdd.Dispose()
    End Sub

    ''' <summary>
    ''' Like btnPFX, this button is visible only for the "SIFEIPAC" service.
    ''' </summary>
    Private Sub BtnEnvioFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnvioFTP.Click
        Dim FrmAdd As New frmEnvioFTP
        FrmAdd.ShowDialog()
        FrmAdd.Close()
        FrmAdd.Dispose()
    End Sub

    ''' <summary>
    ''' Visible only when verificaAddSor found an SR addenda record and btnPFX is visible.
    ''' </summary>
    Private Sub BtnAddSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddSR.Click
        Dim FrmSRev As New frmEnvioSR
        FrmSRev.ShowDialog()
        FrmSRev.Close()
        FrmSRev.Dispose()
    End Sub

    ''' <summary>
    ''' The about box opens from a link label rather than a button, using the same modal pattern.
    ''' </summary>
    Private Sub llblAbout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblAbout.LinkClicked
        Dim frma As New frmAcercaDe
        frma.ShowDialog()
        frma.Close()
        frma.Dispose()
    End Sub

    ''' <summary>
    ''' Visible only when the Diconsa addenda record exists and btnPFX is visible.
    ''' </summary>
    Private Sub BtnAddDiconsa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddDiconsa.Click
        Dim FrmDiconsa As New frmEnvioDiconsa
        FrmDiconsa.ShowDialog()
        FrmDiconsa.Close()
        FrmDiconsa.Dispose()
    End Sub

    ''' <summary>
    ''' Visible only when the HEB addenda record exists and btnPFX is visible.
    ''' </summary>
    Private Sub btnEnvHeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnvHeb.Click
        Dim FrmHeb As New frmEnvioHeb
        FrmHeb.ShowDialog()
        FrmHeb.Close()
        FrmHeb.Dispose()
    End Sub
End Class
