' Stand-in for ThoughtWorks.QRCode (namespace ThoughtWorks.QRCode.Codec): the members the programs
' call, handing the encoding to the NuGet package QRCoder.
Imports System.Drawing
Imports QRCoder

Namespace Codec

    Public Class QRCodeEncoder

        Public Enum ENCODE_MODE
            [BYTE]
        End Enum

        Public Enum ERROR_CORRECTION
            M
        End Enum

        Public Property QRCodeEncodeMode As ENCODE_MODE = ENCODE_MODE.BYTE
        ''' <summary>Pixels per module.</summary>
        Public Property QRCodeScale As Integer = 4
        ''' <summary>The QR version (size); the text must fit in it.</summary>
        Public Property QRCodeVersion As Integer = 7
        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.M

        ''' <summary>The QR code of content (byte mode) as a bitmap.</summary>
        Public Function Encode(ByVal content As String) As Bitmap
            Dim nivel = CType([Enum].Parse(GetType(QRCodeGenerator.ECCLevel), QRCodeErrorCorrect.ToString()), QRCodeGenerator.ECCLevel)
            Using generador As New QRCodeGenerator
                Using codigo As New Global.QRCoder.QRCode(generador.CreateQrCode(content, nivel, False, False, QRCodeGenerator.EciMode.Default, QRCodeVersion))
                    Return codigo.GetGraphic(QRCodeScale)
                End Using
            End Using
        End Function

    End Class

End Namespace
