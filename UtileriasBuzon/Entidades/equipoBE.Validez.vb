Namespace UtileriasBuzon
    Partial Public Class equipoBE
        ''' <summary>
        ''' The workstation licence, with the rules of the service's validEquipo: the equipment record must
        ''' exist; when it names a Bralador account, its registration must not lie ahead of the system date
        ''' nor more than 30 days back. Loads the record into equipo; msg holds the reason when False.
        ''' </summary>
        Public Shared Function esValido(ByRef equipo As equipoBE, ByRef msg As String, ByVal conexion As String) As Boolean
            Try
                equipo = New equipoDAL().getEquipo(conexion)
                If equipo Is Nothing Then
                    Throw New Exception("Información incoherente, no se cuenta con información del equipo")
                End If
                If equipo.Bralador <> "" Then
                    Dim dias As Integer = csActivacion.getDiasRestantes(equipo.FechaRegistro)
                    If dias < 0 Then
                        Throw New Exception("Información Incoherente, fecha incorrecta del sistema")
                    ElseIf dias > 30 Then
                        Throw New Exception("Su licencia a expirado, para poder ocupar el servicio BRALADOR debe activar el equipo")
                    End If
                End If
                msg = ""
                Return True
            Catch ex As Exception
                msg = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
