Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Building, sealing and validation of the CFDI 3.2 and retention XML.
    ''' </summary>
    Public Class ValidaLayout_GeneraXml
        Public Shared Function GeneraXML_Version3_X(ByRef msg As String, ByRef cadenaOriginal As String, ByVal serie As serieBE, ByVal comp As version3_2.Comprobante,
                                                    ByVal folio As Long, ByVal xsltCadena As String, ByVal xsdCfdi32 As String,
                                                    ByVal xsdImpLocal As String, ByVal esImpLocal As Boolean, ByVal xsdIedu As String, ByVal esIedu As Boolean,
                                                    ByVal xsdNomina11 As String, ByVal esNomina As Boolean, ByVal xsdDetallista As String, ByVal esDetallista As Boolean,
                                                    ByVal xsdTerceros As String, ByVal esTerceros As Boolean, ByVal xsdVentaVeh As String, ByVal esVentaVeh As Boolean,
                                                    ByVal xsdIne10 As String, ByVal esIne10 As Boolean, ByVal xsdCCE10 As String, ByVal esCCE10 As Boolean,
                                                    ByVal xsdIne11 As String, ByVal esIne11 As Boolean, ByVal xsdNomina12 As String, ByVal esNomina12 As Boolean,
                                                    ByVal referencia724 As Boolean, ByVal xsdCCE11 As String, ByVal esCCE11 As Boolean) As XmlDocument
            Throw New NotImplementedException("issue 8")
        End Function

        Public Shared Function GeneraXML_Retencion(ByRef msg As String, ByRef cadenaOriginal As String, ByVal folio As Long, ByVal xslt As String, ByVal xsdRetencion As String,
                                                   ByVal xsdEnajenacion As String, ByVal xsdDividendos As String, ByVal xsdIntereses As String, ByVal xsdArrendamiento As String,
                                                   ByVal xsdPagosExtranjeros As String, ByVal xsdPremios As String, ByVal xsdFideicomiso As String, ByVal xsdPlanesRetiro As String,
                                                   ByVal xsdInteresesHipotecarios As String, ByVal xsdDerivados As String, ByVal xsdSectorFinanciero As String,
                                                   ByVal serie As serieBE, ByVal ret As Retenciones, ByVal folioStr As String, ByVal xsdPlanesRetiro11 As String) As XmlDocument
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
