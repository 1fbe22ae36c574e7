Imports System.Xml

Namespace SAT2017
    Public Class ValidaComExt11
        Public Sub New(ByVal xml As XmlDocument, ByVal conexion As String)
        End Sub

        ''' <summary>
        ''' msg is passed ByRef, so the method can write text back into the caller's variable
        ''' alongside the Boolean result.
        ''' </summary>
        Public Function esComprobanteComExt11ValidoReglasSAT(ByRef msg As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
