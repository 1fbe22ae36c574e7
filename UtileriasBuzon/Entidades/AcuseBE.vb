Namespace UtileriasBuzon
    ''' <summary>Acuse de cancelación del PAC (cabecera).</summary>
    Partial Public Class AcuseBE
        ''' <summary>Llave generada; insertaAcuse la escribe de vuelta.</summary>
        Public Property IdAcusePadre As Integer
        Public Property Rfc As String = ""
        Public Property Fecha As Date
        Public Property Acuse As String = ""
        Public Property Sello As String = ""
        Public Property Status As String = ""
        Public Property AcuseDetalle As New List(Of AcuseDetalleBE)
    End Class
End Namespace
