Namespace WSBraladorRetencion
    ''' <summary>
    ''' Answer of the Bralador retention stamping service.
    ''' </summary>
    Public Class ReturnTimbre
        Public Property IsTimbrado As Boolean
        Public Property Xml As System.Xml.XmlDocument
        Public Property Timbre As String = ""
        Public Property CodigoError As String = ""
        Public Property ErrorDetalle As String = ""
    End Class
End Namespace
