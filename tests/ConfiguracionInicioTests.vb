Imports System.Reflection
Imports System.Windows.Forms

''' <summary>001: how the configuration program starts (licence checks) and what its menu shows.</summary>
Public Class ConfiguracionInicioTests

    ''' <summary>The menu as the program builds it, started without arguments (as a user starts it).</summary>
    Private Shared Function menuSinArgumentos() As confConnBralador.frmMenu
        Dim parte As Reflection.Assembly = GetType(confConnBralador.frmMenu).Assembly
        Dim aplicacion As Object = parte.GetTypes().First(Function(t) t.Name = "MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        aplicacion.GetType().GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(aplicacion, New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
        Return New confConnBralador.frmMenu
    End Function

    ' Nothing in the project creates the workstation licence (equipo): the menu says so and closes.
    <Fact>
    Public Sub SinEquipoElMenuLoDiceYSeCierra()
        Assert.Null(New UtileriasBuzon.equipoDAL().getEquipo(confConnBralador.ConnString.getConnString()))
        Using d As New Dialogos, f As confConnBralador.frmMenu = menuSinArgumentos()
            f.Show()
            Application.DoEvents()
            Assert.Equal("No tiene un equipo configurado, no es posible seguir con el proceso.", d.Todo())
            Assert.False(f.Visible)
        End Using
    End Sub

    ' Behind the licence check: PFX and FTP only with the SIFEIPAC stamping back end; each retailer
    ' button also needs its addenda enabled. The back end in the database is put back at the end.
    <Fact>
    Public Sub LosBotonesDependenDelTimbradorYDeLasAddendas()
        Dim conexion As String = confConnBralador.ConnString.getConnString()
        Dim rfc As String = Dialogos.RfcNuevo()
        Dim previo As Object = Dialogos.Sql("SELECT Clave FROM timbrador WHERE Id = 1")
        Using f As New confConnBralador.frmMenu, anfitrion As New Form
            ' The buttons go into a shown window, so that their visibility can be read as the menu's code reads it.
            Dim botones = {"btnPFX", "BtnEnvioFTP", "BtnAddSR", "BtnAddDiconsa", "btnEnvHeb"}.Select(Function(n) Dialogos.Campo(Of Button)(f, n)).ToList()
            botones.ForEach(Sub(b) anfitrion.Controls.Add(b))
            anfitrion.Show()
            Dim revisa = Function(clave As String) As String
                             Dialogos.Sql("UPDATE timbrador SET Clave = @p0 WHERE Id = 1", clave)
                             For Each rutina As String In {"verificaPAC", "verificaAddSor", "verificaAddDiconsa", "verificaAddheb"}
                                 Dialogos.Llama(f, rutina)
                             Next
                             Return String.Join("", botones.Select(Function(b) If(b.Visible, "1", "0")))
                         End Function
            Try
                Call New UtileriasBuzon.AddendaDAL().registraAddenda(rfc, "SORIANA", conexion)
                Call New UtileriasBuzon.AddendaDAL().registraAddenda(rfc, "AMC71", conexion)
                Dim conAddendas As String = revisa("SIFEIPAC")
                Assert.Equal("00000", revisa("FACTURADORWEB"))
                Assert.Equal("111", conAddendas.Substring(0, 2) & conAddendas(2))
                Assert.Equal(conAddendas(4), "1"c)
            Finally
                Dialogos.Sql("DELETE FROM addenda WHERE RfcCont = @p0", rfc)
                Dialogos.Sql("UPDATE timbrador SET Clave = @p0 WHERE Id = 1", previo)
            End Try
        End Using
    End Sub

    ' Behind the licence check, the update check at start with the program's own version
    ' (Application.ProductVersion): a published version newer than it is told to the user, the
    ' running one itself is not.
    <Fact>
    Public Sub LaVersionNuevaPublicadaSeAvisa()
        Dim actual As String = GetType(confConnBralador.frmMenu).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        Dim nueva As String = New Version(New Version(actual).Major + 1, 0).ToString()
        Using d As New Dialogos, f As New confConnBralador.frmMenu
            Try
                Control("ACTUALIZACION/publica", "B|" & actual)
                Dialogos.Llama(f, "buscaActualizacion", "EQUIPO-PRUEBA", actual)
                Assert.Empty(d.Mensajes)
                Control("ACTUALIZACION/publica", "B|" & nueva)
                Dialogos.Llama(f, "buscaActualizacion", "EQUIPO-PRUEBA", actual)
                Assert.Equal("Hay una nueva versión del programa: " & nueva & " (versión instalada: " & actual & ").", d.Todo())
            Finally
                Control("ACTUALIZACION/retira", "B|" & actual)
                Control("ACTUALIZACION/retira", "B|" & nueva)
            End Try
        End Using
    End Sub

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
