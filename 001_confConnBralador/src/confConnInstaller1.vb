' Runs during setup to point three installed executables at one shared Access database and to
' store the initial mailbox configuration. Install reads the install folder from the installer
' context and builds one ODBC connection string to the .mdb file under that folder. It writes that
' string into each executable's config file, then fills a configuration object with folder paths
' and defaults. That object goes to configDAL together with the same connection string plus a
' password segment. Each config file must already contain its named connection string entry.
Imports System.Configuration.Install
Imports UtileriasBuzon
Imports System.Configuration

''' <summary>
''' RunInstaller(True) lets the setup tooling find and run this installer class.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class confConnInstaller1
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        MyBase.Install(stateSaver)

        ' targetDir must end with a backslash because paths are built by plain concatenation. For
        ' example, "C:\App\" gives "C:\App\bd\connBralador.mdb".
        Dim targetDir As String = Context.Parameters("targetDir")
        Dim connString As String = "Driver={Microsoft Access Driver (*.mdb)};dbq=" & targetDir & "bd\connBralador.mdb;uid=Admin"
        Dim rutaConfEXE As String = String.Format("{0}confConnBralador.exe", targetDir)
        Dim rutaConnEXE As String = String.Format("{0}connBralador.exe", targetDir)
        Dim rutaServEXE As String = String.Format("{0}servConnBralador.exe", targetDir)

        'Inicio configuración BD de connBralador
        Dim config As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(rutaConfEXE)
        Dim connections As ConnectionStringsSection = CType(config.GetSection("connectionStrings"), ConnectionStringsSection)
        connections.ConnectionStrings("confConnBralador.My.MySettings.cs").ConnectionString = connString
        config.Save()

        config = System.Configuration.ConfigurationManager.OpenExeConfiguration(rutaConnEXE)
        connections = CType(config.GetSection("connectionStrings"), ConnectionStringsSection)
        connections.ConnectionStrings("connBralador.My.MySettings.cs").ConnectionString = connString
        config.Save()

        config = System.Configuration.ConfigurationManager.OpenExeConfiguration(rutaServEXE)
        connections = CType(config.GetSection("connectionStrings"), ConnectionStringsSection)
        connections.ConnectionStrings("servConnBralador.My.MySettings.cs").ConnectionString = connString
        config.Save()

        'Configuración de buzones
        Dim conBE As New configBE
        Dim cBD As New configDAL

        ' All mailbox folders sit under targetDir\Buzones; for example, "C:\App\" gives
        ' "C:\App\Buzones\Entrada". These paths are only recorded here; no folder is created.
        conBE.bznEntrada = String.Format("{0}Buzones\Entrada", targetDir)
        conBE.bznSalida = String.Format("{0}Buzones\Salida", targetDir)
        conBE.bznPendientes = String.Format("{0}Buzones\Pendientes", targetDir)
        conBE.bznErroneos = String.Format("{0}Buzones\Erroneos", targetDir)
        conBE.bznProcesados = String.Format("{0}Buzones\Procesados", targetDir)
        conBE.url = ""
        conBE.usuario = ""
        conBE.pwd = ""
        conBE.tiempo = 5000
        conBE.procesaSA = "S"
        conBE.Continuar = True
        conBE.Observaciones = ""

        ' The DAL gets the same connection string that the config files received, with a password
        ' segment appended, so it writes to the database those programs will read.
        cBD.registraConfiguracion(conBE, (connString + ";Pwd=<DB_PASSWORD>;"))


    End Sub

End Class
