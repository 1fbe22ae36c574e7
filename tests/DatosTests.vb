Imports UtileriasBuzon

''' <summary>Reglas de la capa de datos (UtileriasBuzon) contra la base connBralador local.</summary>
Public Class DatosTests
    Private ReadOnly conexion As String = connBralador.ConnString.getConnString()

    Private Shared Function rfcUnico() As String
        Return "T" & Guid.NewGuid.ToString("N").Substring(0, 11).ToUpper
    End Function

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
