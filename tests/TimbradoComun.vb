Imports System.IO
Imports UtileriasBuzon

''' <summary>
''' Helpers of the CFDI 3.3 stamping tests: an issuer RFC and serie registered with a test CSD
''' (SeriesAyudas.Csd: openssl, RFC in the subject, key with password, in a temporary folder), and
''' 3.3 layouts for it.
''' </summary>
Public Module TimbradoComun

    Private ReadOnly azar As New Random()

    Public Class Emisor
        Public Rfc As String
        Public Serie As String = "T"
        Public Carpeta As String
    End Class

    ''' <summary>An RFC that fits the CFDI schema and no other test uses.</summary>
    Public Function RfcUnico() As String
        Const letras As String = "ABCDEFGHJKLMNPRSTUVWXYZ"
        Return String.Concat(Enumerable.Range(0, 3).Select(Function(i) letras(azar.Next(letras.Length)))) & "010101" &
               letras(azar.Next(letras.Length)) & azar.Next(10).ToString() & azar.Next(10).ToString()
    End Function

    ''' <summary>Registers an RFC (folios assigned by the service, response files) and its serie "T" with a new test CSD.</summary>
    Public Function RegistraEmisor() As Emisor
        Dim e As New Emisor With {.Rfc = RfcUnico()}
        e.Carpeta = Path.Combine(Path.GetTempPath(), "timbrado_" & e.Rfc)
        Directory.CreateDirectory(e.Carpeta)
        Contribuyente(e.Rfc, e.Serie, Csd(e.Rfc, "12345678a", e.Carpeta, "30001000000300023708"))
        Dim rfc = New rfcDAL().getRFCByRFC(e.Rfc, Conexion)
        rfc.CreaTxtResp = True
        Call New rfcDAL().modificaRfc(rfc, Conexion)
        Return e
    End Function

    ''' <summary>Deletes what the test left of the issuer: its CFDI, stamps, concepts, serie, RFC and CSD folder.</summary>
    Public Sub BorraEmisor(ByVal e As Emisor)
        Const suyos As String = "(SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont = @rfc)"
        For Each sentencia As String In {"DELETE FROM timbre WHERE IdCFDFacturas IN " & suyos, "DELETE FROM conceptos WHERE IdCFDFacturas IN " & suyos,
                         "DELETE FROM cfdfacturas WHERE RfcCont = @rfc"}
            csConexionBD.ejecuta(Conexion, sentencia, "@rfc", e.Rfc)
        Next
        BorraContribuyente(e.Rfc, e.Carpeta)
    End Sub

    ''' <summary>A 3.3 layout of an invoice for the issuer with the concepts given (each with IVA 16%), written in carpeta.</summary>
    Public Function EscribeLayout(ByVal carpeta As String, ByVal e As Emisor, ByVal conceptos As Integer, Optional ByVal fecha As Date = Nothing,
                                  Optional ByVal addenda As String = "") As String
        Dim lineas As New List(Of String) From {
            String.Format("01|FA|3.3|{0}||{1}|01|PUE||MXN||I|06600|||N", e.Serie, If(fecha = Nothing, Date.Now, fecha).ToString("yyyy-MM-ddTHH:mm:ss")),
            "02|EMISOR|" & e.Rfc & "|Emisor de prueba|601|Calle 1, Ciudad de México|",
            "03|RECEPTOR|XAXX010101000|Público en general|G03|||"}
        For i As Integer = 1 To conceptos
            lineas.Add(String.Format("04|CONCEPTO|84111506|SKU{0}|{0}|E48|Servicio|Servicio de prueba {0}|100.50|", i))
            lineas.Add("05|TRASLADO|002|Tasa|0.16")
        Next
        If addenda <> "" Then lineas.Add("08|ADDENDA|" & addenda)
        Directory.CreateDirectory(carpeta)
        Dim ruta = Path.Combine(carpeta, e.Rfc & "_" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt")
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

End Module
