Imports System.Net

''' <summary>Helpers for tests that go through the stand-in server (stubs/Servidor) on 127.0.0.1:8090.</summary>
Public Module Sustitutos

    Public Const Servidor As String = "http://127.0.0.1:8090/"

    Private ReadOnly raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>Starts the stand-in server when it is not running (.ci/servicios.sh servidor, idempotent).</summary>
    Public Sub ArrancaServidor()
        Using p = Process.Start(New ProcessStartInfo("bash", ".ci/servicios.sh servidor") With {.WorkingDirectory = raiz, .UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>POST /control/&lt;ruta&gt; with the body given (sets a stand-in's state for a test).</summary>
    Public Sub Control(ByVal ruta As String, ByVal cuerpo As String)
        ArrancaServidor()
        Using cliente As New WebClient With {.Encoding = Text.Encoding.UTF8}
            cliente.UploadString(Servidor & "control/" & ruta, cuerpo)
        End Using
    End Sub

    ''' <summary>A file that a stand-in service keeps (datos/&lt;ruta&gt;/ beside the server that ArrancaServidor starts).</summary>
    Public Function Guardado(ByVal ruta As String, ByVal archivo As String) As String
        Return IO.Path.Combine(raiz, "stubs", "Servidor", "bin", "Debug", "net48", "datos", ruta, archivo)
    End Function

End Module
