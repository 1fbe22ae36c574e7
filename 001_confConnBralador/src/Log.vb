' Appends a timestamped line to log.txt in the My.Settings.ruta folder, marks the file hidden, and
' silently ignores any failure.
Imports System.IO

Public Class Log

    Public Shared Sub escribe(ByVal strMsg As String)
        Try
            Dim strBuzon As String = My.Settings.ruta
            Using sw As StreamWriter = New StreamWriter(strBuzon & "\log.txt", True)

                sw.WriteLine(Date.Now & " - " & strMsg)
            End Using
            File.SetAttributes(strBuzon + "\log.txt", FileAttributes.Hidden)
        Catch ex As Exception
        End Try
    End Sub

End Class
