Imports System.IO
Imports System.Xml
Imports UtileriasBuzon

''' <summary>CFDI 3.2 layouts: built, sealed with the serie's CSD, valid and stored.</summary>
Public Class Version32Tests

    <Fact>
    Public Sub LayoutSeSellaValidaYGuarda()
        Dim rfc = RfcUnico(), dir = Path.Combine(Path.GetTempPath, rfc)
        Try
            Dim s = RegistraEmisor32(dir, rfc, "A")
            Dim layout = Path.Combine(dir, "fac1.txt")
            File.WriteAllText(layout, Layout32(rfc, s))
            Dim comp As New version3_2.Comprobante, msg = "", cont = True, addenda As XmlNode = Nothing, cadena = "", fb As WSFacturadorService.FacturadorBE = Nothing
            Dim conceptos As New List(Of conceptosBE), f(11) As Boolean
            Assert.True(csUtilsNOTACFDI.esNotaValidaVersion3_X(comp, layout, msg, cont, addenda, Conexion, New regimenBE With {.Regimen = "Regimen General"}, cadena, fb, conceptos, True,
                New Nomina.Nomina, New Detallista.detallista, "", f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(7), f(8), f(9), f(10), f(11), "1.0"), msg)
            Dim app = AppDomain.CurrentDomain.BaseDirectory
            Dim xml = ValidaLayout_GeneraXml.GeneraXML_Version3_X(msg, cadena, s, comp, 7, app & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", app & "\CFDI\Xsd\cfdv3_2.xsd",
                "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, False, "", False)
            Assert.True(xml IsNot Nothing, msg)
            Assert.StartsWith("||3.2|A|7|", cadena)
            Assert.Equal("140.36", xml.DocumentElement.GetAttribute("total"))
            Dim id = New csUtilsCFDxml().almacenaCFDIenBD(xml, msg, csUtilsCFDxml.tipoCFD.Factura_3_x, "FA", "fac1.txt", Conexion, "", app & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", conceptos, "")
            Assert.True(id > 0, msg)
            Assert.Equal(rfc & "_A7_" & Date.Now.ToString("yyyyMMdd") & "_FA", csUtilsCFD.formaNombreCFDI(layout, xml))
        Finally
            BorraContribuyente(rfc, dir)
        End Try
    End Sub
End Class
