Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine

Namespace UtileriasBuzon
    ''' <summary>
    ''' Reportes (PDF) de los comprobantes: el XML del CFDI pasado a un DataSet (una tabla por
    ''' elemento, una columna por atributo) y cargado en la plantilla .rpt.
    ''' </summary>
    Partial Public Class csUtilsPdf

        ''' <summary>
        ''' Agrega a ds un renglón por cada elemento con atributos del XML, en la tabla del nombre
        ''' local del elemento (Comprobante, Emisor, Concepto, TimbreFiscalDigital...), creando
        ''' tablas y columnas (texto) según hagan falta.
        ''' </summary>
        Public Shared Sub cargaXmlEnDataSet(ByVal ds As DataSet, ByVal xml As XmlDocument)
            For Each e As XmlElement In xml.GetElementsByTagName("*")
                If e.Attributes.Count = 0 Then Continue For
                Dim t As DataTable = If(ds.Tables(e.LocalName), ds.Tables.Add(e.LocalName))
                Dim r As DataRow = t.NewRow
                For Each a As XmlAttribute In e.Attributes
                    If a.Prefix = "xmlns" OrElse a.Name = "xmlns" Then Continue For
                    If Not t.Columns.Contains(a.LocalName) Then t.Columns.Add(a.LocalName)
                    r(a.LocalName) = a.Value
                Next
                t.Rows.Add(r)
            Next
        End Sub

        ''' <summary>
        ''' El reporte de un CFDI (3.0/3.2) leído de rutaXml cuando xml es Nothing: plantilla rutaRpt,
        ''' o la del RFC (NombreReporte) en dirReportes; la tabla Adicional lleva el tipo de
        ''' documento, la leyenda (p. ej. CANCELADO), la cadena original del timbre (con rutaXslt) y
        ''' el logo. Nothing, con el motivo en msg, si falla.
        ''' </summary>
        Public Shared Function generaPdfCFDI(ByVal rutaXml As String, ByVal xml As XmlDocument, ByRef msg As String, ByVal rutaRpt As String, ByVal dirReportes As String,
                                             ByVal rutaXslt As String, ByVal tipoDocto As String, ByVal leyendaStatus As String, ByVal rutaLogo As String, ByVal rfc As rfcBE) As ReportDocument
            Return generaReporte(rutaXml, xml, msg, rutaRpt, dirReportes, rutaXslt, tipoDocto, leyendaStatus, rutaLogo, rfc, Nothing)
        End Function

        ''' <summary>Lo mismo para CFDI 3.3 (timbre 1.1), con los datos de info en la tabla Adicional.</summary>
        Public Shared Function generaPdfCFDI_33(ByVal rutaXml As String, ByVal xml As XmlDocument, ByRef msg As String, ByVal rutaRpt As String, ByVal dirReportes As String,
                                                ByVal rutaXslt As String, ByVal tipoDocto As String, ByVal leyendaStatus As String, ByVal rutaLogo As String, ByVal rfc As rfcBE,
                                                ByVal conexionBDSat As String, ByVal info As csComprobanteInformacionAdicional, ByVal conexion As String) As ReportDocument
            Return generaReporte(rutaXml, xml, msg, rutaRpt, dirReportes, rutaXslt, tipoDocto, leyendaStatus, rutaLogo, rfc, info)
        End Function

        ''' <summary>Lo mismo para un comprobante de retenciones.</summary>
        Public Shared Function generaPdfRetencion(ByVal rutaXml As String, ByVal xml As XmlDocument, ByRef msg As String, ByVal rutaRpt As String, ByVal dirReportes As String,
                                                  ByVal rutaXslt As String, ByVal tipoDocto As String, ByVal leyendaStatus As String, ByVal rutaLogo As String, ByVal rfc As rfcBE) As ReportDocument
            Return generaReporte(rutaXml, xml, msg, rutaRpt, dirReportes, rutaXslt, tipoDocto, leyendaStatus, rutaLogo, rfc, Nothing)
        End Function

        ''' <summary>El acuse y su detalle para rptAcuse.rpt; Nothing si falla.</summary>
        Public Shared Function cargaAcuseOnDataSet(ByVal a As AcuseBE) As AcuseDataser
            Try
                Dim ds As New AcuseDataser
                ds.Tables("Acuse").Rows.Add(a.IdAcusePadre, a.Rfc, a.Fecha, a.Sello, a.Status)
                For Each d As AcuseDetalleBE In a.AcuseDetalle
                    ds.Tables("AcuseDetalle").Rows.Add(d.UUID, d.Status, d.IdCFDI)
                Next
                Return ds
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Shared Function generaReporte(ByVal rutaXml As String, ByVal xml As XmlDocument, ByRef msg As String, ByVal rutaRpt As String, ByVal dirReportes As String,
                                             ByVal rutaXslt As String, ByVal tipoDocto As String, ByVal leyendaStatus As String, ByVal rutaLogo As String, ByVal rfc As rfcBE,
                                             ByVal info As csComprobanteInformacionAdicional) As ReportDocument
            Try
                If xml Is Nothing Then
                    xml = New XmlDocument
                    xml.XmlResolver = Nothing
                    xml.Load(rutaXml)
                End If
                Dim ds As New DataSet("cfdiDataset")
                cargaXmlEnDataSet(ds, xml)
                Dim adic As DataTable = ds.Tables.Add("Adicional")
                For Each col As String In {"TipoDocto", "Leyenda", "CadenaOriginalTimbre", "NombreLayout", "MotivoDescuento", "NumeroCuenta", "EmisorDomicilioFiscal", "EmisorExpedidoEn", "ReceptorDomicilio"}
                    adic.Columns.Add(col)
                Next
                adic.Columns.Add("Logo", GetType(Byte()))
                Dim r As DataRow = adic.NewRow
                r("TipoDocto") = tipoDocto
                r("Leyenda") = leyendaStatus
                Dim tfd As XmlNodeList = xml.GetElementsByTagName("tfd:TimbreFiscalDigital")
                If tfd.Count > 0 AndAlso IO.File.Exists(rutaXslt) Then
                    Dim xslt As New Xsl.XslCompiledTransform
                    xslt.Load(rutaXslt)
                    Dim sw As New IO.StringWriter
                    xslt.Transform(tfd(0), Nothing, sw)
                    r("CadenaOriginalTimbre") = sw.ToString
                End If
                If Not String.IsNullOrEmpty(rutaLogo) AndAlso IO.File.Exists(rutaLogo) Then r("Logo") = IO.File.ReadAllBytes(rutaLogo)
                If info IsNot Nothing Then
                    r("NombreLayout") = info.NombreLayout : r("MotivoDescuento") = info.MotivoDescuento : r("NumeroCuenta") = info.NumeroCuenta
                    r("EmisorDomicilioFiscal") = info.EmisorDomicilioFiscal : r("EmisorExpedidoEn") = info.EmisorExpedidoEn : r("ReceptorDomicilio") = info.ReceptorDomicilio
                End If
                adic.Rows.Add(r)
                If rfc IsNot Nothing AndAlso Not String.IsNullOrEmpty(rfc.NombreReporte) Then rutaRpt = IO.Path.Combine(dirReportes, rfc.NombreReporte)
                Dim reporte As New ReportDocument
                reporte.Load(rutaRpt)
                reporte.SetDataSource(ds)
                Return reporte
            Catch ex As Exception
                msg = "Error al generar el PDF de " & rutaXml & ": " & ex.Message
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
