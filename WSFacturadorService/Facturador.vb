Namespace WSFacturadorService
    ''' <summary>
    ''' Client of the Facturador Web ticket service at the given address.
    ''' </summary>
    Public Class Facturador
        Private ReadOnly url As String

        Public Sub New(ByVal pUrl As String)
            url = pUrl
        End Sub

        Public Function generaTicket(ByVal f As FacturadorBE, ByRef msg As String, ByRef respuesta As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
