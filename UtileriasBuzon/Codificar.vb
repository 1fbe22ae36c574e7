Imports System.IO
Imports System.Text

Namespace UtileriasBuzon
    Public Class Codificar
        ''' <summary>
        ''' The encoding of a text file: the one its byte-order mark names; else UTF-8 when its bytes are
        ''' valid UTF-8; else Windows-1252, the usual encoding of files written on Windows in Spanish.
        ''' </summary>
        Public Shared Function DetectEncoding(ByVal ruta As String) As Encoding
            Dim datos As Byte() = File.ReadAllBytes(ruta)
            Using lector As New StreamReader(New MemoryStream(datos), New UTF8Encoding(False), True)
                lector.Peek()
                If Not TypeOf lector.CurrentEncoding Is UTF8Encoding OrElse (datos.Length >= 3 AndAlso datos(0) = &HEF AndAlso datos(1) = &HBB AndAlso datos(2) = &HBF) Then
                    Return lector.CurrentEncoding
                End If
            End Using
            Try
                Call New UTF8Encoding(False, True).GetString(datos)
                Return Encoding.UTF8
            Catch ex As DecoderFallbackException
                Return Encoding.GetEncoding(1252)
            End Try
        End Function
    End Class
End Namespace
