Imports System.IO
Imports System.Text
Imports UtileriasBuzon

''' <summary>Retentions: built, sealed, stored and stamped by the retention stamping service (SIFEIRETENCIONES).</summary>
Public Class RetencionTests

    <Fact>
    Public Sub RetencionSeTimbraYGuardaSuTimbre()
        Dim rfc = RfcUnico(), dir = Path.Combine(Path.GetTempPath, rfc), app = AppDomain.CurrentDomain.BaseDirectory
        Try
            Dim s = RegistraEmisor32(dir, rfc, "R")
            Dim layout = Path.Combine(dir, "ret1.txt")
            File.WriteAllText(layout, LayoutRetencion(rfc, s))
            Dim ret As New Retenciones, msg = "", cadena = "", folio = ""
            Assert.True(csUtilsNOTACFDI.esNotaValidaRetencion(ret, layout, msg, cadena, True, folio), msg)
            Dim xml = ValidaLayout_GeneraXml.GeneraXML_Retencion(msg, cadena, 3, app & "\CFDI\XsltSat\Version3_2\retenciones.xslt", app & "\CFDI\Xsd\retencionpagov1.xsd",
                "", "", "", "", "", "", "", "", "", "", "", s, ret, folio, "")
            Assert.True(xml IsNot Nothing, msg)
            Dim id = New csUtilsCFDxml().almacenaRetencionenBD(xml, msg, "RE", "ret1.txt", Conexion, cadena, "", "R", 3)
            Assert.True(id > 0, msg)
            Dim ws As New WSBraladorRetencion.conectaWS(UrlSustituto("SIFEIRETENCIONES"))
            Dim r = ws.GetTimbre(rfc, "pass", msg, New MemoryStream(Encoding.UTF8.GetBytes(xml.OuterXml)), id & ".xml", "R", "equipo")
            Assert.True(r.IsTimbrado, r.CodigoError & " " & r.ErrorDetalle)
            Dim tfd = r.Xml.GetElementsByTagName("tfd:TimbreFiscalDigital")(0).OuterXml
            Dim utils As New csUtilsCFDI2
            Assert.True(utils.IsTimbreValido(tfd, app & "\CFDI\Xsd\TimbreFiscalDigital.xsd"))
            Assert.True(utils.validaCorrespondenciaSellosBD_XML_Timbre(tfd, r.Xml))
            Assert.True(utils.insertaTimbreEnBDRet(tfd, msg, id, r.Xml, Conexion), msg)
            ' the same retention again: already stamped, its stamp is recovered by the hash of its original chain
            Dim otra = ws.GetTimbre(rfc, "pass", msg, New MemoryStream(Encoding.UTF8.GetBytes(xml.OuterXml)), id & ".xml", "R", "equipo")
            Assert.Equal("307", otra.CodigoError)
            Assert.Equal(tfd, ws.GetXML(rfc, "pass", msg, BitConverter.ToString(Security.Cryptography.SHA1.Create.ComputeHash(Encoding.UTF8.GetBytes(cadena))).Replace("-", "").ToLower).Timbre)
        Finally
            BorraContribuyente(rfc, dir)
        End Try
    End Sub
End Class
