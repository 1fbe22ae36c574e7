Imports System.Xml

Namespace SAT2017
    Public Class UtilsXml
        Public Shared Function actualizaAtributoEnCFDI(ByVal doc As XmlDocument, ByVal prefijo As String, ByVal elemento As String, ByVal atributo As String, ByVal valor As String) As Boolean
            Throw New NotImplementedException("issue 7")
        End Function

        Public Shared Function sellaComprobante33(ByVal doc As XmlDocument, ByVal rutaCer As String, ByVal rutaKey As String, ByVal pwd As String, ByVal flag As Boolean,
                                                  ByVal rutaXsd As String, ByVal rutaXslt As String, ByVal rutaOpenssl As String, ByVal comp As Version3_3.Comprobante) As ReturnXML
            Throw New NotImplementedException("issue 7")
        End Function
    End Class
End Namespace
