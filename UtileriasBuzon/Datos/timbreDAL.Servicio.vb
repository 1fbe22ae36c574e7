Namespace UtileriasBuzon
    ''' <summary>The stamps the service's cancellations look up.</summary>
    Partial Public Class timbreDAL
        Public Function GetUUIDsFromSerieAndFolio(ByVal serie As String, ByVal folio As String, ByVal status As String, ByVal conexion As String) As String
            Throw New NotImplementedException("issue 9")
        End Function

        Public Function GetUUIDsFromSerieAndFolioRE(ByVal serie As String, ByVal folio As String, ByVal conexion As String) As String
            Throw New NotImplementedException("issue 9")
        End Function

        Public Function VerificaTotalUUIDsACancelar(ByVal uuids As String(), ByVal conexion As String) As Integer
            Throw New NotImplementedException("issue 9")
        End Function

        Public Function VerificaTotalUUIDsACancelarRE(ByVal uuids As String(), ByVal conexion As String) As Integer
            Throw New NotImplementedException("issue 9")
        End Function
    End Class
End Namespace
