Imports System.IO
Imports System.Xml
Imports UtileriasBuzon.XML

Namespace UtileriasBuzon
    ''' <summary>Genera, sella con el CSD de la serie y valida el XML de un CFDI 3.2 o de una retención.</summary>
    Partial Public Class ValidaLayout_GeneraXml

        ''' <summary>
        ''' CFDI 3.2 con el folio dado (si es mayor que 0), el certificado de la serie y su sello
        ''' (SHA-1 de la cadena original de la XSLT), validado contra cfdv32.xsd y los complementos
        ''' que use. Nothing si algo falla (motivo en msg); cadenaOriginal regresa la cadena sellada.
        ''' </summary>
        Public Shared Function GeneraXML_Version3_X(ByRef msg As String, ByRef cadenaOriginal As String, ByVal serie As serieBE, ByVal comp As version3_2.Comprobante,
                                                    ByVal folio As Long, ByVal xsltCadena As String, ByVal xsdCfdi32 As String,
                                                    ByVal xsdImpLocal As String, ByVal esImpLocal As Boolean, ByVal xsdIedu As String, ByVal esIedu As Boolean,
                                                    ByVal xsdNomina11 As String, ByVal esNomina As Boolean, ByVal xsdDetallista As String, ByVal esDetallista As Boolean,
                                                    ByVal xsdTerceros As String, ByVal esTerceros As Boolean, ByVal xsdVentaVeh As String, ByVal esVentaVeh As Boolean,
                                                    ByVal xsdIne10 As String, ByVal esIne10 As Boolean, ByVal xsdCCE10 As String, ByVal esCCE10 As Boolean,
                                                    ByVal xsdIne11 As String, ByVal esIne11 As Boolean, ByVal xsdNomina12 As String, ByVal esNomina12 As Boolean,
                                                    ByVal referencia724 As Boolean, ByVal xsdCCE11 As String, ByVal esCCE11 As Boolean) As XmlDocument
            Try
                If folio > 0 Then comp.folio = folio.ToString
                If String.IsNullOrEmpty(comp.serie) AndAlso serie.Serie <> "" Then comp.serie = serie.Serie
                comp.noCertificado = serie.noCertificado
                comp.certificado = Convert.ToBase64String(File.ReadAllBytes(csOpenssl.local(serie.rutaCert)))
                Dim doc As XmlDocument = New csUtilsXML().formaXmlBaseCFDI_Version3_X(comp, Date.Now, esImpLocal, esIedu, esNomina, esDetallista, esTerceros,
                                                                                      esVentaVeh, esIne10, esCCE10, esIne11, esNomina12, False, esCCE11, msg)
                If doc Is Nothing OrElse Not sellaXml(doc, "sello", serie, xsltCadena, cadenaOriginal, msg) Then Return Nothing
                If Not New csValidaXML().IsCFDIXmlValidVersion3_2(doc, msg, xsdCfdi32, xsdImpLocal, xsdIedu, xsdNomina11, xsdDetallista, xsdTerceros,
                                                                  xsdVentaVeh, xsdIne10, xsdCCE10, xsdIne11, esIne11, xsdNomina12, xsdCCE11) Then
                    msg = "El XML generado no cumple con el esquema del SAT: " & msg
                    Return Nothing
                End If
                Return doc
            Catch ex As Exception
                msg = "Error al generar el XML: " & ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Retención 1.0 con FolioInt (el folio asignado, si es mayor que 0, si no el del layout), el
        ''' certificado de la serie y su sello, validada contra retencionpagov1.xsd y los complementos
        ''' que use. Nothing si algo falla (motivo en msg).
        ''' </summary>
        Public Shared Function GeneraXML_Retencion(ByRef msg As String, ByRef cadenaOriginal As String, ByVal folio As Long, ByVal xslt As String,
                                                   ByVal xsdRetencion As String, ByVal xsdEnajenacion As String, ByVal xsdDividendos As String,
                                                   ByVal xsdIntereses As String, ByVal xsdArrendamiento As String, ByVal xsdPagosExtranjeros As String,
                                                   ByVal xsdPremios As String, ByVal xsdFideicomiso As String, ByVal xsdPlanesRetiro As String,
                                                   ByVal xsdInteresesHipotecarios As String, ByVal xsdDerivados As String, ByVal xsdSectorFinanciero As String,
                                                   ByVal serie As serieBE, ByVal ret As Retenciones, ByVal folioStr As String, ByVal xsdPlanesRetiro11 As String) As XmlDocument
            Try
                ret.FolioInt = If(folio > 0, folio.ToString, folioStr)
                ret.NumCert = serie.noCertificado
                ret.Cert = Convert.ToBase64String(File.ReadAllBytes(csOpenssl.local(serie.rutaCert)))
                If String.IsNullOrEmpty(ret.FechaExp) Then ret.FechaExp = Date.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
                Dim doc As XmlDocument = csUtilsXML.serializa(ret, "retenciones", Retenciones.Ns,
                                                              "http://www.sat.gob.mx/esquemas/retencionpago/1 http://www.sat.gob.mx/esquemas/retencionpago/1/retencionpagov1.xsd")
                If Not sellaXml(doc, "Sello", serie, xslt, cadenaOriginal, msg) Then Return Nothing
                If Not csValidaXML.esValido(doc, msg, xsdRetencion, xsdEnajenacion, xsdDividendos, xsdIntereses, xsdArrendamiento, xsdPagosExtranjeros,
                                            xsdPremios, xsdFideicomiso, xsdPlanesRetiro, xsdInteresesHipotecarios, xsdDerivados, xsdSectorFinanciero, xsdPlanesRetiro11) Then
                    msg = "El XML generado no cumple con el esquema del SAT: " & msg
                    Return Nothing
                End If
                Return doc
            Catch ex As Exception
                msg = "Error al generar el XML: " & ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>Cadena original por la XSLT y su sello con la llave de la serie, puesto en el atributo dado.</summary>
        Public Shared Function sellaXml(ByVal doc As XmlDocument, ByVal atributo As String, ByVal serie As serieBE, ByVal xslt As String,
                                      ByRef cadenaOriginal As String, ByRef msg As String) As Boolean
            cadenaOriginal = csUtilsXML.cadenaOriginal(doc, xslt)
            Dim sello As String = csOpenssl.sella(cadenaOriginal, serie.rutaKey, serie.pwd, "", msg)
            If sello = "" Then
                msg = "No se pudo sellar el comprobante: " & msg
                Return False
            End If
            doc.DocumentElement.SetAttribute(atributo, sello)
            Return True
        End Function
    End Class
End Namespace
