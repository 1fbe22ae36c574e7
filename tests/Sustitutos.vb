Imports System.Net

''' <summary>Helpers for tests that go through the stand-in server (stubs/Servidor) on 127.0.0.1:8090.</summary>
Public Module Sustitutos

    Public Const Servidor As String = "http://127.0.0.1:8090/"

    ''' <summary>Starts the stand-in server when it is not running (.ci/servicios.sh servidor, idempotent).</summary>
    Public Sub ArrancaServidor()
        Dim raiz = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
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

End Module
