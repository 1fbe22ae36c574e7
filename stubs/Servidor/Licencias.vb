' Stand-in for the licence / activation server: the online activation pages of frmActivarSeries
' (series_disp_online.php, config_series_online.php), csActivacion.activaOnline and the
' workstation registration of frmInstall. It grants no licence: every request is refused.
' Contract (agreed with the callers' writers):
'   POST http://127.0.0.1:8090/ACTIVACION/<page or operation>   (also /cfdipac/clases/<page>, so a
'   setting that only swaps the host of the pages' own addresses lands here too)
'   body: form "xml=<XML>", raw XML or a SOAP envelope
'   -> a SOAP envelope gets a SOAP Fault (HTTP 500) with the refusal text;
'      anything else gets 200 text/xml  <?xml version="1.0"?><respuesta><errores>refusal</errores></respuesta>
'      (the pages' callers show the text of "errores"; no IdEquipo, series or empresa is given).
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Public Class Licencias
    Inherits Servicio

    Public Overrides ReadOnly Property Rutas As String() = {"ACTIVACION", "cfdipac/clases"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        ' The workstation named in the request (ClaveEquipo, IdEquipo or equipo=), if any.
        Dim equipo = Regex.Match(p.Cuerpo & "&" & p.Parametro("equipo"), "<(?:ClaveEquipo|IdEquipo)>\s*([^<]*?)\s*</|equipo=([^&]*)")
        Dim nombre = If(equipo.Success, (equipo.Groups(1).Value & equipo.Groups(2).Value).Trim(), "")
        Dim rechazo = "El servidor de licencias rechazó la solicitud" & If(nombre <> "", " del equipo " & nombre, "") &
                      ": el equipo no tiene una licencia que activar. Comuníquese con su distribuidor."
        If p.Cuerpo.Contains(MensajeSoap.Soap11.NamespaceName) Then
            p.Responde(MensajeSoap.Sobre(MensajeSoap.Soap11, MensajeSoap.Falla(MensajeSoap.Soap11, "Client", rechazo), False), 500)
        Else
            p.Responde("<?xml version=""1.0""?>" & New XElement("respuesta", New XElement("errores", rechazo)).ToString())
        End If
    End Sub

End Class
