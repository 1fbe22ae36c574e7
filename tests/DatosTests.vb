Imports UtileriasBuzon

''' <summary>Reglas de la capa de datos (UtileriasBuzon) contra la base connBralador local.</summary>
Public Class DatosTests
    <Fact>
    Public Sub FoliosSeConsumenSoloMientrasQuedan()
        Dim rfc As String = RfcPrueba()
        Dim dal As New serieDAL
        Try
            ' Series B holds only folios 5 to 6, with the next folio at 5. The first request
            ' returns 5 and the second 6; the third finds none left, returns 0 and fills msg.
            dal.registraSerie(New serieBE With {.rfcCont = rfc, .Serie = "B", .FolioInicial = 5, .FolioFinal = 6, .FolioSig = 5, .Cantidad = 2}, conexion)
            Dim msg As String = ""
            ' The series is read again before each request, so each one works from the state the
            ' previous request left in the database.
            Assert.Equal(5L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Equal(6L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Equal(0L, dal.getSerieByName(conexion, "B", rfc, "").obtenFolioLocal(conexion, "", msg))
            Assert.Contains("No existen folios disponibles", msg)
        Finally
            dal.EliminaSerie(rfc, conexion)
        End Try
    End Sub
End Class
