' Stand-in for the update server asked by BuscarVersion.ConectarWeb.ObtenerActualizacion (every
' start of confConnBralador; setting UrlActualizacion). Contract, as that client has it:
'   GET http://127.0.0.1:8090/ACTUALIZACION?clave=<workstation>&version=<running version>&tipo=<product, "B">
'   -> 200 text/plain: the newest version published for that product, "" when none (the client
'      updates only when it is higher than its own).
' A version is published (kept as the file datos/ACTUALIZACION/<tipo>/<version>) or withdrawn with
'   POST /control/ACTUALIZACION/publica   and   POST /control/ACTUALIZACION/retira   (body: tipo|version).
Imports System.IO

Public Class Actualizacion
    Inherits Servicio

    Public Overrides ReadOnly Property Rutas As String() = {"ACTUALIZACION"}

    Public Overrides Sub Atiende(ByVal p As Peticion)
        Dim carpeta = Path.Combine(Datos, Path.GetFileName(p.Parametro("tipo"))), mayor As Version = Nothing
        If p.Parametro("tipo") <> "" AndAlso Directory.Exists(carpeta) Then
            For Each f In Directory.GetFiles(carpeta)
                Dim v As Version = Nothing
                If Version.TryParse(Path.GetFileName(f), v) AndAlso (mayor Is Nothing OrElse v > mayor) Then mayor = v
            Next
        End If
        p.Responde(If(mayor Is Nothing, "", mayor.ToString()), 200, "text/plain; charset=utf-8")
    End Sub

    Public Overrides Sub Control(ByVal p As Peticion)
        Dim partes = p.Cuerpo.Trim().Split("|"c), v As Version = Nothing
        If partes.Length <> 2 OrElse Path.GetFileName(partes(0)) = "" OrElse Not Version.TryParse(partes(1), v) Then
            MyBase.Control(p)
            Return
        End If
        Dim archivo = Path.Combine(Datos, Path.GetFileName(partes(0)), v.ToString())
        Select Case p.Resto.ToLower()
            Case "publica"
                Directory.CreateDirectory(Path.GetDirectoryName(archivo))
                File.WriteAllText(archivo, "")
            Case "retira" : File.Delete(archivo)
            Case Else
                MyBase.Control(p)
                Return
        End Select
        p.Responde("ok", 200, "text/plain; charset=utf-8")
    End Sub

End Class
