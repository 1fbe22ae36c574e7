' Shared ODBC helpers, each of which opens a new OdbcConnection from the given string, runs one
' command and disposes both through Using, so nothing spans two calls. They differ in how
' execution errors come back. ExecScalar turns any error into Nothing. A message containing
' "Duplicate entry" becomes -1 in the other three. Open() sits outside each Try, so connection
' failures always reach the caller.
Imports System.Data.Odbc

Public Class db


    ''' <summary>
    ''' Ejecuta Sample DbCommand query en BDE.
    ''' </summary>
    Public Shared Function ExecScalar(ByVal instrSql As String, ByVal commType As Data.CommandType, ByVal arrParams() As OdbcParameter, ByVal cadconex As String) As Object
        Using objConexBd As New OdbcConnection(cadconex)
            Using objCmd As New OdbcCommand(instrSql, objConexBd)
                objCmd.CommandType = commType
                If Not arrParams Is Nothing Then
                    ' Unlike the identity helpers, this does not filter out Nothing elements.
                    objCmd.Parameters.AddRange(arrParams)
                End If
                objConexBd.Open()
                Try
                    Return objCmd.ExecuteScalar()
                Catch ex As Exception
                    ' Any execution error returns Nothing, which looks the same as a query that
                    ' returned no rows.
                    Return Nothing
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns 0 when the statement failed or did not affect exactly one row, and -1 on a duplicate
    ''' entry. An identity above 32767, e.g. 40000, overflows CShort inside the Try and comes back
    ''' as 0.
    ''' </summary>
    Public Shared Function ExecNonQueryGetIdentity(ByVal cadConex As String, ByVal instrSql As String, ByVal commType As Data.CommandType, ByVal arrParams() As OdbcParameter) As Int16
        Dim ret As Int16 = 0
        Using objConexBd As New OdbcConnection(cadConex)
            Using objCmd As New OdbcCommand(instrSql, objConexBd)
                objCmd.CommandType = commType
                If Not arrParams Is Nothing Then
                    For Each param As OdbcParameter In arrParams
                        If Not param Is Nothing Then
                            objCmd.Parameters.Add(param)
                        End If
                    Next
                End If
                objConexBd.Open()
                Try
                    If objCmd.ExecuteNonQuery() = 1 Then
                        ' Reuses the same command on the same open connection, so @@identity is
                        ' read in the session that ran the insert.
                        objCmd.CommandText = "SELECT @@identity; "
                        ret = CShort(objCmd.ExecuteScalar)
                    End If
                Catch ex As Exception
                    ' Case-sensitive match on the error text. Every other error, including the
                    ' overflow, is swallowed as 0.
                    If ex.Message.IndexOf("Duplicate entry") <> -1 Then
                        ret = -1
                    Else
                        ret = 0
                    End If


                End Try
            End Using
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Same flow as ExecNonQueryGetIdentity with an Int32 result.
    ''' </summary>
    Public Shared Function ExecNonQueryGetIdentity32(ByVal cadConex As String, ByVal instrSql As String, ByVal commType As Data.CommandType, ByVal arrParams() As OdbcParameter) As Int32
        Dim ret As Int32 = 0
        Using objConexBd As New OdbcConnection(cadConex)
            Using objCmd As New OdbcCommand(instrSql, objConexBd)
                objCmd.CommandType = commType
                If Not arrParams Is Nothing Then
                    For Each param As OdbcParameter In arrParams
                        If Not param Is Nothing Then
                            objCmd.Parameters.Add(param)
                        End If
                    Next
                End If
                objConexBd.Open()
                Try
                    If objCmd.ExecuteNonQuery() = 1 Then
                        objCmd.CommandText = "SELECT @@identity; "
                        ret = CInt(objCmd.ExecuteScalar)
                    End If
                Catch ex As Exception
                    If ex.Message.IndexOf("Duplicate entry") <> -1 Then
                        ret = -1
                    Else
                        ret = 0
                        ' Any other error is rethrown with its original type and stack.
                        Throw
                    End If
                End Try
            End Using
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Ejecuta Sample DbCommand no query
    ''' </summary>
    ''' <returns>0 si no fue exitoso, positivo con resultado</returns>
    Public Shared Function ExecNonQuery(ByVal instrSql As String, ByVal commType As Data.CommandType, ByVal arrParams() As OdbcParameter, ByVal cadconex As String) As Integer
        Dim ret As Integer = 0
        Using objConexBd As New OdbcConnection(cadconex)
            Using objCmd As New OdbcCommand(instrSql, objConexBd)
                objCmd.CommandType = commType
                If Not arrParams Is Nothing Then
                    objCmd.Parameters.AddRange(arrParams)
                End If
                objConexBd.Open()
                Try
                    ' Returns the affected row count. -1 marks a duplicate entry, but
                    ' ExecuteNonQuery also gives -1 for statements with no row count.
                    ret = objCmd.ExecuteNonQuery()

                Catch ex As Exception
                    If ex.Message.IndexOf("Duplicate entry") <> -1 Then
                        ret = -1
                    Else
                        ret = 0
                        ' The new exception carries only the message. The original type, stack
                        ' trace and inner exception are dropped.
                        Throw New Exception(ex.Message)
                    End If
                End Try
            End Using
        End Using
        Return ret
    End Function

End Class
