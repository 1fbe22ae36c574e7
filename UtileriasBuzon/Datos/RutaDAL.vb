Namespace UtileriasBuzon
    ''' <summary>Direcciones de servicios por nombre (tabla rutas; el nombre no distingue mayúsculas).</summary>
    Public Class RutaDAL
        Public Function getRutaByNombre(ByVal nombre As String, ByVal conexion As String) As RutasBE
            Return csConexionBD.uno(Of RutasBE)(conexion, "SELECT * FROM rutas WHERE Nombre=@n", "@n", nombre)
        End Function

        ''' <summary>Cambia (o da de alta) la dirección del servicio.</summary>
        Public Function modificaRuta(ByVal url As String, ByVal nombre As String, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "INSERT INTO rutas (Nombre, Url) VALUES (@n, @u) ON DUPLICATE KEY UPDATE Url=VALUES(Url)", "@n", nombre, "@u", url) > 0
        End Function
    End Class
End Namespace
