Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace UtileriasBuzon
    ''' <summary>
    ''' Cifrado simétrico (Rijndael/AES-256, CBC, PKCS7) con la llave propia del producto, para las
    ''' contraseñas que se guardan en la base. El texto cifrado es Base64 del IV seguido del cifrado,
    ''' así lo que guarda un programa lo lee cualquiera de los otros. La cadena vacía queda vacía.
    ''' </summary>
    Public Class RijndaelSimple
        Private Const frase As String = "connBralador|UtileriasBuzon|RijndaelSimple"
        Private Shared ReadOnly sal As Byte() = Encoding.ASCII.GetBytes("BuzonBralador2017")
        Private Shared llave As Byte()

        Private Shared Function llaveDefault() As Byte()
            If llave Is Nothing Then
                Using derivada As New Rfc2898DeriveBytes(frase, sal, 1000)
                    llave = derivada.GetBytes(32)
                End Using
            End If
            Return llave
        End Function

        Public Shared Function encriptaDefault(ByVal texto As String) As String
            If String.IsNullOrEmpty(texto) Then Return ""
            Using aes As New RijndaelManaged With {.KeySize = 256, .BlockSize = 128, .Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}
                aes.Key = llaveDefault()
                aes.GenerateIV()
                Using ms As New MemoryStream
                    ms.Write(aes.IV, 0, aes.IV.Length)
                    Using cs As New CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write)
                        Dim datos As Byte() = Encoding.UTF8.GetBytes(texto)
                        cs.Write(datos, 0, datos.Length)
                    End Using
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Function

        Public Shared Function desencriptaDefault(ByVal cifrado As String) As String
            If String.IsNullOrEmpty(cifrado) Then Return ""
            Dim datos As Byte() = Convert.FromBase64String(cifrado)
            Using aes As New RijndaelManaged With {.KeySize = 256, .BlockSize = 128, .Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}
                aes.Key = llaveDefault()
                Dim iv(15) As Byte
                Array.Copy(datos, iv, 16)
                aes.IV = iv
                Using ms As New MemoryStream(datos, 16, datos.Length - 16)
                    Using cs As New CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Read)
                        Using sr As New StreamReader(cs, Encoding.UTF8)
                            Return sr.ReadToEnd()
                        End Using
                    End Using
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Para la contraseña del CSD de las series, que unos programas guardan cifrada y otros tal
        ''' como se tecleó: descifra si es texto cifrado, si no la deja igual.
        ''' </summary>
        Friend Shared Function desencriptaSiCifrado(ByVal texto As String) As String
            Try
                Return desencriptaDefault(texto)
            Catch ex As Exception
                Return texto
            End Try
        End Function
    End Class
End Namespace
