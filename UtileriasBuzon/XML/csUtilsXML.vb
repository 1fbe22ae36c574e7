Imports System.Xml

Namespace UtileriasBuzon
    Namespace XML
        Public Class csUtilsXML
            Public Shared Sub integraContrato(ByVal id As String, ByVal xml As XmlDocument, ByVal rutaContrato As String)
                Throw New NotImplementedException("issue 7")
            End Sub

        End Class
    End Namespace
End Namespace
