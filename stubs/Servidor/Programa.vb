' The stand-in server: one HttpListener that answers, on this machine, every web service the
' programs call (their real hosts can't be had). A route named N in the routes table is
' http://127.0.0.1:8090/N; the first segment(s) of the path choose the service.
'   mono Servidor.exe [prefijo-http] [carpeta-de-datos]
'   (defaults: http://127.0.0.1:8090/ and the folder "datos" beside the program)
' A service is a class inheriting Servicio (or ServicioSoap) in a file of its own: it is found by
' reflection, nothing else needs editing. POST /control/<ruta>/<accion> reaches its Control, for
' tests that must set its state.
Imports System.Net
Imports System.Reflection
Imports System.Threading

Public Module Programa

    Private _servicios As List(Of Servicio)

    Public Sub Main(ByVal args() As String)
        Dim prefijo As String = If(args.Length > 0, args(0), "http://127.0.0.1:8090/")
        Dim datos As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos"))
        _servicios = (From t In Assembly.GetExecutingAssembly().GetTypes()
                      Where t.IsSubclassOf(GetType(Servicio)) AndAlso Not t.IsAbstract
                      Select CType(Activator.CreateInstance(t), Servicio)).ToList()
        For Each s In _servicios
            s.Datos = IO.Path.Combine(datos, s.Rutas(0).Replace("/", "_"))
            IO.Directory.CreateDirectory(s.Datos)
        Next
        Dim oyente As New HttpListener
        oyente.Prefixes.Add(prefijo)
        oyente.Start()
        Console.WriteLine("Servidor de sustitutos en " & prefijo & " (datos: " & datos & "): " &
                          String.Join(", ", _servicios.SelectMany(Function(s) s.Rutas).Select(Function(r) "/" & r)))
        Do
            Dim contexto = oyente.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Atiende(contexto))
        Loop
    End Sub

    Private Sub Atiende(ByVal contexto As HttpListenerContext)
        Dim p As New Peticion(contexto)
        Try
            Dim ruta As String = p.Ruta
            Dim control As Boolean = ruta.StartsWith("control/", StringComparison.OrdinalIgnoreCase)
            If control Then ruta = ruta.Substring(8)
            Dim servicio As Servicio = Nothing, prefijo As String = ""
            For Each s In _servicios
                For Each r In s.Rutas
                    If r.Length > prefijo.Length AndAlso (ruta.Equals(r, StringComparison.OrdinalIgnoreCase) OrElse
                                                         ruta.StartsWith(r & "/", StringComparison.OrdinalIgnoreCase)) Then
                        servicio = s
                        prefijo = r
                    End If
                Next
            Next
            If p.Ruta = "" Then
                ' Its home page: what confConnBralador asks to know it is online (setting UrlInternet).
                p.Responde("Servidor de sustitutos", 200, "text/plain; charset=utf-8")
            ElseIf servicio Is Nothing Then
                p.Responde("No hay servicio en /" & p.Ruta, 404, "text/plain; charset=utf-8")
            Else
                p.Resto = ruta.Substring(prefijo.Length).TrimStart("/"c)
                If control Then servicio.Control(p) Else servicio.Atiende(p)
            End If
        Catch ex As Exception
            If Not p.Respondida Then p.Responde(ex.Message, 500, "text/plain; charset=utf-8")
        End Try
        Console.WriteLine("{0:HH:mm:ss} {1} /{2} {3}", Date.Now, p.Metodo, p.Ruta, p.Estado)
    End Sub

End Module
