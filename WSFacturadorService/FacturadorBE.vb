Namespace WSFacturadorService
    ''' <summary>
    ''' What is sent to Facturador Web: the saved base XML and whether the CFDI is wanted at once.
    ''' </summary>
    Public Class FacturadorBE
        Public Property rutaArchivo As String = ""
        Public Property facturaInmediato As Boolean
    End Class
End Namespace
