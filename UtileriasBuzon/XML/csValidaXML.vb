Imports System.Xml

Namespace UtileriasBuzon
    Namespace XML
        Public Class csValidaXML
            Public Function IsCFDIXmlValidVersion3_2(ByVal xml As XmlDocument, ByRef msg As String, ByVal xsdCfdi As String, ByVal xsdImp As String, ByVal xsdIedu As String,
                                                     ByVal xsdNomina As String, ByVal xsdDetallista As String, ByVal xsdTerceros As String, ByVal xsdVentaVeh As String,
                                                     ByVal xsdIne As String, ByVal xsdCCE As String, ByVal xsdIne11 As String, ByVal ine11 As Boolean,
                                                     ByVal xsdNomina12 As String, ByVal xsdCCE11 As String) As Boolean
                Throw New NotImplementedException("issue 8")
            End Function
        End Class
    End Namespace
End Namespace
