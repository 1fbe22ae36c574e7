Imports System.IO

Public Class TimbradoErroneosTests

    ' A layout naming an RFC that is not registered, and one naming a serie the RFC does not have,
    ' go to Erroneos; the log tells why, and the response file of the registered RFC (it asks for
    ' them) too. Both are refused before the licence check, so the test goes through procesaLayoutCfdi3_3.
    <Fact>
    Public Sub RfcOSerieDesconocidosVanAErroneos()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        Dim e = RegistraEmisor(), b = AbreBuzon()
        Try
            Dim otro As New Emisor With {.Rfc = RfcUnico()}
            Dim layouts = {EscribeLayout(b.Ruta("Pendientes"), otro, 1), EscribeLayout(b.Ruta("Pendientes"), New Emisor With {.Rfc = e.Rfc, .Serie = "NOHAY"}, 1)}
            For Each layout In layouts
                b.Servicio.procesaLayoutCfdi3_3(layout, True, "", MidpointRounding.AwayFromZero)
                Assert.True(File.Exists(Path.Combine(b.Ruta("Erroneos"), Path.GetFileName(layout))))
            Next
            Dim log = File.ReadAllText(Path.Combine(servConnBralador.csUtilsServicio.ApplicationPath(), "Logs", "log" & Date.Now.ToString("yyyyMMdd") & ".txt"))
            Assert.Contains("El RFC emisor <" & otro.Rfc & "> no está registrado", log)
            Assert.Contains("La serie <NOHAY> no está registrada para el RFC <" & e.Rfc & ">", log)
            Dim respuesta = File.ReadAllLines(Path.Combine(b.Ruta("Entrada", "TXTRESPUESTA"), "NOHAY__R.txt"))
            Assert.Equal("ERROR", respuesta(0))
            Assert.Contains("La serie <NOHAY> no está registrada", respuesta(1))
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
