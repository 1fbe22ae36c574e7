Imports UtileriasBuzon

''' <summary>Reglas de la capa de datos (UtileriasBuzon) contra la base connBralador local.</summary>
Public Class DatosTests
    Private ReadOnly conexion As String = connBralador.ConnString.getConnString()

    Private Shared Function rfcUnico() As String
        Return "T" & Guid.NewGuid.ToString("N").Substring(0, 11).ToUpper
    End Function

    <Fact>
    Public Sub SerieGuardadaSeLeeConContrasenaDescifradaYRutasCompletas()
        Dim rfc As String = rfcUnico()
        Dim dal As New serieDAL
        Try
            Assert.Null(dal.getSerieByName(conexion, "A", rfc, "/datos"))
            Dim s As New serieBE With {.rfcCont = rfc, .Serie = "A", .FolioInicial = 1, .FolioFinal = 10, .FolioSig = 1, .Cantidad = 10,
                                       .rutaCert = "A.cer", .rutaKey = "/otra/A.key", .pwd = RijndaelSimple.encriptaDefault("12345678a"), .Esquema = "CFDI32"}
            dal.registraSerieCFDI(s, conexion, "/datos")
            Dim leida As serieBE = dal.getSerieByName(conexion, "A", rfc, "/datos")
            Assert.Equal("12345678a", leida.pwd)
            Assert.Equal("/datos\Cert\A.cer", leida.rutaCert)
            Assert.Equal("/otra/A.key", leida.rutaKey)
        Finally
            dal.EliminaSerie(rfc, conexion)
        End Try
    End Sub

    <Fact>
    Public Sub FoliosSeConsumenSoloMientrasQuedan()
        Dim rfc As String = rfcUnico()
        Dim dal As New serieDAL
        Try
            dal.registraSerie(New serieBE With {.rfcCont = rfc, .Serie = "B", .FolioInicial = 5, .FolioFinal = 6, .FolioSig = 5, .Cantidad = 2}, conexion)
            Dim msg As String = ""
            Assert.Equal(5L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Equal(6L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Equal(0L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Contains("No existen folios disponibles", msg)
        Finally
            dal.EliminaSerie(rfc, conexion)
        End Try
    End Sub
End Class
