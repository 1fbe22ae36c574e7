' Part of the stand-in server (see Programa.vb): what every service is, and the request it gets.
Imports System.Net
Imports System.Text

''' <summary>A service of the stand-in server. Inherit it (in a file of your own) and it is served.</summary>
Public MustInherit Class Servicio

    ''' <summary>Path prefixes it answers, without the leading slash (route names, e.g. "RESGUARDOS").</summary>
    Public MustOverride ReadOnly Property Rutas As String()

    ''' <summary>Its own folder for what it must keep (datos/&lt;first route&gt;).</summary>
    Public Property Datos As String

    Public MustOverride Sub Atiende(ByVal p As Peticion)

    ''' <summary>POST /control/&lt;ruta&gt;/&lt;accion&gt; (p.Resto is the accion): only for tests that set state.</summary>
    Public Overridable Sub Control(ByVal p As Peticion)
        p.Responde("Sin control: /" & p.Ruta, 404, "text/plain; charset=utf-8")
    End Sub

End Class

Public Class Peticion

    Private ReadOnly _contexto As HttpListenerContext
    Private _cuerpo As String

    Public Sub New(ByVal contexto As HttpListenerContext)
        _contexto = contexto
    End Sub

    Public ReadOnly Property Metodo As String
        Get
            Return _contexto.Request.HttpMethod
        End Get
    End Property

    ''' <summary>The path without its leading slash (unescaped).</summary>
    Public ReadOnly Property Ruta As String
        Get
            Return Uri.UnescapeDataString(_contexto.Request.Url.AbsolutePath).TrimStart("/"c)
        End Get
    End Property

    ''' <summary>The path after the service's prefix.</summary>
    Public Property Resto As String = ""

    Public ReadOnly Property Parametro(ByVal nombre As String) As String
        Get
            Return If(_contexto.Request.QueryString(nombre), "")
        End Get
    End Property

    Public ReadOnly Property Encabezado(ByVal nombre As String) As String
        Get
            Return If(_contexto.Request.Headers(nombre), "")
        End Get
    End Property

    ''' <summary>The request body as text (its charset, else UTF-8).</summary>
    Public ReadOnly Property Cuerpo As String
        Get
            If _cuerpo Is Nothing Then
                Dim codificacion As Encoding = If(If(_contexto.Request.ContentType, "").Contains("charset"), _contexto.Request.ContentEncoding, Encoding.UTF8)
                Using lector As New IO.StreamReader(_contexto.Request.InputStream, codificacion)
                    _cuerpo = lector.ReadToEnd()
                End Using
            End If
            Return _cuerpo
        End Get
    End Property

    Public Property Estado As Integer
    Public Property Respondida As Boolean

    Public Sub Responde(ByVal texto As String, Optional ByVal estado As Integer = 200, Optional ByVal tipo As String = "text/xml; charset=utf-8")
        Dim bytes = Encoding.UTF8.GetBytes(texto)
        Me.Estado = estado
        Respondida = True
        With _contexto.Response
            .StatusCode = estado
            .ContentType = tipo
            .ContentLength64 = bytes.Length
            .OutputStream.Write(bytes, 0, bytes.Length)
            .Close()
        End With
    End Sub

End Class
