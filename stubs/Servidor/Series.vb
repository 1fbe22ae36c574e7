' Stand-in for the Series/certificates web service WSSerieCertif (SOAP 1.1 RPC/encoded, namespace
' http://localhost/cfdipac/server_WS; the Series proxy of confConnBralador/cuentaBralador), route
' SERIES (also the settings' default path cfdipac/server_WS/WSSerieCertif.php). The string
' operations answer an XML text whose first Result element carries error ("1" = done) and status.
'   validaUsuario / exisUsuario          sign-in: accepts the account (ResInfoFiscal with its Cuenta)
'   registraUsuario                      registers a workstation: the licence server's, refused
'   CMSerie, activaAddenda, actualizaVersion   billing: refused as unpaid unless the account is
'                                        paid; then done for real and kept (series, addendas, scheme)
'   modCertifSerie                       a new certificate for a series: done for real
'   listaAddendas                        the addendas offered, with the account's emisor id and status
' What each account has is kept in datos/SERIES/<RFC>.xml. Tests set an account paid with
'   POST /control/SERIES/pagado   (or /nopagado; body: RFCs, one a line).
Imports System.IO
Imports System.Xml.Linq

Public Class Series
    Inherits ServicioSoap

    Public Overrides ReadOnly Property Rutas As String() = {"SERIES", "cfdipac/server_WS/WSSerieCertif.php"}

    ''' <summary>The addendas the service sells: key (what the user types) and program code.</summary>
    Private Shared ReadOnly Catalogo As String()() = {({"SORIANAREVERSE", "SR"}), ({"HEBAMC71", "AMC71"}), ({"DICONSA", "DIC"}), ({"COMERCIALMEXICANA", "CM"})}

    Private Function Archivo(ByVal rfc As String) As String
        Return Path.Combine(Datos, rfc & ".xml")
    End Function

    Private Function Cuenta(ByVal rfc As String) As XElement
        If File.Exists(Archivo(rfc)) Then Return XElement.Load(Archivo(rfc))
        Return New XElement("cuenta", New XAttribute("rfc", rfc), New XAttribute("pagado", "0"), New XAttribute("modelo", "CFDI32"))
    End Function

    Private Sub Guarda(ByVal c As XElement)
        c.Save(Archivo(CStr(c.@rfc)))
    End Sub

    Public Overrides Sub Control(ByVal p As Peticion)
        If p.Resto.ToLower() <> "pagado" AndAlso p.Resto.ToLower() <> "nopagado" Then
            MyBase.Control(p)
            Return
        End If
        SyncLock Me
            For Each rfc In p.Cuerpo.Split({vbCr, vbLf, ","}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Trim().ToUpper())
                Dim c = Cuenta(rfc)
                c.@pagado = If(p.Resto.ToLower() = "pagado", "1", "0")
                Guarda(c)
            Next
        End SyncLock
        p.Responde("ok", 200, "text/plain; charset=utf-8")
    End Sub

    Protected Overrides Function Opera(ByVal m As MensajeSoap) As XElement
        Dim rfc As String = m.Texto("rfc").Trim().ToUpper()
        SyncLock Me
            Select Case m.Nombre
                Case "validaUsuario", "exisUsuario"
                    Dim ok = rfc <> ""
                    Return m.RespuestaRpc(MensajeSoap.Estructura("result", Tipo(m, "ResInfoFiscal"), MensajeSoap.Valor("id", rfc), MensajeSoap.Valor("status", ok),
                        MensajeSoap.Valor("codigo", If(ok, "1", "0")), MensajeSoap.Valor("descripcion", If(ok, "Cuenta válida", "Indique el RFC de la cuenta")),
                        MensajeSoap.Estructura("cuenta", Tipo(m, "Cuenta"), MensajeSoap.Valor("Rfc", rfc), MensajeSoap.Valor("RazonSocial", ""),
                                               MensajeSoap.Valor("ModeloFacturacion", CStr(Cuenta(rfc).@modelo)))))
                Case "registraUsuario"
                    Dim equipo = m.Texto("registro", "idequipo")
                    Return m.RespuestaRpc(MensajeSoap.Estructura("result", Tipo(m, "ResSeries"), MensajeSoap.Valor("id", ""), MensajeSoap.Valor("status", False),
                        MensajeSoap.Valor("descripcion", "El servidor de licencias rechazó el registro del equipo " & equipo & ": el equipo no tiene una licencia que activar. Comuníquese con su distribuidor.")))
                Case "CMSerie" : Return Resultado(m, CMSerie(m, rfc))
                Case "modCertifSerie" : Return Resultado(m, ModCertifSerie(m, rfc))
                Case "listaAddendas" : Return Resultado(m, ListaAddendas(rfc))
                Case "activaAddenda" : Return Resultado(m, ActivaAddenda(m, rfc))
                Case "actualizaVersion" : Return Resultado(m, ActualizaVersion(m, rfc))
                Case Else
                    Throw New FallaSoap("Operación no disponible: " & m.Nombre)
            End Select
        End SyncLock
    End Function

    Private Shared Function Tipo(ByVal m As MensajeSoap, ByVal nombre As String) As XName
        Return XName.Get(nombre, m.Operacion.Name.NamespaceName)
    End Function

    Private Shared Function Resultado(ByVal m As MensajeSoap, ByVal r As XElement) As XElement
        Return m.RespuestaRpc(MensajeSoap.Valor("result", "<?xml version=""1.0""?>" & r.ToString(SaveOptions.DisableFormatting)))
    End Function

    Private Shared Function Result(ByVal hecho As Boolean, ByVal status As String, ByVal ParamArray hijos() As XElement) As XElement
        Return New XElement("Result", New XAttribute("error", If(hecho, "1", "0")), New XAttribute("status", status), hijos)
    End Function

    Private Shared Function SinPago(ByVal c As XElement, ByVal que As String) As XElement
        Return Result(False, "La cuenta " & CStr(c.@rfc) & " no tiene un pago registrado para " & que & ". Realice su pago y vuelva a intentarlo.")
    End Function

    Private Shared Function Pagada(ByVal c As XElement) As Boolean
        Return CStr(c.@pagado) = "1"
    End Function

    Private Shared Function SerieDe(ByVal c As XElement, ByVal serie As String) As XElement
        Return c.Elements("serie").FirstOrDefault(Function(s) CStr(s.@nombre) = serie)
    End Function

    ''' <summary>A new series, more folios (cantidad n) or folios released (cantidad "-n").</summary>
    Private Function CMSerie(ByVal m As MensajeSoap, ByVal rfc As String) As XElement
        Dim c = Cuenta(rfc), nombre = m.Texto("serie").Trim()
        Dim cantidad As Integer, inicial As Integer, final As Integer
        If nombre = "" OrElse Not Integer.TryParse(m.Texto("cantidad"), cantidad) OrElse Not Integer.TryParse(m.Texto("folioinicial"), inicial) OrElse
           Not Integer.TryParse(m.Texto("foliofinal"), final) Then Return Result(False, "Datos de la serie incompletos o no numéricos.")
        Dim s = SerieDe(c, nombre)
        If cantidad < 0 Then
            If Not Pagada(c) Then Return SinPago(c, "liberar folios de la serie " & nombre)
            If s Is Nothing Then Return Result(False, "La serie " & nombre & " no está registrada en la cuenta " & rfc & ".")
            Dim disponibles = CInt(s.@cantidad) - CInt(s.@expedidos)
            If -cantidad > disponibles Then Return Result(False, "La serie " & nombre & " solo tiene " & disponibles & " folios disponibles.")
            s.@final = (CInt(s.@final) + cantidad).ToString()
            s.@cantidad = (CInt(s.@cantidad) + cantidad).ToString()
            Guarda(c)
            Return Result(True, "Se liberaron " & -cantidad & " folios de la serie " & nombre & ".")
        End If
        If Not Pagada(c) Then Return SinPago(c, If(s Is Nothing, "la serie " & nombre, cantidad & " folios más de la serie " & nombre))
        If final < inicial OrElse cantidad < 1 Then Return Result(False, "El rango de folios de la serie " & nombre & " no es válido.")
        If s Is Nothing Then
            s = New XElement("serie", New XAttribute("nombre", nombre), New XAttribute("expedidos", m.Texto("expedidos")), New XAttribute("certificado", m.Texto("noserie")))
            c.Add(s)
        End If
        s.@inicial = inicial.ToString()
        s.@final = final.ToString()
        s.@cantidad = (final - inicial + 1).ToString()
        Guarda(c)
        Return Result(True, "Serie " & nombre & " registrada con los folios " & inicial & " a " & final & ".")
    End Function

    Private Function ModCertifSerie(ByVal m As MensajeSoap, ByVal rfc As String) As XElement
        Dim c = Cuenta(rfc), nombre = m.Texto("serie").Trim(), certificado = m.Texto("nocertificado").Trim()
        If nombre = "" OrElse certificado = "" Then Return Result(False, "Indique la serie y el número de certificado.")
        Dim s = SerieDe(c, nombre)
        If s Is Nothing Then
            s = New XElement("serie", New XAttribute("nombre", nombre))
            c.Add(s)
        End If
        s.@certificado = certificado
        Guarda(c)
        Return Result(True, "Certificado " & certificado & " registrado para la serie " & nombre & ".")
    End Function

    ''' <summary>One entry per addenda offered: id, emisor (the account), clave, estatus, codigo.</summary>
    Private Function ListaAddendas(ByVal rfc As String) As XElement
        Dim c = Cuenta(rfc)
        Return Result(True, "OK", Catalogo.Select(Function(a, i) New XElement("addenda", New XElement("id", i + 1), New XElement("emisor", rfc),
            New XElement("clave", a(0)), New XElement("estatus", If(c.Elements("addenda").Any(Function(x) CStr(x.@codigo) = a(1)), "ACTIVA", "INACTIVA")),
            New XElement("codigo", a(1)))).ToArray())
    End Function

    Private Function ActivaAddenda(ByVal m As MensajeSoap, ByVal rfc As String) As XElement
        Dim c = Cuenta(rfc), codigo = m.Texto("tprograma").Trim()
        If m.Texto("codigo").Trim().ToUpper() <> rfc OrElse Not Catalogo.Any(Function(a) a(1) = codigo) Then Return Result(False, "La addenda " & codigo & " no se ofrece al emisor indicado.")
        If Not Pagada(c) Then Return SinPago(c, "la addenda " & codigo)
        If Not c.Elements("addenda").Any(Function(x) CStr(x.@codigo) = codigo) Then c.Add(New XElement("addenda", New XAttribute("codigo", codigo)))
        Guarda(c)
        Return Result(True, "Addenda " & codigo & " activada.")
    End Function

    Private Function ActualizaVersion(ByVal m As MensajeSoap, ByVal rfc As String) As XElement
        Dim c = Cuenta(rfc), version = m.Texto("version").Trim()
        If version = "" Then Return Result(False, "Indique la versión.")
        If Not Pagada(c) Then Return SinPago(c, "el cambio de esquema a " & version)
        c.@modelo = version
        Dim lista = m.Parte("series")
        If lista IsNot Nothing Then
            For Each item In lista.Elements()
                Dim href = CStr(item.Attribute("href"))
                If href IsNot Nothing Then item = lista.Document.Descendants().First(Function(x) CStr(x.Attribute("id")) = href.TrimStart("#"c))
                Dim nombre = item.Elements().Where(Function(x) x.Name.LocalName = "Serie").Select(Function(x) x.Value).FirstOrDefault()
                Dim s = If(nombre Is Nothing, Nothing, SerieDe(c, nombre))
                If s IsNot Nothing Then s.@modelo = version
            Next
        End If
        Guarda(c)
        Return Result(True, "Esquema de la cuenta " & rfc & " actualizado a " & version & ".")
    End Function

End Class
