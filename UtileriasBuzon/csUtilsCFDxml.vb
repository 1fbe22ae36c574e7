Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Storage of CFDI and retentions in the database, and their status and error codes.
    ''' </summary>
    Public Class csUtilsCFDxml
        Public Enum tipoCFD
            factura
            Factura_3_x
        End Enum

        Public Function almacenaCFDI33enBD(ByRef msg As String, ByVal conexion As String, ByVal comp As SAT2017.Version3_3.Comprobante,
                                           ByVal info As csComprobanteInformacionAdicional) As Integer
            Throw New NotImplementedException("issue 7")
        End Function

        Public Function almacenaCFDIenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipo As tipoCFD, ByVal tipoDocto As String, ByVal nombreArchivo As String,
                                         ByVal conexion As String, ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal conceptos As List(Of conceptosBE),
                                         ByVal nombreLayoutWeb As String) As Integer
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function almacenaRetencionenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipoDocto As String, ByVal nombreArchivo As String, ByVal conexion As String,
                                              ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal serie As String, ByVal folio As Long) As Integer
            Throw New NotImplementedException("issue 8")
        End Function

        Public Sub almacenaAddendaenBD(ByVal addendaXml As String, ByVal id As Integer, ByVal conexion As String)
            Throw New NotImplementedException("issue 7")
        End Sub

        Public Function cambiaCodigoError(ByVal id As Integer, ByVal codigo As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Throw New NotImplementedException("issue 7")
        End Function

        Public Function cambiaCodigoErrorRetencion(ByVal id As Integer, ByVal codigo As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function cambiaEstadoFactura(ByVal id As Integer, ByVal conexion As String, ByVal mensaje As String, ByVal status As String) As Boolean
            Throw New NotImplementedException("issue 7")
        End Function

        Public Function cambiaEstadoFacturaRetencion(ByVal id As Integer, ByVal conexion As String, ByVal mensaje As String, ByVal status As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
