Imports System.IO
Imports UtileriasBuzon

Public Class TimbradoGlobalTests

    ' More concepts than MaxFacturaNormal: deposited as a global invoice (status D); collected by the
    ' tick's pass over deposits, which gets 1013 (not ready) first and the stamp on a later pass.
    <Fact>
    Public Sub FacturaGlobalSeDepositaYSeRecogeDespues()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon(maxConceptos:=2)
        Try
            Dim args = PreparaCfdi(b, EscribeLayout(b.Ruta("Pendientes"), e, 3))
            Timbra(b, args)
            Dim id = CInt(args(3))
            Assert.Equal("D", Columna(id, "Status"))
            Assert.NotEqual("", Columna(id, "idPeticion"))

            csConexionBD.ejecuta(Conexion, "UPDATE cfdfacturas SET fechaDepositado = NOW() - INTERVAL 6 MINUTE WHERE IdCFDFacturas = @id", "@id", id)
            b.Servicio.procesaRespuestasFacturasGlobalesDepositadas()
            Assert.Equal("D", Columna(id, "Status"))
            csConexionBD.ejecuta(Conexion, "UPDATE cfdfacturas SET fechaUltimaConsultaObtenerTimbre = NOW() - INTERVAL 1 MINUTE WHERE IdCFDFacturas = @id", "@id", id)
            b.Servicio.procesaRespuestasFacturasGlobalesDepositadas()
            Assert.Equal("A", Columna(id, "Status"))
            Assert.True(File.Exists(Path.Combine(CStr(args(6)), "XML", CStr(args(7)) & ".xml")))
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
