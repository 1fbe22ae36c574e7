Namespace UtileriasBuzon
    ''' <summary>Dirección de un servicio por nombre (tabla rutas).</summary>
    Partial Public Class RutasBE
        Public Property Nombre As String = ""
        Public Property Url As String = ""
    End Class
End Namespace
