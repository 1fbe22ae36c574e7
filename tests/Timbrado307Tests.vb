Imports System.IO
Imports UtileriasBuzon

Public Class Timbrado307Tests

    ' The PAC stamped the CFDI but its answer was lost: the send answers 307 (CodError 307, still P),
    ' and the next retry recovers the stamp by the hash (GetXML).
    <Fact>
    Public Sub TimbradoPreviamenteSeRecuperaPorHash()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon()
        Try
            Dim args = PreparaCfdi(b, EscribeLayout(b.Ruta("Pendientes"), e, 1))
            Dim id = CInt(args(3)), msg = ""
            Dim parcial = File.ReadAllBytes(Path.Combine(b.Ruta("Entrada", "XML_PARCIAL"), id & ".xml"))
            Dim primero = New WSBralador.conectaWS(Servidor & "SIFEISERVICE").GetTimbre(e.Rfc, "contrasena", msg, New MemoryStream(parcial), id & ".xml", e.Serie, "", "")
            Assert.True(primero.IsTimbrado, msg)

            Timbra(b, args)
            Assert.Equal("P", Columna(id, "Status"))
            Assert.Equal("307", Columna(id, "CodError"))
            Timbra(b, args, recoge307:=True)
            Assert.Equal("A", Columna(id, "Status"))
            Assert.Contains(Convert.ToString(csConexionBD.escalar(Conexion, "SELECT UUID FROM timbre WHERE IdCFDFacturas = @id", "@id", id)), primero.Timbre)
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
