Namespace UtileriasBuzon
    Partial Public Class conceptoDAL
        ''' <summary>
        ''' Deletes all conceptos of the comprobante and returns False when it had none.
        ''' </summary>
        Public Function eliminaCFDI(ByVal id As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "DELETE FROM conceptos WHERE IdCFDFacturas = @id", "@id", id) > 0
        End Function
    End Class
End Namespace
