Imports System.Reflection
Imports MySql.Data.MySqlClient

Namespace UtileriasBuzon
    ''' <summary>
    ''' Acceso común a MariaDB/MySQL para las clases DAL: abre la conexión con la cadena que da el
    ''' llamador, ejecuta SQL con parámetros y pasa renglones a entidades por nombre de columna.
    ''' Los parámetros van en pares ("@nombre", valor) o, si se da un solo objeto, son sus
    ''' propiedades públicas (@Propiedad).
    ''' </summary>
    Public NotInheritable Class csConexionBD
        Private Sub New()
        End Sub

        Private Shared Function comando(ByVal cn As MySqlConnection, ByVal sql As String, ByVal parametros() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, cn)
            If parametros Is Nothing OrElse parametros.Length = 0 Then Return cmd
            If parametros.Length = 1 AndAlso parametros(0) IsNot Nothing Then
                For Each p As PropertyInfo In parametros(0).GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                    If p.CanRead AndAlso p.GetIndexParameters.Length = 0 AndAlso sql.IndexOf("@" & p.Name, StringComparison.OrdinalIgnoreCase) >= 0 Then
                        cmd.Parameters.AddWithValue("@" & p.Name, valorParametro(p.GetValue(parametros(0), Nothing)))
                    End If
                Next
            Else
                For i As Integer = 0 To parametros.Length - 2 Step 2
                    cmd.Parameters.AddWithValue(CStr(parametros(i)), valorParametro(parametros(i + 1)))
                Next
            End If
            Return cmd
        End Function

        Private Shared Function valorParametro(ByVal valor As Object) As Object
            If valor Is Nothing Then Return DBNull.Value
            If TypeOf valor Is [Enum] Then Return Convert.ToInt32(valor)
            If TypeOf valor Is Date AndAlso CDate(valor) = Date.MinValue Then Return DBNull.Value
            Return valor
        End Function

        ''' <summary>Renglones del SELECT.</summary>
        Public Shared Function consulta(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As DataTable
            Using cn As New MySqlConnection(conexion)
                cn.Open()
                Using da As New MySqlDataAdapter(comando(cn, sql, parametros))
                    Dim dt As New DataTable
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        End Function

        ''' <summary>Renglones afectados por INSERT/UPDATE/DELETE.</summary>
        Public Shared Function ejecuta(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As Integer
            Using cn As New MySqlConnection(conexion)
                cn.Open()
                Return comando(cn, sql, parametros).ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Ejecuta un INSERT y devuelve la llave autonumérica generada.</summary>
        Public Shared Function inserta(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As Integer
            Using cn As New MySqlConnection(conexion)
                cn.Open()
                Dim cmd As MySqlCommand = comando(cn, sql, parametros)
                cmd.ExecuteNonQuery()
                Return CInt(cmd.LastInsertedId)
            End Using
        End Function

        ''' <summary>Primer valor del primer renglón, o Nothing.</summary>
        Public Shared Function escalar(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As Object
            Using cn As New MySqlConnection(conexion)
                cn.Open()
                Dim valor As Object = comando(cn, sql, parametros).ExecuteScalar()
                If valor Is DBNull.Value Then Return Nothing
                Return valor
            End Using
        End Function

        ''' <summary>Los renglones como entidades (nunca Nothing).</summary>
        Public Shared Function lista(Of T As New)(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As List(Of T)
            Dim resultado As New List(Of T)
            For Each row As DataRow In consulta(conexion, sql, parametros).Rows
                resultado.Add(llena(Of T)(row))
            Next
            Return resultado
        End Function

        ''' <summary>El primer renglón como entidad, o Nothing si no hay renglones.</summary>
        Public Shared Function uno(Of T As {Class, New})(ByVal conexion As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As T
            Dim dt As DataTable = consulta(conexion, sql, parametros)
            If dt.Rows.Count = 0 Then Return Nothing
            Return llena(Of T)(dt.Rows(0))
        End Function

        ''' <summary>Copia cada columna a la propiedad del mismo nombre (sin distinguir mayúsculas); los nulos dejan el valor por omisión.</summary>
        Public Shared Function llena(Of T As New)(ByVal row As DataRow) As T
            Dim be As New T
            Dim tipo As Type = GetType(T)
            For Each col As DataColumn In row.Table.Columns
                Dim p As PropertyInfo = tipo.GetProperty(col.ColumnName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If p Is Nothing OrElse Not p.CanWrite OrElse row.IsNull(col) Then Continue For
                Dim destino As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                Dim valor As Object = row(col)
                If destino.IsEnum Then
                    valor = [Enum].ToObject(destino, Convert.ToInt32(valor))
                ElseIf destino Is GetType(String) Then
                    valor = Convert.ToString(valor)
                Else
                    valor = Convert.ChangeType(valor, destino)
                End If
                p.SetValue(be, valor, Nothing)
            Next
            Return be
        End Function
    End Class
End Namespace
