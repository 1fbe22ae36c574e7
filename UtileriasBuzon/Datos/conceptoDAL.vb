Namespace UtileriasBuzon
    ''' <summary>Conceptos (partidas) de los comprobantes (tabla conceptos).</summary>
    Partial Public Class conceptoDAL

        ''' <summary>Los conceptos del comprobante en su orden; Nothing si la consulta falla.</summary>
        Public Function getConceptosByCFD(ByVal idCFD As Integer, ByVal conexion As String) As List(Of conceptosBE)
            Try
                Return csConexionBD.lista(Of conceptosBE)(conexion, "SELECT * FROM conceptos WHERE IdCFDFacturas=@id ORDER BY IdConcepto", "@id", idCFD)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
