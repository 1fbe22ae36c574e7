Imports System.IO

Namespace WSBraladorRetencion
    ''' <summary>
    ''' Client of the Bralador retention stamping web service at the given address.
    ''' </summary>
    Public Class conectaWS
        Private ReadOnly url As String

        Public Sub New(ByVal pUrl As String)
            url = pUrl
        End Sub

        Public Function GetTimbre(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal xml As MemoryStream, ByVal nombreArchivo As String,
                                  ByVal serie As String, ByVal idEquipo As String) As ReturnTimbre
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function GetXML(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal hash As String) As ReturnTimbre
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
