Namespace UtileriasBuzon
    ''' <summary>Lo que la consulta del estatus ante el SAT pide del comprobante (columnas de peticionescancdetalle).</summary>
    Partial Public Class PeticionesCancDetalleBE
        Public Property Total As Decimal
        Public Property SelloCfd As String = ""
        Public Property TipoComprobante As String = ""
    End Class
End Namespace
