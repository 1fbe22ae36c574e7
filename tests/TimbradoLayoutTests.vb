Imports System.IO
Imports System.Xml
Imports UtileriasBuzon

Public Class TimbradoLayoutTests

    ' Building the CFDI 3.3 from its layout: amounts rounded as the configuration asks (banker's or
    ' away from zero), keys outside the SAT catalogues and stated totals that do not add up refused.
    <Fact>
    Public Sub RedondeoCatalogosYTotalesDelLayout()
        ' The issuer is never registered: its RFC and serie only feed the layout and the rfcBE and
        ' serieBE handed to generaCfdi3_3, and Carpeta is a fresh temporary folder deleted in
        ' Finally.
        Dim e As New Emisor With {.Rfc = RfcUnico(), .Carpeta = Path.Combine(Path.GetTempPath(), "layout33_" & Guid.NewGuid().ToString("N").Substring(0, 8))}
        Dim infoServ As New csInformacionServicio("", Conexion, "", connBralador.ConnString.getConnStringCatSAT(), "", "", "", "")
        ' Writes a fresh one-concept layout, lets cambio rewrite its text, and builds the CFDI
        ' with the rounding mode given; gives comp.Total, or -1 when generaCfdi3_3 refuses, with
        ' its reason left in msg.
        Dim total = Function(cambio As Func(Of String, String), redondeo As MidpointRounding, ByRef msg As String) As Decimal
                        Dim layout = EscribeLayout(e.Carpeta, e, 1)
                        File.WriteAllText(layout, cambio(File.ReadAllText(layout)))
                        Dim doc As XmlDocument = Nothing, comp As SAT2017.Version3_3.Comprobante = Nothing, addenda As XmlNode = Nothing
                        If Not csUtilsLayout.generaCfdi3_3(layout, doc, comp, msg, New csComprobanteInformacionAdicional, New rfcBE With {.Rfc = e.Rfc}, infoServ,
                                                           addenda, New regimenBE, Nothing, New serieBE With {.Serie = e.Serie}, redondeo) Then Return -1D
                        Return comp.Total
                    End Function
        Try
            Dim msg = ""
            Dim medio As Func(Of String, String) = Function(t) t.Replace("|100.50|", "|10.125|")
            ' One concept of 10.125 with IVA 16% adds to 11.745, a half cent, so the modes part:
            ' 11.75 away from zero, 11.74 to even.
            Assert.Equal(11.75D, total(medio, MidpointRounding.AwayFromZero, msg))
            Assert.Equal(11.74D, total(medio, MidpointRounding.ToEven, msg))
            Assert.Equal(-1D, total(Function(t) t.Replace("|G03|", "|G99|"), MidpointRounding.AwayFromZero, msg))
            Assert.Contains("UsoCFDI <G99> no está en el catálogo c_UsoCFDI", msg)
            ' A stated total of 116.00 against the calculated 100.50 × 1.16 = 116.58 must be
            ' refused.
            Assert.Equal(-1D, total(Function(t) t & "07|TOTALES|100.50|0|116.00" & vbLf, MidpointRounding.AwayFromZero, msg))
            Assert.Contains("no coinciden con los calculados (100.50|0.00|116.58)", msg)
        Finally
            Directory.Delete(e.Carpeta, True)
        End Try
    End Sub

End Class
