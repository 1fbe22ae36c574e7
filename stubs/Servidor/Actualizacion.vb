' Stand-in for the update server asked by BuscarVersion.ConectarWeb.ObtenerActualizacion (every
' start of confConnBralador; setting UrlActualizacion). Contract, as that client has it:
'   GET http://127.0.0.1:8090/ACTUALIZACION?clave=<workstation>&version=<running version>&tipo=<product, "B">
'   -> 200 text/plain: the newest version this server has for that product (the client updates only
'      when it is higher than its own).
' The versions it publishes would be the files of datos/ACTUALIZACION/<tipo>/ named by version; it
' publishes none, so it answers the running version back: no newer version.
Imports System.IO

Public Class Actualizacion
    Inherits Servicio

    Public Overrides ReadOnly Property Rutas As String() = {"ACTUALIZACION"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim actual As Version = Nothing
        If Not Version.TryParse(p.Parametro("version"), actual) Then
            p.Responde("Falta la versión del programa (version=...)", 400, "text/plain; charset=utf-8")
            Return
        End If
        Dim carpeta = Path.Combine(Datos, Path.GetFileName(p.Parametro("tipo"))), mayor = actual
        If p.Parametro("tipo") <> "" AndAlso Directory.Exists(carpeta) Then
            For Each f In Directory.GetFiles(carpeta)
                Dim v As Version = Nothing
                If Version.TryParse(Path.GetFileNameWithoutExtension(f), v) AndAlso v > mayor Then mayor = v
            Next
        End If
        p.Responde(mayor.ToString(), 200, "text/plain; charset=utf-8")
    End Sub

End Class
