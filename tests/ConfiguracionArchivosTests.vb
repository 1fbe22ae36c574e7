Imports System.Drawing
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>001: the forms that store files under the data folder (setting ruta): logos and the cancellation PFX.</summary>
Public Class ConfiguracionArchivosTests
    ''' <summary>
    ''' Connection string of the configuration program, read once per test instance and passed to
    ''' the DAL calls that register the RFC and series and read back the stored PFX.
    ''' </summary>
    Private ReadOnly conexion As String = confConnBralador.ConnString.getConnString()

    ''' <summary>Runs the test with a data folder and an active RFC of its own, both removed at the end.</summary>
    Private Sub conRfcYCarpeta(prueba As Action(Of String, String))
        ' A fresh RFC per run keeps the test's rows apart from any others, and the same text names
        ' the temporary folder, so two runs never share a folder.
        Dim rfc As String = Dialogos.RfcNuevo()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "ruta" & rfc)
        ' The current ruta value is kept so the finally block can put it back whatever the test
        ' does; it is read through the MySettings of the frmPFX assembly.
        Dim previa As String = Dialogos.Setting(GetType(confConnBralador.frmPFX), "ruta")
        IO.Directory.CreateDirectory(carpeta)
        ' The forms store their files beneath this setting, so pointing it at the temporary folder
        ' makes every file the test produces land where the finally block deletes it.
        PonSetting(GetType(confConnBralador.frmPFX), "ruta", carpeta)
        Try
            Call New rfcDAL().registraRfcBasico(New rfcBE With {.Rfc = rfc, .Contrasena = RijndaelSimple.encriptaDefault("x")}, conexion)
            prueba(rfc, carpeta)
        Finally
            PonSetting(GetType(confConnBralador.frmPFX), "ruta", previa)
            ' The dependent tables go before rfc; only rfc keys on the Rfc column, the other three
            ' on RfcCont.
            For Each tabla As String In {"logo", "pfx", "serie", "rfc"}
                Dialogos.Sql("DELETE FROM " & tabla & " WHERE " & If(tabla = "rfc", "Rfc", "RfcCont") & " = @p0", rfc)
            Next
            ' The recursive delete removes the Logos folder, the CSD files and the generated PFX
            ' together.
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub ElLogoSeCopiaALaCarpetaDeLogosYSeMuestra()
        conRfcYCarpeta(Sub(rfc, carpeta)
                           Dim jpg As String = IO.Path.Combine(carpeta, "logo" & rfc & ".jpg")
                           Using imagen As New Bitmap(37, 23)
                               imagen.Save(jpg, Imaging.ImageFormat.Jpeg)
                           End Using
                           Using d As New Dialogos, f As New confConnBralador.frmLogo
                               f.Show()
                               Dialogos.Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
                               Dialogos.Campo(Of TextBox)(f, "txtRuta").Text = jpg
                               ' a save that fails (a file stands where the Logos folder goes) is reported
                               IO.File.WriteAllText(IO.Path.Combine(carpeta, "Logos"), "")
                               Dialogos.Campo(Of Button)(f, "btnGuardar").PerformClick()
                               Assert.StartsWith("Ocurrió un error al actualizar el Logo", d.Todo())
                               ' With the blocking file gone, the second save can create the Logos
                               ' folder.
                               IO.File.Delete(IO.Path.Combine(carpeta, "Logos"))
                               Dialogos.Campo(Of Button)(f, "btnGuardar").PerformClick()
                               Assert.EndsWith(" | El Logo fue actualizado", d.Todo())
                               ' Selecting the RFC again reloads the logo from where it was
                               ' stored, so the size check shows the saved file is the 37×23
                               ' bitmap.
                               Dialogos.Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
                               Assert.Equal(New Size(37, 23), Dialogos.Campo(Of PictureBox)(f, "pcbLogo").Image.Size)
                           End Using
                           Dim guardado As String = CStr(Dialogos.Sql("SELECT RutaLogo FROM logo WHERE RFCCont = @p0", rfc))
                           ' The stored path is the ruta folder, then Logos, then the chosen
                           ' file's own name, for example logo plus the RFC plus .jpg.
                           Assert.Equal(carpeta & "\Logos\logo" & rfc & ".jpg", guardado)
                           Assert.True(IO.File.Exists(guardado))
                       End Sub)
    End Sub

    <Fact>
    Public Sub ElPfxSeGeneraConElCsdDelRfcYSeRegistra()
        conRfcYCarpeta(Sub(rfc, carpeta)
                           Dim csdRfc As String() = Csd(rfc, "12345678a", carpeta, "30001000000500000004")
                           ' Csd's result holds the certificate path first and the key path
                           ' second.
                           Dim cer As String = csdRfc(0), key As String = csdRfc(1)
                           Call New serieDAL().registraSerieCFDI(New serieBE With {.rfcCont = rfc, .Serie = "A", .FolioInicial = 1, .FolioFinal = 10}, conexion, carpeta)
                           ' The key check runs openssl.exe from the program folder: SeriesAyudas.Mensajes puts it there meanwhile.
                           Using f As New confConnBralador.frmPFX
                               f.Show()
                               Dialogos.Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
                               Dialogos.Campo(Of TextBox)(f, "txtCert").Text = cer
                               Dialogos.Campo(Of TextBox)(f, "txtKey").Text = key
                               Dialogos.Campo(Of TextBox)(f, "txtPwd").Text = "12345678a"
                               ' The texts of the message boxes raised by the click are joined;
                               ' only the start of the first is checked, and the whole text is the
                               ' failure message.
                               Dim textos As String = String.Join(" | ", Mensajes(AddressOf Dialogos.Campo(Of Button)(f, "btnGuardar").PerformClick))
                               Assert.True(textos.StartsWith("Archivo generado de forma exitosa"), textos)
                           End Using
                           Dim registrado As pfxBE = New pfxDAL().getPFX(rfc, carpeta, conexion)
                           ' The password is stored encrypted; decrypting it with the default key
                           ' must give back the one typed.
                           Assert.Equal("12345678a", RijndaelSimple.desencriptaDefault(registrado.Password))
                           ' Opening the generated file with that password and finding a private
                           ' key shows the certificate and key were joined; backslashes become
                           ' slashes before loading.
                           Assert.True(New X509Certificate2(registrado.Ruta.Replace("\", "/"), "12345678a").HasPrivateKey)
                       End Sub)
    End Sub

End Class
