Namespace UtileriasBuzon
    ''' <summary>RFCs de las cuentas de demostración y las direcciones del PAC de demostración.</summary>
    Partial Public Class RFCsDEMO
        Public Property CfdDemo As String
        Public Property CfdiDemo As String
        Public Property RutaCfdiDemo As String
        Public Property RutaRetDemo As String

        Public Sub New()
            CfdDemo = "AAA010101AAA"
            CfdiDemo = "AAA010101AA1"
            RutaCfdiDemo = "http://127.0.0.1:8090/SIFEISERVICE"
            RutaRetDemo = "http://127.0.0.1:8090/SIFEIRETENCIONES"
        End Sub
    End Class
End Namespace
