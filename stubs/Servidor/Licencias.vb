' Stand-in for the licence / activation server: the online activation pages of frmActivarSeries
' (series_disp_online.php, config_series_online.php), csActivacion.activaOnline and the
' workstation registration of frmInstall. It grants no licence: every request is refused.
' Contract (as the callers have it):
'   POST http://127.0.0.1:8090/LICENCIAS (setting UrlLicencias of confConnBralador; frmInstall sends the
'   form values rfc, equipo, instalacion), or /ACTIVACION/<page or operation>, or
'   /cfdipac/clases/<page> (the pages' own paths, so a setting that only swaps their host lands here);
'   body: form values, form "xml=<XML>", raw XML or a SOAP envelope
'   -> a SOAP envelope gets a SOAP Fault (HTTP 500) with the refusal text; anything else gets
'      200 text/xml  <respuesta><Result error="0" status="refusal"/><errores>refusal</errores></respuesta>
'      (frmInstall reads Result@error/@status, the activation pages' callers the text of "errores";
'      no IdEquipo, series or empresa is given).
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Public Class Licencias
    Inherits Servicio

    Public Overrides ReadOnly Property Rutas As String() = {"LICENCIAS", "ACTIVACION", "cfdipac/clases"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        ' The workstation named in the request (ClaveEquipo, IdEquipo or equipo=), if any.
        ' A form "xml=<XML>" is read as its decoded value.
        Dim cuerpo = If(p.Cuerpo.StartsWith("xml="), Net.WebUtility.UrlDecode(p.Cuerpo.Substring(4)), p.Cuerpo)
        Dim equipo = Regex.Match(cuerpo, "<(?:ClaveEquipo|IdEquipo)>\s*([^<]*?)\s*</|equipo=([^&]*)")
        Dim nombre = If(equipo.Success, (equipo.Groups(1).Value & Net.WebUtility.UrlDecode(equipo.Groups(2).Value)).Trim(), "")
        Dim rechazo = "El servidor de licencias rechazó la solicitud" & If(nombre <> "", " del equipo " & nombre, "") &
                      ": el equipo no tiene una licencia que activar. Comuníquese con su distribuidor."
        If p.Cuerpo.Contains(MensajeSoap.Soap11.NamespaceName) Then
            p.Responde(MensajeSoap.Sobre(MensajeSoap.Soap11, MensajeSoap.Falla(MensajeSoap.Soap11, "Client", rechazo), False), 500)
        Else
            p.Responde("<?xml version=""1.0""?>" & New XElement("respuesta", New XElement("Result", New XAttribute("error", "0"), New XAttribute("status", rechazo)),
                                                                 New XElement("errores", rechazo)).ToString())
        End If
    End Sub

End Class
