Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Storage of CFDI and retentions in the database, and their status and error codes.
    ''' </summary>
    Partial Public Class csUtilsCFDxml
        Public Enum tipoCFD
            factura
            Factura_3_x
        End Enum

        Public Function almacenaCFDIenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipo As tipoCFD, ByVal tipoDocto As String, ByVal nombreArchivo As String,
                                         ByVal conexion As String, ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal conceptos As List(Of conceptosBE),
                                         ByVal nombreLayoutWeb As String) As Integer
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function almacenaRetencionenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipoDocto As String, ByVal nombreArchivo As String, ByVal conexion As String,
                                              ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal serie As String, ByVal folio As Long) As Integer
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
