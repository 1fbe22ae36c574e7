''' <summary>001: how the configuration program starts (licence checks).</summary>
Public Class ConfiguracionInicioTests

    ' Started by a setup with "True <RFC>": the licence server (stand-in) refuses to register the workstation.
    <Fact>
    Public Sub LaInstalacionNoRegistraElEquipoSiElServidorDeLicenciasRechaza()
        ArrancaServidor()
        Using f As New confConnBralador.frmInstall With {.Instalacion = True, .Rfc = Dialogos.RfcNuevo()}
            Dim resultado As String = CStr(Dialogos.Llama(f, "registraEquipo"))
            Assert.Contains("rechazó", resultado)
        End Using
        Assert.Null(New UtileriasBuzon.equipoDAL().getEquipo(confConnBralador.ConnString.getConnString()))
    End Sub

End Class
