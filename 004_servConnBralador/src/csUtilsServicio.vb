Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Reflection

Public Class csUtilsServicio
    ''' <summary>
    ''' Obtiene la conexion a la base de datos
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function conexionBD() As String
        Return ConnString.getConnString()
    End Function
    Public Shared Function conexionBDCatalogosSAT() As String
        Return ConnString.getConnStringCatSAT()
    End Function

    ''' <summary>
    ''' True when both paths name the same file, whatever their letter case or form (e.g. a "." segment).
    ''' </summary>
    Public Shared Function esMismoArchivo(ByVal ruta1 As String, ByVal ruta2 As String) As Boolean
        Return String.Equals(Path.GetFullPath(ruta1), Path.GetFullPath(ruta2), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Appends to one file per day, "log" plus yyyyMMdd, in a Logs folder beside the entry
    ''' assembly, created when missing. Every exception is swallowed, so messages are lost if the
    ''' write fails.
    ''' </summary>
    Public Shared Sub writeLog(ByVal strMsg As String)
        Try
            'El archivo de Log tendrá el siguiente formato: "log" + año + mes + día + ".txt"
            Dim archivoLog As String = ApplicationPath() & "\Logs\log" & String.Format("{0:yyyyMMdd}", Date.Now) & ".txt"
            Directory.CreateDirectory(ApplicationPath() & "\Logs")
            Using sw As New StreamWriter(archivoLog, True)
                sw.WriteLine(Date.Now & " - " & strMsg)
            End Using
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function ApplicationPath() As String
        Return System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
    End Function

    ''' <summary>
    ''' Returns the SHA-1 of the UTF-8 bytes as 40 lowercase hex characters.
    ''' </summary>
    Public Shared Function GetHash(ByVal strToHash As String) As String
        Dim sha1Obj As New Security.Cryptography.SHA1CryptoServiceProvider
        Dim bytesToHash() As Byte
        bytesToHash = System.Text.Encoding.UTF8.GetBytes(strToHash)
        bytesToHash = sha1Obj.ComputeHash(bytesToHash)
        Dim strResult As String = ""
        For Each b As Byte In bytesToHash
            strResult += b.ToString("x2")
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' Returns the SHA-256 of the UTF-8 bytes as 64 lowercase hex characters, the same lowercase
    ''' hex format as GetHash.
    ''' </summary>
    Public Shared Function GetHash256(ByVal strToHash As String) As String
        Dim resultado As String = ""

        Using sha As New SHA256Managed
            'Se obtiene el hash creando un arreglo primitivo de Byte
            Dim data As Byte() = Encoding.UTF8.GetBytes(strToHash)
            data = sha.ComputeHash(data)

            'Cambiamos el arreglo primitivo de byte por un hexadecimal válido
            resultado = BitConverter.ToString(data).Replace("-", "").ToLower()
        End Using

        Return resultado
    End Function


End Class
