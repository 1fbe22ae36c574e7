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

    End Class
End Namespace
