Imports System.Xml

Namespace commBraladorWS
    ''' <summary>
    ''' Timbrado por GUID (timbrador EDICOM, ruta EDICOM): sesión con getLoginWS, envío del CFDI con
    ''' enviaCFDParaTimbrar y timbre con pideTimbre (csUtilsCFDI2.pedirTimbrado).
    ''' </summary>
    Public Class csComunicacion
        Private ReadOnly url As String

        Public Sub New(ByVal url As String)
            Me.url = url
        End Sub

        Public Function getLoginWS(ByVal rfc As String, ByVal password As String, ByVal idEquipo As String, ByVal serie As String, ByRef msg As String, ByRef guid As String) As Boolean
            Return llama(msg, guid, "login", "rfc", rfc, "password", password, "idEquipo", idEquipo, "serie", serie)
        End Function

        Public Function enviaCFDParaTimbrar(ByVal guid As String, ByVal xml As XmlDocument, ByRef msg As String) As Boolean
            Return llama(msg, "", "enviaCFD", "guid", guid, "xml", Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(xml.OuterXml)))
        End Function

        ''' <summary>El TFD (texto XML) del CFDI enviado con el GUID; "" con msg si falla.</summary>
        Public Function pideTimbre(ByVal guid As String, ByRef msg As String) As String
            Dim timbre As String = ""
            llama(msg, timbre, "pideTimbre", "guid", guid)
            Return timbre
        End Function

        Private Function llama(ByRef msg As String, ByRef resultado As String, ByVal operacion As String, ByVal ParamArray partes() As Object) As Boolean
            Try
                resultado = ClienteSoap.Llama(url, operacion, partes)
                Return True
            Catch ex As Exception
                msg = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
