Imports System.Xml

Namespace SAT2017
    Public Class ValidaNomina
        Public Sub New(ByVal xml As XmlDocument, ByVal s As String)
        End Sub

        ''' <summary>
        ''' msg is ByRef, so the method can write text back into the caller's variable along with
        ''' the Boolean.
        ''' </summary>
        Public Function esComprobanteNominaValidoReglasSAT(ByRef msg As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
