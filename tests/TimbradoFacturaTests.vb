Imports System.IO
Imports System.Xml
Imports UtileriasBuzon

Public Class TimbradoFacturaTests

    ' A 3.3 layout of two concepts: built, folio assigned, sealed (valid against cfdv33.xsd), stored
    ' (status P), stamped by the stamping service and its TFD 1.1 stored.
    <Fact>
    Public Sub FacturaDeDosConceptosSeSellaGuardaYTimbra()
        ArrancaServidor()
        Dim e = RegistraEmisor()
        Try
        Dim app = AppDomain.CurrentDomain.BaseDirectory
        Dim infoServ As New csInformacionServicio("", Conexion, app, ConexionSAT, Path.Combine(app, "CFDI", "Xsd", "cfdv33.xsd"),
                                                  Path.Combine(app, "CFDI", "XsltSat", "3_3", "cadenaoriginal_3_3.xslt"), "", "1.0")
        Dim layout = EscribeLayout(e.Carpeta, e, 2)
        Dim serie = "", fecha = "", tipo = "", folio As Long = 0, msg = "", esGlobal As Boolean = True
        Dim rfc As rfcBE = Nothing, regimen As regimenBE = Nothing, serieBE As serieBE = Nothing
        Assert.True(csUtilsLayout.obtenInformacionDeLayout3_3(layout, serie, fecha, tipo, folio, rfc, regimen, serieBE, msg, infoServ, esGlobal, 10), msg)
        Assert.False(esGlobal)

        Dim doc As XmlDocument = Nothing, comp As SAT2017.Version3_3.Comprobante = Nothing, addenda As XmlNode = Nothing
        Dim info As New csComprobanteInformacionAdicional
        Assert.True(csUtilsLayout.generaCfdi3_3(layout, doc, comp, msg, info, rfc, infoServ, addenda, regimen, Nothing, serieBE, MidpointRounding.AwayFromZero), msg)
        Assert.Equal(349.74D, comp.Total)
        folio = serieBE.obtenFolioLocal(Conexion, "", msg)
        Assert.True(SAT2017.UtilsXml.actualizaAtributoEnCFDI(doc, "cfdi", "Comprobante", "Folio", folio.ToString()))
        Dim ret = SAT2017.UtilsXml.sellaComprobante33(doc, serieBE.rutaCert, serieBE.rutaKey, serieBE.pwd, False, infoServ.RutaXsdCfdi3_3, infoServ.RutaXsltCfdi3_3, "", comp)
        Assert.True(ret.EstaSellado, ret.ErrorDetalle)
        comp.Folio = folio.ToString()
        info.CadenaOriginal = ret.CadenaOriginal
        Dim id = New csUtilsCFDxml().almacenaCFDI33enBD(msg, Conexion, comp, info)
        Assert.True(id > 0, msg)

        Dim r = New WSBralador.conectaWS(Servidor & "SIFEISERVICE").GetTimbre(e.Rfc, "contrasena", msg, New MemoryStream(Text.Encoding.UTF8.GetBytes(ret.XML.OuterXml)),
                                                                           id & ".xml", serie, "", "")
        Assert.True(r.IsTimbrado, r.CodigoError & " " & r.ErrorDetalle)
        Assert.True(New csUtilsCFDI2().IsTimbreValido_11(r.Timbre, infoServ.RutaXsdTimbre))
        Assert.True(New csUtilsCFDI2().insertaTimbre11EnBD(r.Timbre, msg, id, r.Xml, Conexion), msg)
        Finally
            BorraEmisor(e)
        End Try
    End Sub

End Class
