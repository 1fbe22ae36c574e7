Namespace UtileriasBuzon
    ''' <summary>El timbrador configurado (tabla timbrador).</summary>
    Public Class timbradorDAL
        Public Function getWs(ByVal conexion As String) As timbreBE
            ' Only the Clave column is read, and when the table holds several rows the one with
            ' the lowest Id wins.
            Return csConexionBD.uno(Of timbreBE)(conexion, "SELECT Clave FROM timbrador ORDER BY Id LIMIT 1")
        End Function
    End Class
End Namespace
