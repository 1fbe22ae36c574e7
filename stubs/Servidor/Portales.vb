' Stand-in for the retailers' portals that receive a supplier's CFDI XML (Soriana, Diconsa, HEB), as
' UtileriasBuzon.ClassSR, ClassDiconsa and ClassHeb send it (envioMail's deliveries S, D, H):
'   POST http://127.0.0.1:8090/<soriana|diconsa|heb>/<productivo|pruebas>   (routes table / addheb.UrlProd)
'   body: the XML (text/xml); header Archivo: its file name; Diconsa: header Proveedor; HEB: Basic authorization
'   -> 200 text/xml <Acuse Portal=".." Estatus="ACEPTADO|RECHAZADO" Archivo=".." UUID=".." Fecha=".." Mensaje=".."/>
' What is accepted is kept in datos/<portal>/<productivo|pruebas>/<Archivo>. Rejected: a body that is no
' cfdi:Comprobante, a Diconsa delivery without supplier number, a HEB delivery without user or password.
Imports System.IO
Imports System.Text
Imports System.Xml.Linq

Public MustInherit Class Portal
    Inherits Servicio

    ''' <summary>Why this portal refuses the delivery, or "".</summary>
    Protected Overridable Function Rechazo(ByVal p As Peticion) As String
        Return ""
    End Function

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim archivo = Path.GetFileName(p.Encabezado("Archivo")), uuid = "", motivo = ""
        Try
            Dim cfdi = XDocument.Parse(p.Cuerpo)
            If cfdi.Root.Name.LocalName <> "Comprobante" Then motivo = "El documento no es un CFDI"
            Dim timbre = cfdi.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = "TimbreFiscalDigital")
            If timbre IsNot Nothing Then uuid = CStr(timbre.Attribute("UUID"))
        Catch ex As Exception
            motivo = "XML mal formado: " & ex.Message
        End Try
        If motivo = "" AndAlso archivo = "" Then motivo = "Falta el nombre del archivo"
        If motivo = "" Then motivo = Rechazo(p)
        If motivo = "" Then
            Dim carpeta = Path.Combine(Datos, Path.GetFileName(p.Resto))
            Directory.CreateDirectory(carpeta)
            File.WriteAllText(Path.Combine(carpeta, archivo), p.Cuerpo, New UTF8Encoding(False))
        End If
        p.Responde(New XElement("Acuse", New XAttribute("Portal", Rutas(0)), New XAttribute("Estatus", If(motivo = "", "ACEPTADO", "RECHAZADO")),
                                New XAttribute("Archivo", archivo), New XAttribute("UUID", If(uuid, "")), New XAttribute("Fecha", Date.Now.ToString("s")),
                                New XAttribute("Mensaje", motivo)).ToString())
    End Sub

End Class

Public Class PortalSoriana
    Inherits Portal
    Public Overrides ReadOnly Property Rutas As String() = {"soriana"}
End Class

Public Class PortalDiconsa
    Inherits Portal
    Public Overrides ReadOnly Property Rutas As String() = {"diconsa"}

    Protected Overrides Function Rechazo(ByVal p As Peticion) As String
        Return If(p.Encabezado("Proveedor").Trim = "", "Falta el número de proveedor", "")
    End Function
End Class

Public Class PortalHeb
    Inherits Portal
    Public Overrides ReadOnly Property Rutas As String() = {"heb"}

    Protected Overrides Function Rechazo(ByVal p As Peticion) As String
        Dim autorizacion = p.Encabezado("Authorization"), par() As String = {""}
        If autorizacion.StartsWith("Basic ") Then par = Encoding.UTF8.GetString(Convert.FromBase64String(autorizacion.Substring(6))).Split({":"c}, 2)
        Return If(par.Length < 2 OrElse par(0) = "" OrElse par(1) = "", "Usuario o contraseña de HEB no válidos", "")
    End Function
End Class
