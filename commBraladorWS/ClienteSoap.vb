Imports System.Net
Imports System.Xml.Linq

Namespace commBraladorWS
    ''' <summary>
    ''' Cliente SOAP 1.1 documento/literal mínimo de los servicios de timbrado (espacio
    ''' http://MApeados/, como los proxies de cancelación de connBralador). Una falla SOAP llega como
    ''' FallaServicio con el código y el detalle de su faultstring ("código|detalle").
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

    ''' <summary>Rechazo del servicio: CodigoError y ErrorDetalle de "código|detalle".</summary>
    Public Class FallaServicio
        Inherits Exception
        Public ReadOnly Property CodigoError As String
        Public ReadOnly Property ErrorDetalle As String

        Public Sub New(ByVal faultstring As String)
            MyBase.New(faultstring)
            Dim i As Integer = faultstring.IndexOf("|"c)
            CodigoError = If(i > 0, faultstring.Substring(0, i), faultstring)
            ErrorDetalle = If(i > 0, faultstring.Substring(i + 1), faultstring)
        End Sub
    End Class
End Namespace
