Public Class TimbradoPendienteTests

    ' With the stamping service out of reach the CFDI stays pending (P); the retry of a later tick,
    ' with the service back, stamps it.
    <Fact>
    Public Sub SinServicioQuedaPendienteYDespuesSeTimbra()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon("http://127.0.0.1:9/SIFEISERVICE")
        Try
            Dim args = PreparaCfdi(b, EscribeLayout(b.Ruta("Pendientes"), e, 1))
            Timbra(b, args)
            Dim id = CInt(args(3))
            Assert.Equal("P", Columna(id, "Status"))
            Timbra(AbreBuzon(raiz:=b.Raiz), args)
            Assert.Equal("A", Columna(id, "Status"))
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
