Namespace UtileriasBuzon
    ''' <summary>Concepto (partida) de un comprobante (tabla conceptos).</summary>
    Partial Public Class conceptosBE
        ''' <summary>
        ''' Quantities and amounts are Decimal and start at 0. Nothing in this class computes
        ''' Importe from Cantidad and ValorUnitario.
        ''' </summary>
        Public Property Cantidad As Decimal
        Public Property Unidad As String = ""
        Public Property Descripcion As String = ""
        Public Property ValorUnitario As Decimal
        Public Property Importe As Decimal
    End Class
End Namespace
