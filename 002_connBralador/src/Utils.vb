' Turns invoice amounts into uppercase Spanish words, encodes invoice data as a QR image in JPEG
' bytes, and builds a CFDI original chain by applying an XSLT file to an XML node. All three are
' shared, stateless functions. Each one catches its own exceptions and signals failure through its
' return value rather than by throwing: an empty string, Nothing, or the code "2".
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Drawing
Imports System.Web
Imports ThoughtWorks.QRCode.Codec

Public Class Utils

    ''' <summary>
    ''' The currency code picks the word placed between the integer part and the cents. MXN gives
    ''' PESOS, EUR gives EUROS, and DLS or USD gives DOLARES. Any other or empty code falls back to
    ''' PESOS.
    ''' </summary>
    Public Shared Function totalALetrasCFDI(ByVal total As Double, ByVal tipoMoneda As String) As String
        Try
            Dim miNumalet As New Numalet
            Dim tipoMonedaLetra As String = ""
            Select Case tipoMoneda
                Case "MXN"
                    tipoMonedaLetra = "PESOS"
                Case "EUR"
                    tipoMonedaLetra = "EUROS"
                Case "DLS", "USD"
                    tipoMonedaLetra = "DOLARES"
                Case Else
                    tipoMonedaLetra = "PESOS"
            End Select
            miNumalet.CultureInfo = New System.Globalization.CultureInfo("es-MX")
            miNumalet.SeparadorDecimalSalida = tipoMonedaLetra
            miNumalet.LetraCapital = True
            ' The mask appends the raw currency code after the cents. For example, "USD" produces
            ' text ending in "/100 USD".
            miNumalet.MascaraSalidaDecimal = "00'/100' " + tipoMoneda
            miNumalet.Decimales = 2

            miNumalet.ApocoparUnoParteEntera = True
            Dim numeroALetras As String = miNumalet.ToCustomCardinal(total.ToString)
            ' The result is uppercased; any exception from the conversion returns an empty string.
            Return numeroALetras.ToUpper

        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Same conversion as totalALetrasCFDI, but the currency is always pesos and the text ends with
    ''' "M.N.".
    ''' </summary>
    Public Shared Function totalALetras(ByVal total As Double) As String
        Try
            Dim miNumalet As New Numalet
            miNumalet.CultureInfo = New System.Globalization.CultureInfo("es-MX")
            miNumalet.SeparadorDecimalSalida = "PESOS"
            miNumalet.LetraCapital = True
            miNumalet.MascaraSalidaDecimal = "00'/100' M.N."
            miNumalet.Decimales = 2

            miNumalet.ApocoparUnoParteEntera = True
            Dim numeroALetras As String = miNumalet.ToCustomCardinal(total.ToString)
            Return numeroALetras.ToUpper

        Catch ex As Exception
            Return ""
        End Try

    End Function
    Public Shared Function formaCBBParaCfdi(ByVal pRfcEmi As String, ByVal pRfcRecept As String, ByVal pTotal As Decimal, ByVal pUuid As String) As Byte()
        Try
            ' The total is padded to 10 integer digits and 6 decimals, so 1234.5 becomes
            ' "0000001234.500000".
            Dim estring As String = "?re=" & pRfcEmi & "&rr=" & pRfcRecept & "&tt=" & String.Format("{0:0000000000.000000}", pTotal) & "&id=" & pUuid

            Dim qrCodigo As New ThoughtWorks.QRCode.Codec.QRCodeEncoder
            Dim qrCodigoImagen As Image
            Dim qrCodigoBytes() As Byte = Nothing
            Dim ms As New IO.MemoryStream

            ' Byte mode, version 7, scale 4 and error correction level M are fixed for every code.
            ' The image is returned as JPEG bytes, or Nothing if anything fails.
            qrCodigo.QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
            qrCodigo.QRCodeScale = 4
            qrCodigo.QRCodeVersion = 7
            qrCodigo.QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.M

            qrCodigoImagen = qrCodigo.Encode(estring)
            qrCodigoImagen.Save(ms, Imaging.ImageFormat.Jpeg)

            qrCodigoBytes = ms.ToArray

            ms.Close()
            ms.Dispose()
            ms = Nothing

            qrCodigoImagen.Dispose()
            qrCodigoImagen = Nothing

            qrCodigo = Nothing
            estring = Nothing

            Return qrCodigoBytes

        Catch ex As Exception
            Return Nothing

        End Try
    End Function
    'pXml debe de contener el TimbreFiscaldigital
    Public Shared Function getCadenaOriginalFromCFDI(ByVal pXml As XmlNode, ByRef pResultMsg As String) As String
        ' The message is cleared first, so it reports only what happened in this call.
        pResultMsg = ""
        Try
            ' The XSLT is loaded from the application folder on every call. A missing file returns
            ' "2" with a message, so callers must tell "2", "" and a real chain apart.
            If File.Exists(System.Windows.Forms.Application.StartupPath & "\XsltSat\cadenaoriginal_TFD_1_0.xslt") Then
                Dim codificacion As Encoding = Encoding.UTF8
                Dim sw As New StringWriter()
                Dim xslTransform1 As New XslCompiledTransform()
                xslTransform1.Load(New XPathDocument(System.Windows.Forms.Application.StartupPath & "\XsltSat\cadenaoriginal_TFD_1_0.xslt"))
                xslTransform1.Transform(pXml, Nothing, sw)
                Return sw.ToString()
            Else
                pResultMsg = pResultMsg & "No se encontró el archivo de inicio del Xslt." & vbCrLf
                Return "2" '(sino existe el archivo de configuración para el inicio de lls Xslt devuelve este codigo 2)
            End If
        Catch ex As Exception
            ' On an exception the error text is appended to the message and an empty string is
            ' returned.
            pResultMsg = pResultMsg & "Error al formar la Cadena Original del Timbre: " & ex.Message & vbCrLf
            Return ""
        End Try
    End Function

End Class
