Namespace UtileriasBuzon
    ''' <summary>Cabecera de un comprobante de retenciones (tabla retenciones).</summary>
    Partial Public Class RetencionBE
        ''' <summary>
        ''' This key is what timbreret.IdRetenciones points to; timbreDAL.getIdRetByUUID returns it
        ''' for a UUID, or 0.
        ''' </summary>
        Public Property IdRetenciones As Integer
        Public Property RFCEmisor As String = ""
        Public Property Serie As String = ""
        ''' <summary>
        ''' Folio is text here, whereas cfdBE.Folio is a Long.
        ''' </summary>
        Public Property Folio As String = ""
        Public Property Fecha As Date
        Public Property TipoDocto As String = ""
    End Class
End Namespace
