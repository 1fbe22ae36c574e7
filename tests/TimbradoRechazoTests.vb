Imports System.IO

Public Class TimbradoRechazoTests

    ' The stamping service rejects a CFDI dated four days ago (401): status I with the code, and the
    ' error response file.
    <Fact>
    Public Sub ComprobanteRechazadoQuedaInvalidoConRespuestaDeError()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon()
        Try
            Dim args = PreparaCfdi(b, EscribeLayout(b.Ruta("Pendientes"), e, 1, Date.Now.AddDays(-4)))
            Timbra(b, args)
            Dim id = CInt(args(3))
            Assert.Equal("I", Columna(id, "Status"))
            Assert.Equal("401", Columna(id, "CodError"))
            Dim respuesta = File.ReadAllLines(Path.Combine(b.Ruta("Entrada", "TXTRESPUESTA"), e.Serie & "_" & args(4).ToString() & "_R.txt"))
            Assert.Equal({"ERROR", "401"}, respuesta.Take(2))
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
