Imports System.IO
Imports System.Xml
Imports servConnBralador
Imports UtileriasBuzon

Public Class TimbradoFacturaTests

    ' Two concepts and an addenda that names where to copy the response: sealed, stored, stamped and
    ' filed under Entrada\RFC\serie\MMyyyy (XML with the TFD, PDF, the layout), the response TXT
    ' written; status A and the UUID in the database.
    <Fact>
    Public Sub FacturaDeDosConceptosSeTimbraYArchiva()
        EnServicio(AddressOf Caso)
    End Sub

    Private Shared Sub Caso()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon()
        Try
            Dim copias = b.Ruta("Copias")
            Dim layout = EscribeLayout(b.Ruta("Pendientes"), e, 2, addenda:="<Entrega RutaTxt=""" & copias & """/>")
            Dim args = PreparaCfdi(b, layout)
            Timbra(b, args)

            Dim id = CInt(args(3)), nombre = CStr(args(7))
            Assert.Equal("A", Columna(id, "Status"))
            Dim uuid = Convert.ToString(csConexionBD.escalar(Conexion, "SELECT UUID FROM timbre WHERE IdCFDFacturas = @id", "@id", id))
            Dim carpeta = b.Ruta("Entrada", e.Rfc, e.Serie, Date.Now.ToString("MMyyyy"))
            Dim xml As New XmlDocument
            xml.Load(Path.Combine(carpeta, "XML", nombre & ".xml"))
            Assert.Equal(uuid, CType(xml.GetElementsByTagName("tfd:TimbreFiscalDigital")(0), XmlElement).GetAttribute("UUID"))
            Assert.True(File.Exists(Path.Combine(carpeta, "PDF", nombre & ".pdf")))
            Assert.True(File.Exists(Path.Combine(carpeta, "TXT", Path.GetFileName(layout))))
            Assert.Equal(uuid, File.ReadAllLines(Path.Combine(b.Ruta("Entrada", "TXTRESPUESTA"), e.Serie & "_" & args(4).ToString() & "_R.txt"))(0))
            Assert.True(File.Exists(Path.Combine(copias, e.Serie & "_" & args(4).ToString() & "_R.txt")))
            ' A layout already in its mailbox, named by a path of another form, stays there.
            Dim parcial = b.Ruta("Entrada", "TXT_PARCIAL", "ya.txt")
            File.WriteAllText(parcial, "")
            b.Buzones.mueveLayoutABuzon(b.Ruta("Entrada", ".", "TXT_PARCIAL", "ya.txt"), csUtilsBuzones.tipoBuzon.Entrada, "", "", False, "", False, csUtilsBuzones.tipoArchivoEntrada.TxtParcial)
            Assert.True(File.Exists(parcial))
        Finally
            Limpia(e, b)
        End Try
    End Sub

    ' A concept with a withholding (06 RETENCION): the comprobante-level Retencion carries Impuesto and
    ' Importe only; the CFDI is sealed and stamped, with its withheld total.
    <Fact>
    Public Sub FacturaConRetencionSeSellaYTimbra()
        EnServicio(AddressOf CasoRetencion)
    End Sub

    Private Shared Sub CasoRetencion()
        ArrancaServidor()
        Dim e = RegistraEmisor(), b = AbreBuzon()
        Try
            Dim layout = EscribeLayout(b.Ruta("Pendientes"), e, 1)
            File.AppendAllText(layout, "06|RETENCION|001|Tasa|0.100000" & vbLf)
            Dim args = PreparaCfdi(b, layout)
            Timbra(b, args)
            Assert.Equal("A", Columna(CInt(args(3)), "Status"))
            Assert.Equal(10.05D, CDec(Columna(CInt(args(3)), "TotalImpuestosRetenidos")))
        Finally
            Limpia(e, b)
        End Try
    End Sub

End Class
