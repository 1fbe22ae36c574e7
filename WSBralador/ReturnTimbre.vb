Namespace WSBralador
    ''' <summary>
    ''' Answer of the Bralador stamping service: the stamped CFDI, or its stamp, or an error code.
    ''' </summary>
    Public Class ReturnTimbre
        Public Property IsTimbrado As Boolean
        Public Property Xml As System.Xml.XmlDocument
        Public Property Timbre As String = ""
        Public Property CodigoError As String = ""
        Public Property ErrorDetalle As String = ""
        Public Property FacturaGlobalDepositada As Boolean
        Public Property IdPeticionFacturaGlobal As String = ""
    End Class
End Namespace
