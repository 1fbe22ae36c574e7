Imports System.Xml

Namespace UtileriasBuzon
    Namespace XML
        ''' <summary>
        ''' Declared without Partial; the Partial parts add its shared XML helpers.
        ''' </summary>
        Public Class csUtilsXML
        End Class
    End Namespace
End Namespace
