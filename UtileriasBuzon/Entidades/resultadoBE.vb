Namespace UtileriasBuzon
    ''' <summary>Resultado de un documento para el archivo de respuesta.</summary>
    Partial Public Class resultadoBE
        ''' <summary>
        ''' Every field except TipoDeComprobante is text, so amounts and dates must already be
        ''' formatted when they are stored here.
        ''' </summary>
        Public Property Des_Error As String = ""
        Public Property Serie As String = ""
        Public Property Folio As String = ""
        Public Property UUID As String = ""
        Public Property Total As String = ""
        Public Property NombreReceptor As String = ""
        Public Property RfcReceptor As String = ""
        Public Property NombreXml As String = ""
        Public Property Fecha As String = ""
        Public Property FechaTimbrado As String = ""
        ''' <summary>
        ''' Starts as I, value 0 of c_TipoDeComprobante, unless a caller sets it.
        ''' </summary>
        Public Property TipoDeComprobante As c_TipoDeComprobante = c_TipoDeComprobante.I
    End Class
End Namespace
