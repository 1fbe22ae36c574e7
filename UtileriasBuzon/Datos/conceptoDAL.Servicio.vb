Namespace UtileriasBuzon
    Partial Public Class conceptoDAL
        Public Function eliminaCFDI(ByVal id As Integer, ByVal conexion As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
