' Part of the stand-in server (see Programa.vb): SOAP 1.1 services. A service inherits ServicioSoap
' and answers Opera(m) with the body's content, built with m.RespuestaRpc (RPC/encoded) or
' m.RespuestaLiteral (document/literal); Throw New FallaSoap(...) answers a Fault (HTTP 500).
' Partial, so that a service may add helpers in its own file.
Imports System.Xml.Linq

Public MustInherit Class ServicioSoap
    Inherits Servicio

    Protected MustOverride Function Opera(ByVal m As MensajeSoap) As XElement

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim m As MensajeSoap
        Try
            m = New MensajeSoap(p.Cuerpo)
        Catch ex As Exception
            p.Responde(MensajeSoap.Sobre(MensajeSoap.Soap11, MensajeSoap.Falla(MensajeSoap.Soap11, "Client", "No es un mensaje SOAP: " & ex.Message), False), 500)
            Return
        End Try
        Try
            Dim contenido = Opera(m)
            p.Responde(MensajeSoap.Sobre(m.Espacio, contenido, m.Codificado))
        Catch f As FallaSoap
            p.Responde(MensajeSoap.Sobre(m.Espacio, MensajeSoap.Falla(m.Espacio, f.Codigo, f.Message), False), 500)
        Catch ex As Exception
            p.Responde(MensajeSoap.Sobre(m.Espacio, MensajeSoap.Falla(m.Espacio, "Server", ex.Message), False), 500)
        End Try
    End Sub

End Class

''' <summary>Answered as a SOAP Fault; Codigo is "Client" (bad request) or "Server".</summary>
Public Class FallaSoap
    Inherits Exception

    Public ReadOnly Property Codigo As String

    Public Sub New(ByVal mensaje As String, Optional ByVal codigo As String = "Client")
        MyBase.New(mensaje)
        Me.Codigo = codigo
    End Sub

End Class

''' <summary>A SOAP request: its operation (the body's first element) and the parts it carries.</summary>
Partial Public Class MensajeSoap

    Public Shared ReadOnly Soap11 As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Public Shared ReadOnly Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    Public Shared ReadOnly Xsd As XNamespace = "http://www.w3.org/2001/XMLSchema"
    Public Shared ReadOnly SoapEnc As XNamespace = "http://schemas.xmlsoap.org/soap/encoding/"

    Public ReadOnly Property Espacio As XNamespace
    Public ReadOnly Property Cuerpo As XElement
    Public ReadOnly Property Operacion As XElement
    ''' <summary>Set by RespuestaRpc: the answer is SOAP-encoded.</summary>
    Public Property Codificado As Boolean

    Public Sub New(ByVal texto As String)
        Dim doc = XDocument.Parse(texto)
        Espacio = doc.Root.Name.Namespace
        Cuerpo = doc.Root.Element(Espacio + "Body")
        Operacion = Cuerpo.Elements().First()
    End Sub

    ''' <summary>The operation's name (local name of the body's first element).</summary>
    Public ReadOnly Property Nombre As String
        Get
            Return Operacion.Name.LocalName
        End Get
    End Property

    ''' <summary>
    ''' The element reached from the operation through the children named (local names), following
    ''' SOAP-encoding references (href="#id"); Nothing when one is missing.
    ''' </summary>
    Public Function Parte(ByVal ParamArray ruta() As String) As XElement
        Dim e As XElement = Operacion
        For Each hijo In ruta
            e = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = hijo)
            If e Is Nothing Then Return Nothing
            Dim href = CStr(e.Attribute("href"))
            If href IsNot Nothing AndAlso href.StartsWith("#") Then
                e = Cuerpo.Document.Descendants().First(Function(x) CStr(x.Attribute("id")) = href.Substring(1))
            End If
        Next
        Return e
    End Function

    ''' <summary>The text of Parte(ruta), "" when missing.</summary>
    Public Function Texto(ByVal ParamArray ruta() As String) As String
        Dim e = Parte(ruta)
        Return If(e Is Nothing, "", e.Value)
    End Function

    ''' <summary>RPC answer: &lt;ns:opResponse&gt; in the operation's namespace holding the parts given.</summary>
    Public Function RespuestaRpc(ByVal ParamArray partes() As XElement) As XElement
        Codificado = True
        Return New XElement(Operacion.Name.Namespace + (Nombre & "Response"), partes)
    End Function

    ''' <summary>Document/literal answer (wrapped): &lt;opResponse xmlns=ns&gt; holding unqualified children.</summary>
    Public Function RespuestaLiteral(ByVal ParamArray hijos() As XElement) As XElement
        Return New XElement(Operacion.Name.Namespace + (Nombre & "Response"), hijos)
    End Function

    ''' <summary>An encoded value, typed by its .NET type (string, boolean, int, long, decimal, date, byte()).</summary>
    Public Shared Function Valor(ByVal nombre As String, ByVal v As Object) As XElement
        Dim tipo As String, texto As String
        Select Case True
            Case TypeOf v Is Boolean : tipo = "boolean" : texto = If(CBool(v), "true", "false")
            Case TypeOf v Is Integer : tipo = "int" : texto = v.ToString()
            Case TypeOf v Is Long : tipo = "long" : texto = v.ToString()
            Case TypeOf v Is Decimal : tipo = "decimal" : texto = CDec(v).ToString(Globalization.CultureInfo.InvariantCulture)
            Case TypeOf v Is Date : tipo = "dateTime" : texto = CDate(v).ToString("s")
            Case TypeOf v Is Byte() : tipo = "base64Binary" : texto = Convert.ToBase64String(CType(v, Byte()))
            Case Else : tipo = "string" : texto = If(v Is Nothing, "", v.ToString())
        End Select
        Return New XElement(nombre, New XAttribute(Xsi + "type", "xsd:" & tipo), texto)
    End Function

    ''' <summary>An encoded struct of type tipo (its namespace and name) holding the fields given.</summary>
    Public Shared Function Estructura(ByVal nombre As String, ByVal tipo As XName, ByVal ParamArray campos() As XElement) As XElement
        Return New XElement(nombre, New XAttribute(XNamespace.Xmlns + "tns", tipo.NamespaceName),
                            New XAttribute(Xsi + "type", "tns:" & tipo.LocalName), campos)
    End Function

    Public Shared Function Falla(ByVal espacio As XNamespace, ByVal codigo As String, ByVal mensaje As String) As XElement
        Return New XElement(espacio + "Fault", New XElement("faultcode", "soap:" & codigo), New XElement("faultstring", mensaje))
    End Function

    Public Shared Function Sobre(ByVal espacio As XNamespace, ByVal contenido As XElement, ByVal codificado As Boolean) As String
        Dim cuerpo As New XElement(espacio + "Body", contenido)
        If codificado Then cuerpo.Add(New XAttribute(espacio + "encodingStyle", SoapEnc.NamespaceName))
        Dim sobreXml As New XElement(espacio + "Envelope",
                                  New XAttribute(XNamespace.Xmlns + "soap", espacio.NamespaceName),
                                  New XAttribute(XNamespace.Xmlns + "xsi", Xsi.NamespaceName),
                                  New XAttribute(XNamespace.Xmlns + "xsd", Xsd.NamespaceName),
                                  New XAttribute(XNamespace.Xmlns + "soapenc", SoapEnc.NamespaceName), cuerpo)
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & sobreXml.ToString(SaveOptions.DisableFormatting)
    End Function

End Class
