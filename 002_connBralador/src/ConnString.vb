''' <summary>
''' Builds connection strings from the application settings for two databases that share server,
''' user, password and port: a main database and a fixed catalog database. A "server|database"
''' setting replaces the server in both, but the database name only in the main one.
''' </summary>
Public Class ConnString

    Public Shared Function getConnString() As String
        Dim servidor As String = My.Settings.Servidor
        Dim bd As String = "connBralador"

        If My.Settings.Servidor.Contains("|") Then
            Dim partes() As String = My.Settings.Servidor.Split("|")
            ' Split on a "|" always yields at least two parts, so partes(1) exists; for example
            ' "host|db2" gives Server=host;Database=db2, while "host|" or "a|b|c" throws.
            If partes.Length > 2 OrElse String.IsNullOrEmpty(partes(0).Trim) OrElse String.IsNullOrEmpty(partes(1).Trim) Then
                Throw New Exception("Error en la información de configuración del Servidor de acceso a base de datos")
            End If
            servidor = partes(0)
            bd = partes(1)
        End If

        Return String.Format("Server={0};Database={1};Uid={2};Pwd={3};Port={4};", servidor, bd, My.Settings.Usuario, My.Settings.Password, My.Settings.Puerto)
    End Function
    Public Shared Function getConnStringCatSAT() As String
        Dim servidor As String = My.Settings.Servidor
        Dim bd As String = "catalogossat"

        If My.Settings.Servidor.Contains("|") Then
            Dim partes() As String = My.Settings.Servidor.Split("|")
            If partes.Length > 2 OrElse String.IsNullOrEmpty(partes(0).Trim) OrElse String.IsNullOrEmpty(partes(1).Trim) Then
                Throw New Exception("Error en la información de configuración del Servidor de acceso a base de datos")
            End If
            ' Only the server part is taken, so the database stays "catalogossat".
            servidor = partes(0)
        End If

        Return String.Format("Server={0};Database={1};Uid={2};Pwd={3};Port={4};", servidor, bd, My.Settings.Usuario, My.Settings.Password, My.Settings.Puerto)
    End Function
End Class
