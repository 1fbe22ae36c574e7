Imports System.Net
Imports System.Xml.Linq

Namespace commBraladorWS
    ''' <summary>
    ''' Cliente SOAP 1.1 documento/literal mínimo de los servicios de timbrado (espacio
    ''' http://MApeados/, como los proxies de cancelación de connBralador). Una falla SOAP llega como
    ''' FallaServicio con el código y el detalle de su faultstring ("código - detalle").
    ''' </summary>
    Public NotInheritable Class ClienteSoap
        Public Shared ReadOnly Ns As XNamespace = "http://MApeados/"
        Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

        Private Sub New()
        End Sub

        ''' <summary>Llama la operación con sus partes (pares nombre, valor) y regresa el texto de su "return".</summary>
        Public Shared Function Llama(ByVal url As String, ByVal operacion As String, ByVal ParamArray partes() As Object) As String
            Dim op As New XElement(Ns + operacion)
            For i As Integer = 0 To partes.Length - 2 Step 2
                op.Add(New XElement(CStr(partes(i)), If(partes(i + 1), "")))
            Next
            Dim sobre As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", op))
            Dim respuesta As String
            Using cliente As New WebClient With {.Encoding = Text.Encoding.UTF8}
                cliente.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                cliente.Headers("SOAPAction") = """"""
                Try
                    respuesta = cliente.UploadString(url, sobre.ToString(SaveOptions.DisableFormatting))
                Catch ex As WebException When ex.Response IsNot Nothing AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.InternalServerError
                    Using lector As New IO.StreamReader(ex.Response.GetResponseStream)
                        Dim falla As XElement = XDocument.Parse(lector.ReadToEnd).Descendants(Soap + "Fault").FirstOrDefault
                        If falla Is Nothing Then Throw
                        Throw New FallaServicio(CStr(falla.Element("faultstring")))
                    End Using
                End Try
            End Using
            Dim r As XElement = XDocument.Parse(respuesta).Root.Element(Soap + "Body").Elements.First
            Return CStr(r.Element("return"))
        End Function
    End Class

    ''' <summary>Rechazo del servicio: CodigoError y ErrorDetalle de "código - detalle".</summary>
    Public Class FallaServicio
        Inherits Exception
        Public ReadOnly Property CodigoError As String
        Public ReadOnly Property ErrorDetalle As String

        Public Sub New(ByVal faultstring As String)
            MyBase.New(faultstring)
            Dim i As Integer = faultstring.IndexOf(" - ")
            CodigoError = If(i > 0, faultstring.Substring(0, i), faultstring)
            ErrorDetalle = If(i > 0, faultstring.Substring(i + 3), faultstring)
        End Sub
    End Class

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

        Public Function enviaCFDParaTimbrar(ByVal guid As String, ByVal xml As Xml.XmlDocument, ByRef msg As String) As Boolean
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
