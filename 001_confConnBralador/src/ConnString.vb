''' <summary>
''' Builds the database connection string from the application settings. The server setting is split
''' into host and database when it holds a pipe, and the five values fill one format string.
''' </summary>
Public Class ConnString
    ''' <summary>
    ''' Servidor holds either a host or "host|database". For example, "srv|ventas" gives
    ''' Server=srv;Database=ventas; without "|" the database is connBralador.
    ''' </summary>
    Public Shared Function getConnString() As String
        Dim cuentaBralador As String = My.Settings.Servidor
        Dim bd As String = "connBralador"
        If My.Settings.Servidor.Contains("|") Then
            Dim info() As String = My.Settings.Servidor.Split("|"c)
            ' A value with two pipes, such as "a|b|c", is rejected, and so is a blank part, such
            ' as "srv|". Non-blank parts are used untrimmed.
            If info.Length > 2 OrElse String.IsNullOrEmpty(info(0).Trim) _
                OrElse String.IsNullOrEmpty(info(1).Trim) Then
                Throw New Exception("Error en la información de configuración del Servidor de acceso a base de datos")
            Else
                cuentaBralador = info(0)
                bd = info(1)
            End If
        End If
        Dim format As String = "Server={0};Database={1};Uid={2};Pwd={3};Port={4};"
        Return String.Format(format, cuentaBralador, bd, My.Settings.Usuario, My.Settings.Password, My.Settings.Puerto)
    End Function
End Class
