' Stand-in for the update server asked by BuscarVersion.ConectarWeb.ObtenerActualizacion (every
' start of confConnBralador). Contract (agreed with the BuscarVersion client):
'   GET or POST http://127.0.0.1:8090/ACTUALIZACION?producto=<B>&version=<current version>&equipo=<Clave>
'   -> 200 text/xml  <actualizacion producto="B" version="<newest>" nueva="true|false" />
' nueva="true" only when this server publishes a version of that product newer than the one given;
' it publishes none (the files of datos/ACTUALIZACION/<producto>/, named by version, would be them),
' so the answer is "no newer version" and the client carries on.
Imports System.IO
Imports System.Xml.Linq

Public Class Actualizacion
    Inherits Servicio

    Public Overrides ReadOnly Property Rutas As String() = {"ACTUALIZACION"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim producto = p.Parametro("producto"), actual As Version = Nothing
        If Not Version.TryParse(p.Parametro("version"), actual) Then
            p.Responde("Falta la versión del programa (version=...)", 400, "text/plain; charset=utf-8")
            Return
        End If
        Dim carpeta = Path.Combine(Datos, Path.GetFileName(producto)), mayor = actual
        If producto <> "" AndAlso Directory.Exists(carpeta) Then
            For Each f In Directory.GetFiles(carpeta)
                Dim v As Version = Nothing
                If Version.TryParse(Path.GetFileNameWithoutExtension(f), v) AndAlso v > mayor Then mayor = v
            Next
        End If
        p.Responde(New XElement("actualizacion", New XAttribute("producto", producto), New XAttribute("version", mayor.ToString()),
                                New XAttribute("nueva", If(mayor > actual, "true", "false"))).ToString())
    End Sub

End Class
