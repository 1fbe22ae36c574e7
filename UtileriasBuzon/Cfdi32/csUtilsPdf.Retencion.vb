Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine
Imports UtileriasBuzon.XML

Namespace UtileriasBuzon
    ''' <summary>Reporte (PDF) de una retención timbrada.</summary>
    Partial Public Class csUtilsPdf

        ''' <summary>
        ''' Carga el reporte rutaRpt con los datos de la retención (una tabla por nodo, con sus
        ''' atributos), la cadena original del timbre (xsltTfd), el status, el logo y el tipo de
        ''' documento. Nothing con el motivo en msg si falla.
        ''' </summary>
        Public Shared Function generaPdfRetencion(ByVal rutaXml As String, ByVal xml As XmlDocument, ByRef msg As String, ByVal rutaRpt As String, ByVal carpetaLogos As String,
                                                  ByVal xsltTfd As String, ByVal tipoDocto As String, ByVal status As String, ByVal rutaLogo As String, ByVal rfc As rfcBE) As ReportDocument
            Try
                If xml Is Nothing Then
                    xml = New XmlDocument
                    xml.Load(csOpenssl.local(rutaXml))
                End If
                Dim datos As New DataSet("Retencion")
                For Each nodo As XmlElement In xml.SelectNodes("//*")
                    Dim tabla As DataTable = If(datos.Tables(nodo.LocalName), datos.Tables.Add(nodo.LocalName))
                    For Each a As XmlAttribute In nodo.Attributes
                        If a.Prefix <> "xmlns" AndAlso a.Name <> "xmlns" AndAlso Not tabla.Columns.Contains(a.LocalName) Then tabla.Columns.Add(a.LocalName)
                    Next
                    Dim renglon As DataRow = tabla.NewRow
                    For Each a As XmlAttribute In nodo.Attributes
                        If tabla.Columns.Contains(a.LocalName) Then renglon(a.LocalName) = a.Value
                    Next
                    tabla.Rows.Add(renglon)
                Next
                Dim reporte As New ReportDocument
                reporte.Load(rutaRpt)
                reporte.SetDataSource(datos)
                reporte.SetParameterValue("CadenaOriginalTimbre", csUtilsXML.cadenaOriginal(xml, xsltTfd))
                reporte.SetParameterValue("TipoDocumento", tipoDocto)
                reporte.SetParameterValue("Status", status)
                reporte.SetParameterValue("Logo", rutaLogo)
                Return reporte
            Catch ex As Exception
                msg = "No se pudo generar el reporte de la retención: " & ex.Message
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
