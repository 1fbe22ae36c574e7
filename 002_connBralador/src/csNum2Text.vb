''' <summary>
''' Spells amounts as Spanish words for peso text. Num2TextWithDecim formats the input to two
''' decimals, takes the whole pesos through Corta, spells them with Num2Text and appends the cents
''' over 100 with M.N. Num2Text is recursive: it splits a value into a leading part and a remainder
''' and spells each one.
''' </summary>
Public Class csNum2Text

    ''' <summary>
    ''' Example: "1234.5" gives "MIL DOSCIENTOS TREINTA Y CUATRO PESOS 50/100  M.N.". Pesos and
    ''' cents are both taken from the amount rounded to two decimals, so "12.999" gives "TRECE
    ''' PESOS 00/100". CDbl and Corta both expect "." as the decimal separator.
    ''' </summary>
    Public Function Num2TextWithDecim(ByVal num As String) As String

        Dim iLen As Integer
        Dim cd As String
        Dim cn As Long
        ' Example for 1234.5: the formatted text is "1,234.50", which has length 8, so cd is ".50"
        ' taken from position 6. The final Mid then keeps its last two digits, "50".
        iLen = Len(Format(CDbl(num), "#,###.00"))
        cd = Mid(Format(CDbl(num), "#,###.00"), iLen - 2)
        ' The 0.00 format has no thousands separator, so Corta receives plain digits such as
        ' "1234.50".
        cn = Corta(Format(CDbl(num), "0.00"))
        Num2TextWithDecim = Num2Text(cn) & " PESOS " & Mid(cd, Len(cd) - 1) & "/100  M.N."

    End Function

    Public Function Corta(ByVal Dato As String) As Long

        Dim car As String
        Dim i As Integer, t As Integer
        car = vbNullString
        i = 0
        t = Len(Trim(Dato))
        ' Copies characters up to the first period, so "1234.50" yields "1234", which Val then
        ' turns into 1234.
        For i = 1 To t
            If Mid(Dato, i, 1) = "." Then Exit For
            car = car & Mid(Dato, i, 1)
        Next i
        Corta = CLng(Val(car))

    End Function

    Public Function Num2Text(ByVal value As Double) As String

        ' Select Case takes the first case that matches, so each exact value must stay above the
        ' Is < range that would otherwise catch it. For example, 20 must come before Is < 30.
        Select Case value

            Case 0 : Num2Text = "CERO"

            Case 1 : Num2Text = "UN"

            Case 2 : Num2Text = "DOS"

            Case 3 : Num2Text = "TRES"

            Case 4 : Num2Text = "CUATRO"

            Case 5 : Num2Text = "CINCO"

            Case 6 : Num2Text = "SEIS"

            Case 7 : Num2Text = "SIETE"

            Case 8 : Num2Text = "OCHO"

            Case 9 : Num2Text = "NUEVE"

            Case 10 : Num2Text = "DIEZ"

            Case 11 : Num2Text = "ONCE"

            Case 12 : Num2Text = "DOCE"

            Case 13 : Num2Text = "TRECE"

            Case 14 : Num2Text = "CATORCE"

            Case 15 : Num2Text = "QUINCE"

            ' 16 gives "DIECI" plus "SEIS". 21 reaches the next range and gives "VEINTIUN".
            Case Is < 20 : Num2Text = "DIECI" & Num2Text(value - 10)

            Case 20 : Num2Text = "VEINTE"

            Case Is < 30 : Num2Text = "VEINTI" & Num2Text(value - 20)

            Case 30 : Num2Text = "TREINTA"

            Case 40 : Num2Text = "CUARENTA"

            Case 50 : Num2Text = "CINCUENTA"

            Case 60 : Num2Text = "SESENTA"

            Case 70 : Num2Text = "SETENTA"

            Case 80 : Num2Text = "OCHENTA"

            Case 90 : Num2Text = "NOVENTA"

            Case Is < 100

                ' 45 splits into 40 and 5, giving "CUARENTA Y CINCO".
                Num2Text = Num2Text(Int(value \ 10) * 10) _
                & " Y " & Num2Text(value Mod 10)

            Case 100 : Num2Text = "CIEN"

            Case Is < 200

                Num2Text = "CIENTO " & Num2Text(value - 100)

            ' 200 gives Num2Text(2) plus "CIENTOS", which is "DOSCIENTOS". 500, 700 and 900 have
            ' irregular forms, so they get their own cases.
            Case 200, 300, 400, 600, 800 _
            : Num2Text = Num2Text(Int(value \ 100)) _
            & "CIENTOS"

            Case 500 : Num2Text = "QUINIENTOS"

            Case 700 : Num2Text = "SETECIENTOS"

            Case 900 : Num2Text = "NOVECIENTOS"

            Case Is < 1000

                Num2Text = Num2Text(Int(value \ 100) * 100) _
                & " " & Num2Text(value Mod 100)

            Case 1000 : Num2Text = "MIL"

            Case Is < 2000

                Num2Text = "MIL " & Num2Text(value Mod 1000)

            Case Is < 1000000

                ' 25000 gives "VEINTICINCO MIL". A zero remainder counts as False, so nothing is
                ' appended.
                Num2Text = Num2Text(Int(value \ 1000)) & " MIL"
                If value Mod 1000 Then _
                  Num2Text = Num2Text & " " & Num2Text(value Mod 1000)

            Case 1000000 : Num2Text = "UN MILLON"

            Case Is < 2000000

                Num2Text = "UN MILLON " & Num2Text(value Mod 1000000)

            Case Is < 1000000000000.0#     '10 a la 12

                ' Uses / with Int instead of \ and Mod. 3500000 gives "TRES MILLONES" plus
                ' Num2Text(500000), which is "QUINIENTOS MIL".
                Num2Text = Num2Text(Int(value / 1000000)) & " MILLONES"
                If (value - Int(value / 1000000) * 1000000) _
                  Then Num2Text = Num2Text & " " & Num2Text(value - Int(value / 1000000) * 1000000)

            Case 1000000000000.0# : Num2Text = "UN BILLON"     '10 a la 12

            Case Is < 2000000000000.0#         '2 x 10 a la 12

                Num2Text = "UN BILLON " & Num2Text(value - Int(value / 1000000000000.0#) * 1000000000000.0#)

            Case Else

                ' For values of 2 x 10^12 and up, spells how many units of 10^12 there are, then
                ' adds any nonzero remainder below 10^12.
                Num2Text = Num2Text(Int(value / 1000000000000.0#)) _
                & " BILLONES"
                If (value - Int(value / 1000000000000.0#) * 1000000000000.0#) _
                  Then Num2Text = Num2Text & " " & Num2Text(value - Int(value / 1000000000000.0#) * 1000000000000.0#)

        End Select

    End Function

End Class
