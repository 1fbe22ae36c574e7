Imports System.Configuration
Imports System.Data.SqlClient

Namespace ActivaCred
    ''' <summary>Acceso de formActivaCred a la base de cuentas de crédito (SQL Server).</summary>
    Friend Module modConsulta
        ''' <summary>Ejecuta el texto SQL (consulta o EXEC de procedimiento) y devuelve sus tablas.</summary>
        Friend Function consulta(ByVal sql As String, ByVal cadena As String) As DataSet
            Dim ds As New DataSet
            Using cn As New SqlConnection(cadena), da As New SqlDataAdapter(sql, cn)
                da.Fill(ds)
            End Using
            Return ds
        End Function
    End Module

    ''' <summary>Cadena de conexión de la base de cuentas: la connectionString "rutaBase" del .config.</summary>
    Friend Module config
        Friend ReadOnly Property rutaBase As String
            Get
                Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("rutaBase")
                Return If(cs Is Nothing, "", cs.ConnectionString)
            End Get
        End Property
    End Module
End Namespace
