Imports System.Xml

Namespace UtileriasBuzon
    Namespace XML
        Public Class csUtilsXML
            Public Function formaXmlBaseCFDI_Version3_X(ByVal comp As version3_2.Comprobante, ByVal fecha As Date, ByVal implocal As Boolean, ByVal iedu As Boolean,
                                                        ByVal nomina As Boolean, ByVal detallista As Boolean, ByVal terceros As Boolean, ByVal ventav As Boolean,
                                                        ByVal ine As Boolean, ByVal cce As Boolean, ByVal ine11 As Boolean, ByVal nomina12 As Boolean, ByVal flag As Boolean,
                                                        ByVal cce11 As Boolean, ByRef msg As String) As XmlDocument
                Throw New NotImplementedException("issue 8")
            End Function

            Public Shared Sub actualizaAtributoEnCFDI(ByVal doc As XmlDocument, ByVal atributo As String, ByVal valor As String)
                Throw New NotImplementedException("issue 8")
            End Sub

            Public Shared Function sacaRFCEmi(ByVal xml As XmlDocument) As String
                Throw New NotImplementedException("issue 8")
            End Function
        End Class
    End Namespace
End Namespace
