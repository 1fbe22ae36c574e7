' Reads a whole text file into a string. On any failure it returns an empty string and sets
' msError to the file name and the exception text. On success it leaves msError unchanged.
Imports System
Imports System.Security.Cryptography.X509Certificates
Imports System.IO

Public Class csUtilsArchivos

    Public Function leeArchivo(ByVal pathFile As String, ByRef msError As String) As String
        Try
            Dim contents As String = ""
            Using sr As StreamReader = New StreamReader(pathFile)
                contents = sr.ReadToEnd()
            End Using
            Return contents
        Catch ex As Exception
            msError = "Error al leer el archivo " & Path.GetFileName(pathFile) & ":" & vbCrLf & _
                       ex.Message
            Return ""
        End Try
    End Function

End Class
