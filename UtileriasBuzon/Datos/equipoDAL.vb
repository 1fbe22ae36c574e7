Namespace UtileriasBuzon
    ''' <summary>El equipo registrado (tabla equipo). Solo lectura: el registro lo da la activación.</summary>
    Public Class equipoDAL
        Public Function getEquipo(ByVal conexion As String) As equipoBE
            Return csConexionBD.uno(Of equipoBE)(conexion, "SELECT * FROM equipo LIMIT 1")
        End Function
    End Class
End Namespace
