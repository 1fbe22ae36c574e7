Namespace SAT2017
    Namespace Version3_3
        ''' <summary>
        ''' CFDI 3.3 (cfdv33.xsd): the members the service reads. The layout generator (issue 7) fills it.
        ''' </summary>
        Public Class Comprobante
            Public Property Serie As String = ""
            Public Property Folio As String = ""
            Public Property Fecha As Date
            Public Property Emisor As New ComprobanteEmisor
            Public Property Receptor As New ComprobanteReceptor
        End Class
    End Namespace
End Namespace
