Namespace SAT2017
    ''' <summary>
    ''' Result of sealing a CFDI 3.3: the sealed document and its original chain, or an error.
    ''' </summary>
    Public Class ReturnXML
        Public Property EstaSellado As Boolean
        Public Property XML As System.Xml.XmlDocument
        Public Property CadenaOriginal As String = ""
        Public Property ErrorCodigo As String = ""
        Public Property ErrorDetalle As String = ""
    End Class
End Namespace
