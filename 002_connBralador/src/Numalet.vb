''' <summary>
''' Amount in words for Utils: the whole part spelled by csNum2Text, then SeparadorDecimalSalida,
''' then the decimals as a whole number formatted with MascaraSalidaDecimal, e.g. 1234.5 with
''' "PESOS" and "00'/100' M.N." gives "mil doscientos treinta y cuatro PESOS 50/100 M.N.".
''' </summary>
Public Class Numalet
    Public Property CultureInfo As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
    Public Property SeparadorDecimalSalida As String = ""
    Public Property LetraCapital As Boolean
    Public Property MascaraSalidaDecimal As String = "00'/100'"
    Public Property Decimales As Integer = 2
    ''' <summary>True gives "UN" for a whole part ending in one, False "UNO".</summary>
    Public Property ApocoparUnoParteEntera As Boolean

    Public Function ToCustomCardinal(ByVal number As String) As String
        Dim valor As Decimal = Math.Round(Decimal.Parse(number, CultureInfo), Decimales)
        Dim entero As Decimal = Decimal.Truncate(valor)
        Dim letras As String = New csNum2Text().Num2Text(entero)
        If Not ApocoparUnoParteEntera AndAlso letras.EndsWith("UN") Then letras &= "O"
        letras = letras.ToLower(CultureInfo)
        If LetraCapital Then letras = CultureInfo.TextInfo.ToTitleCase(letras)
        ' The mask formats whole cents, so its dots are text (M.N.), not a decimal point.
        Dim centavos As Integer = CInt((valor - entero) * CDec(10 ^ Decimales))
        Return (letras & " " & SeparadorDecimalSalida & " " & centavos.ToString(MascaraSalidaDecimal.Replace(".", "\."), CultureInfo)).Trim
    End Function
End Class
