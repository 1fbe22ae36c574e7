Imports System.Xml

Namespace commBraladorWS
    ''' <summary>
    ''' Client of the GUID stamping service (login, then send the CFDI under the session GUID).
    ''' </summary>
    Public Class csComunicacion
        Private ReadOnly url As String

        Public Sub New(ByVal pUrl As String)
            url = pUrl
        End Sub

        Public Function getLoginWS(ByVal rfc As String, ByVal password As String, ByVal idEquipo As String, ByVal serie As String, ByRef msg As String, ByRef guid As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function enviaCFDParaTimbrar(ByVal guid As String, ByVal xml As XmlDocument, ByRef msg As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
