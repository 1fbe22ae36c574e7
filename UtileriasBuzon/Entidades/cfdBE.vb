Namespace UtileriasBuzon
    ''' <summary>Cabecera de un CFD/CFDI (tabla cfdfacturas).</summary>
    Partial Public Class cfdBE
        ''' <summary>
        ''' This key is what timbre.IdCFDFacturas points to; timbreDAL.getIdCfdByUUID returns it for
        ''' a UUID, or 0 when unknown.
        ''' </summary>
        Public Property IdCFDFacturas As Integer
        Public Property RfcCont As String = ""
        Public Property NombreCont As String = ""
        Public Property DFCont As String = ""
        Public Property EEEmisor As String = ""
        Public Property RfcCli As String = ""
        Public Property NombreCli As String = ""
        Public Property RECliente As String = ""
        Public Property Serie As String = ""
        ''' <summary>
        ''' Folio is numeric here, while the cancellation search by series and folio passes it as a
        ''' string parameter against c.Folio.
        ''' </summary>
        Public Property Folio As Long
        Public Property Fecha As Date
        Public Property TipoDocto As String = ""
        Public Property Version As String = ""
        Public Property nombreArchivo As String = ""
        Public Property motivoDescuento As String = ""
        Public Property NumCtaPago As String = ""
        ''' <summary>
        ''' Kept as text and separate from TipoDocto; resultadoBE uses the c_TipoDeComprobante enum
        ''' instead.
        ''' </summary>
        Public Property tipoDeComprobante As String = ""
        ''' <summary>"A" vigente, "C" cancelado (P, I, D en proceso).</summary>
        Public Property Status As String = ""
        ''' <summary>
        ''' Decimal keeps these amounts exact in base 10; each starts at 0.
        ''' GetUUIDsFromSerieAndFolio filters on the Status column above, using the status its
        ''' caller passes.
        ''' </summary>
        Public Property SubTotal As Decimal
        Public Property Descuento As Decimal
        Public Property TotalImpuestosRetenidos As Decimal
        Public Property TotalImpuestosTrasladados As Decimal
        Public Property Total As Decimal
    End Class
End Namespace
