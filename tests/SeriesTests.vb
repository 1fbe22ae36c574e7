Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon
Imports confConnBralador

''' <summary>
''' The series and certificate jobs of confConnBralador (issue 4), each opened directly behind the
''' licence check, against the local database and the stand-in Series service (route SERIES).
''' </summary>
Public Class SeriesTests

    Private Shared ReadOnly Equipo As New equipoBE With {.Clave = "EQUIPO-PRUEBA", .Descripcion = "Equipo de prueba"}

    Public Sub New()
        ArrancaServidor()
    End Sub

    ' A new series with its certificate: refused while the account has not paid; once paid, the
    ' series is recorded with its certificate and key copied under ruta\Cert.
    <Fact>
    Public Sub SerieNuevaSinPagoRechazadaYPagadaRegistradaConSusArchivos()
        Dim rfc = RfcPrueba(), ruta = CarpetaRuta()
        Dim csd = SeriesAyudas.Csd(rfc, "12345678a", ruta, "30001000000300023708")
        Try
            Contribuyente(rfc, "A")
            Dim f As New eligeSerie With {.Serie = Nothing, .Equipo = Equipo}
            f.Show()
            Campo(Of ComboBox)(f, "cmbRfc").SelectedValue = rfc
            Escribe(f, "txtSerie", "B", "txtFolioInicial", "1", "txtFolioFinal", "50", "txtCert", csd(0), "txtKey", csd(1), "txtPwd", "12345678a")
            Dim guardar = Campo(Of Button)(f, "btnGuardar")
            Assert.Contains("no tiene un pago registrado", String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Assert.Null(SerieDe(rfc, "B"))

            Pagada(rfc)
            Assert.Contains("Serie B del RFC " & rfc & " registrada", String.Join("|", Mensajes(AddressOf guardar.PerformClick)))
            Dim b = SerieDe(rfc, "B")
            Assert.True(f.Activado)
            Assert.Equal({"1", "50", "50", "30001000000300023708", "12345678a", "CFDI32"}, {b.FolioInicial.ToString, b.FolioFinal.ToString, b.Cantidad.ToString, b.noCertificado, b.pwd, b.Esquema})
            Assert.StartsWith(ruta & "\Cert\B", b.rutaCert)
            Assert.Equal(File.ReadAllBytes(csd(0)), File.ReadAllBytes(b.rutaCert))
            Assert.Equal(File.ReadAllBytes(csd(1)), File.ReadAllBytes(b.rutaKey))
        Finally
            BorraContribuyente(rfc, ruta)
        End Try
    End Sub

End Class
