Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace UtileriasBuzon
    ''' <summary>Validaciones de captura comunes a las formas.</summary>
    Public Class csValidaciones

        ''' <summary>Enter pasa al siguiente control como Tab.</summary>
        Public Shared Sub sendTab(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
                SendKeys.Send("{TAB}")
            Else
                e.Handled = False
            End If
        End Sub

        ''' <summary>Solo letras y dígitos (y teclas de control).</summary>
        Public Shared Sub onlyNumberAndLetter(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            e.Handled = Not (Char.IsLetterOrDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
        End Sub

        ''' <summary>Solo dígitos (y teclas de control).</summary>
        Public Shared Sub onlyNumbers(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
        End Sub

        ''' <summary>Dirección con formato http(s)://dominio...</summary>
        Public Shared Function valida_URL(ByVal url As String) As Boolean
            Dim u As Uri = Nothing
            Return Uri.TryCreate(If(url, "").Trim, UriKind.Absolute, u) AndAlso (u.Scheme = Uri.UriSchemeHttp OrElse u.Scheme = Uri.UriSchemeHttps) AndAlso u.Host <> ""
        End Function

        ''' <summary>
        ''' Formato del RFC: tipo "M" persona moral (12), "F" persona física (13), "T" cualquiera de
        ''' los dos.
        ''' </summary>
        Public Shared Function valida_RFC(ByVal rfc As String, ByVal tipo As String) As Boolean
            Dim letras As String
            Select Case tipo
                Case "M" : letras = "{3}"
                Case "F" : letras = "{4}"
                Case Else : letras = "{3,4}"
            End Select
            Return Regex.IsMatch(If(rfc, ""), "^[A-ZÑ&]" & letras & "[0-9]{6}[A-Z0-9]{3}$")
        End Function

        ''' <summary>Como valida_RFC, y además la fecha del RFC (AAMMDD) debe existir.</summary>
        Public Shared Function valida_RFC2(ByVal rfc As String, ByVal tipo As String) As Boolean
            Dim fecha As Date
            Return valida_RFC(rfc, tipo) AndAlso Date.TryParseExact(rfc.Substring(rfc.Length - 9, 6), "yyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, fecha)
        End Function

        ''' <summary>El archivo existe y tiene la extensión dada ("CER", "KEY", "XML", "JPG").</summary>
        Public Shared Function valida_archivoExiste(ByVal ruta As String, ByVal extension As String) As Boolean
            If String.IsNullOrEmpty(ruta) OrElse Not File.Exists(ruta) Then Return False
            Return String.Equals(Path.GetExtension(ruta).TrimStart("."c), extension, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
