Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports SAT2017.Version3_3

Namespace UtileriasBuzon
    ''' <summary>
    ''' El layout del CFDI 3.3 (el README lo describe para los usuarios): registros separados por "|",
    ''' el tipo de registro en el campo 0.
    ''' 01 encabezado: TipoDocto|3.3|Serie|Folio|Fecha|FormaPago|MetodoPago|CondicionesDePago|Moneda|TipoCambio|TipoDeComprobante|LugarExpedicion|MotivoDescuento|NumeroCuenta|UsaFTP
    ''' 02 EMISOR|Rfc|Nombre|RegimenFiscal|DomicilioFiscal|ExpedidoEn
    ''' 03 RECEPTOR|Rfc|Nombre|UsoCFDI|ResidenciaFiscal|NumRegIdTrib|Domicilio
    ''' 04 CONCEPTO|ClaveProdServ|NoIdentificacion|Cantidad|ClaveUnidad|Unidad|Descripcion|ValorUnitario|Descuento
    ''' 05 TRASLADO|Impuesto|TipoFactor|TasaOCuota, 06 RETENCION|Impuesto|TipoFactor|TasaOCuota (del concepto anterior)
    ''' 07 TOTALES|SubTotal|Descuento|Total (opcional: se comparan con los calculados)
    ''' 08 ADDENDA|&lt;xml de la addenda&gt; (opcional, uno o más)
    ''' </summary>
    Partial Public Class csUtilsLayout

        ''' <summary>
        ''' Every number and date is parsed with this shared culture, and it also formats the totals
        ''' comparison, so a layout reads the same whatever the machine's regional settings.
        ''' </summary>
        Private Shared ReadOnly invariante As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>
        ''' Reads every line of the layout as UTF-8 and splits it on '|'. Records with a single
        ''' field are dropped, so every kept record has a field 0 for the type lookups below.
        ''' </summary>
        Private Shared Function leeLayout(ByVal ruta As String) As List(Of String())
            Dim registros As New List(Of String())
            Using lector As New TextFieldParser(ruta, Text.Encoding.UTF8)
                lector.TextFieldType = FieldType.Delimited
                lector.SetDelimiters("|")
                While Not lector.EndOfData
                    Dim campos As String() = lector.ReadFields()
                    If campos IsNot Nothing AndAlso campos.Length > 1 Then registros.Add(campos)
                End While
            End Using
            Return registros
        End Function

        ''' <summary>
        ''' Returns field i trimmed, or an empty string when the record is Nothing or shorter than
        ''' i+1, so optional trailing fields can be left off a line.
        ''' </summary>
        Private Shared Function campo(ByVal registro As String(), ByVal i As Integer) As String
            If registro Is Nothing OrElse i >= registro.Length Then Return ""
            Return registro(i).Trim()
        End Function

        ''' <summary>
        ''' Returns the first record of the given type, or Nothing. Later records of the same type
        ''' are ignored; for example, a second 01 does not affect the header that is read.
        ''' </summary>
        Private Shared Function registro(ByVal registros As List(Of String()), ByVal tipo As String) As String()
            Return registros.FirstOrDefault(Function(r) r(0).Trim() = tipo)
        End Function

        ''' <summary>
        ''' Lee el encabezado del layout 3.3 y carga de la base el RFC emisor, su régimen y la serie.
        ''' esGlobalPorConceptos: el layout trae más conceptos que maxConceptosNormal.
        ''' </summary>
        Public Shared Function obtenInformacionDeLayout3_3(ByVal ruta As String, ByRef serie As String, ByRef fecha As String,
                                                           ByRef tipoDocto As String, ByRef folio As Long, ByRef rfc As rfcBE,
                                                           ByRef regimen As regimenBE, ByRef serieBE As serieBE, ByRef msg As String,
                                                           ByVal info As csInformacionServicio, ByRef esGlobalPorConceptos As Boolean,
                                                           ByVal maxConceptosNormal As Integer) As Boolean
            Try
                ' The whole layout is read here only to check the header, the emitter RFC, the
                ' folio and the serie, and to count concepts; generaCfdi3_3 reads the file again.
                Dim registros As List(Of String()) = leeLayout(ruta)
                Dim enc As String() = registro(registros, "01")
                Dim emisor As String() = registro(registros, "02")
                If enc Is Nothing OrElse emisor Is Nothing Then
                    msg = "El layout no trae el encabezado (01) o el emisor (02)"
                    Return False
                End If
                ' Field 1 is TipoDocto, uppercased before both the check and the ByRef result.
                ' Serie and fecha are returned as raw text, and fecha is not parsed.
                tipoDocto = campo(enc, 1).ToUpper()
                serie = campo(enc, 3)
                fecha = campo(enc, 5)
                ' A TipoDocto that maps to OTROS is rejected before any database lookup.
                If csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(tipoDocto) = Layout3_3.enTipoDocumento.OTROS Then
                    msg = "El tipo de documento <" & tipoDocto & "> no es válido"
                    Return False
                End If

                ' The RFC is field 2 of record 02, because field 1 holds the literal EMISOR.
                rfc = New rfcDAL().getRFCByRFC(campo(emisor, 2), info.ConexionBD)
                If rfc Is Nothing Then
                    msg = "El RFC emisor <" & campo(emisor, 2) & "> no está registrado"
                    Return False
                End If
                ' The folio must parse as a Long only when the RFC does not use series. Otherwise
                ' the ByRef folio keeps the caller's value.
                If Not rfc.Series Then
                    If Not Long.TryParse(campo(enc, 4), folio) Then
                        msg = "El folio <" & campo(enc, 4) & "> no es numérico"
                        Return False
                    End If
                End If

                ' The serie comes from header field 3 and may be empty. It is looked up for this
                ' RFC in every case, whether or not the RFC uses series.
                serieBE = New serieDAL().getSerieByName(info.ConexionBD, serie, rfc.Rfc, info.MySettingsRuta)
                If serieBE Is Nothing Then
                    msg = "La serie <" & serie & "> no está registrada para el RFC <" & rfc.Rfc & ">"
                    Return False
                End If
                regimen = New regimenDAL().getRegimenById(rfc.Regimen, info.ConexionBD)
                ' A missing régimen is not an error: an empty regimenBE is returned instead.
                If regimen Is Nothing Then regimen = New regimenBE

                ' Counts every 04 record in the file. With maxConceptosNormal set to 500, a layout
                ' with 501 concepts sets esGlobalPorConceptos and one with exactly 500 does not.
                esGlobalPorConceptos = registros.LongCount(Function(r) r(0).Trim() = "04") > maxConceptosNormal
                Return True
            Catch ex As Exception
                msg = "Error al leer el layout: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Arma el CFDI 3.3 sin sellar (el folio se pone después) con su objeto Comprobante, la addenda
        ''' y la información adicional; revisa las claves contra los catálogos del SAT (catalogossat) y
        ''' calcula importes, impuestos y totales con los decimales de la moneda y el redondeo dado.
        ''' El Facturador Web no interviene en el 3.3 (facturador se deja como llega).
        ''' </summary>
        Public Shared Function generaCfdi3_3(ByVal ruta As String, ByRef doc As XmlDocument, ByRef comp As Comprobante, ByRef msg As String,
                                             ByVal info As csComprobanteInformacionAdicional, ByVal rfc As rfcBE,
                                             ByVal infoServ As csInformacionServicio, ByRef addenda As XmlNode, ByVal regimen As regimenBE,
                                             ByRef facturador As WSFacturadorService.FacturadorBE, ByVal serie As serieBE, ByVal redondeo As MidpointRounding) As Boolean
            Try
                Dim registros As List(Of String()) = leeLayout(ruta)
                Dim enc As String() = registro(registros, "01")
                Dim emi As String() = registro(registros, "02")
                Dim rec As String() = registro(registros, "03")
                ' Records 01, 02 and 03 are required. Any exception in this method, including
                ' parse errors and unknown catalog keys, ends in a False return with its text in
                ' msg.
                If enc Is Nothing OrElse emi Is Nothing OrElse rec Is Nothing Then Throw New Exception("El layout debe traer los registros 01, 02 y 03")
                Dim catalogos As String = infoServ.ConexionBDCatalogosSAT

                Dim c As New Comprobante
                ' The serie is taken from the registered serieBE, not from the layout, and an
                ' empty serie is left as Nothing.
                c.Serie = If(serie.Serie = "", Nothing, serie.Serie)
                ' An empty folio becomes "0".
                c.Folio = If(campo(enc, 4) = "", "0", campo(enc, 4))
                ' An empty date takes the current local time. Otherwise the date is parsed with
                ' the invariant culture, independent of regional settings.
                c.Fecha = If(campo(enc, 5) = "", Date.Now, Date.Parse(campo(enc, 5), invariante))
                c.FormaPago = enCatalogo(catalogos, "c_FormaPago", campo(enc, 6), "FormaPago")
                c.MetodoPago = enCatalogo(catalogos, "c_MetodoPago", campo(enc, 7), "MetodoPago")
                c.CondicionesDePago = vacioANothing(campo(enc, 8))
                ' The currency defaults to MXN. Like every enCatalogo call, it is rejected when
                ' the key is not in its SAT catalog.
                c.Moneda = enCatalogo(catalogos, "c_Moneda", If(campo(enc, 9) = "", "MXN", campo(enc, 9)), "Moneda")
                ' TipoCambio is set, and flagged as specified, only when field 10 has a value.
                If campo(enc, 10) <> "" Then
                    c.TipoCambio = Decimal.Parse(campo(enc, 10), invariante)
                    c.TipoCambioSpecified = True
                End If
                ' An explicit field 11 wins. Otherwise the type is derived from TipoDocto: for
                ' example, CR gives E and anything unrecognised gives I. The key is then checked
                ' against c_TipoDeComprobante before it is parsed into the enum.
                Dim tipo As String = If(campo(enc, 11) = "", tipoDeComprobantePorDocto(campo(enc, 1)), campo(enc, 11).ToUpper())
                c.TipoDeComprobante = CType([Enum].Parse(GetType(c_TipoDeComprobante), enCatalogo(catalogos, "c_TipoDeComprobante", tipo, "TipoDeComprobante")), c_TipoDeComprobante)
                c.LugarExpedicion = campo(enc, 12)
                ' The currency's decimal places drive every rounding below through redondea. They
                ' are read only after Moneda has passed the catalog check.
                Dim decimales As Integer = CInt(csConexionBD.escalar(catalogos, "SELECT Decimales FROM c_Moneda WHERE Clave = @clave", "@clave", c.Moneda))

                Dim regimenFiscal As String = campo(emi, 4)
                ' An empty RegimenFiscal field falls back to the régimen stored for the RFC, which
                ' claveRegimen turns into a c_RegimenFiscal key.
                If regimenFiscal = "" Then regimenFiscal = claveRegimen(catalogos, regimen.Regimen)
                c.Emisor = New ComprobanteEmisor With {.Rfc = rfc.Rfc, .Nombre = vacioANothing(campo(emi, 3)),
                                                       .RegimenFiscal = enCatalogo(catalogos, "c_RegimenFiscal", regimenFiscal, "RegimenFiscal")}
                ' The receptor RFC is uppercased. Empty name, residence and tax-id fields become
                ' Nothing.
                c.Receptor = New ComprobanteReceptor With {.Rfc = campo(rec, 2).ToUpper(), .Nombre = vacioANothing(campo(rec, 3)),
                                                           .UsoCFDI = enCatalogo(catalogos, "c_UsoCFDI", campo(rec, 4), "UsoCFDI"),
                                                           .ResidenciaFiscal = vacioANothing(campo(rec, 5)), .NumRegIdTrib = vacioANothing(campo(rec, 6))}

                ' Rounds to the currency's decimals with the caller's midpoint rule, then adds a
                ' zero with that scale so the Decimal keeps its trailing zeros. With 2 decimals, 5
                ' becomes 5.00, and 100.005 becomes 100.00 under ToEven or 100.01 under
                ' AwayFromZero.
                Dim redondea As Func(Of Decimal, Decimal) = Function(v) Math.Round(v, decimales, redondeo) + New Decimal(0, 0, 0, False, CByte(decimales))
                Dim concepto As ComprobanteConcepto = Nothing
                Dim addendas As New Text.StringBuilder
                Dim totales As String() = Nothing
                ' Records are handled in file order, so each 05 or 06 record attaches to the
                ' nearest preceding 04. Records 01 to 03 and unknown types fall through the
                ' Select.
                For Each r As String() In registros
                    Select Case r(0).Trim()
                        Case "04"
                            concepto = New ComprobanteConcepto With {
                                .ClaveProdServ = enCatalogo(catalogos, "c_ClaveProdServ", campo(r, 2), "ClaveProdServ"),
                                .NoIdentificacion = vacioANothing(campo(r, 3)),
                                .Cantidad = Decimal.Parse(campo(r, 4), invariante),
                                .ClaveUnidad = enCatalogo(catalogos, "c_ClaveUnidad", campo(r, 5), "ClaveUnidad"),
                                .Unidad = vacioANothing(campo(r, 6)), .Descripcion = campo(r, 7),
                                .ValorUnitario = Decimal.Parse(campo(r, 8), invariante)}
                            ' Importe is the rounded product; ValorUnitario keeps the precision
                            ' given in the layout.
                            concepto.Importe = redondea(concepto.Cantidad * concepto.ValorUnitario)
                            ' A discount is recorded only when field 9 is present and non-zero, so
                            ' 0 or 0.00 leaves Descuento unspecified at its default of zero.
                            If campo(r, 9) <> "" AndAlso Decimal.Parse(campo(r, 9), invariante) <> 0 Then
                                concepto.Descuento = redondea(Decimal.Parse(campo(r, 9), invariante))
                                concepto.DescuentoSpecified = True
                            End If
                            c.Conceptos.Add(concepto)
                        Case "05", "06"
                            ' A tax record that comes before any 04 is an error. The Impuestos
                            ' container and each of its lists are created on first use.
                            If concepto Is Nothing Then Throw New Exception("Impuesto sin concepto en el layout")
                            If concepto.Impuestos Is Nothing Then concepto.Impuestos = New ComprobanteConceptoImpuestos
                            ' The tax base is the concept's Importe minus its Descuento. For
                            ' example, 100.00 - 10.00 = 90.00, which at a rate of 0.16 gives an
                            ' Importe of 14.40.
                            Dim imp As New Impuesto With {.Base = concepto.Importe - concepto.Descuento, .BaseSpecified = True,
                                                          .Clave = enCatalogo(catalogos, "c_Impuesto", campo(r, 2), "Impuesto"),
                                                          .TipoFactor = enCatalogo(catalogos, "c_TipoFactor", campo(r, 3), "TipoFactor")}
                            ' For Exento, no rate or amount is parsed or flagged. calculaTotales
                            ' relies on the missing ImporteSpecified to leave exempt traslados out
                            ' of the totals.
                            If imp.TipoFactor <> "Exento" Then
                                ' The rate is rounded to six decimals before it multiplies the
                                ' base.
                                imp.TasaOCuota = Math.Round(Decimal.Parse(campo(r, 4), invariante), 6) + 0.000000D
                                imp.Importe = redondea(imp.Base * imp.TasaOCuota)
                                imp.TasaOCuotaSpecified = True
                                imp.ImporteSpecified = True
                            End If
                            If r(0).Trim() = "05" Then
                                If concepto.Impuestos.Traslados Is Nothing Then concepto.Impuestos.Traslados = New List(Of Impuesto)
                                concepto.Impuestos.Traslados.Add(imp)
                            Else
                                If concepto.Impuestos.Retenciones Is Nothing Then concepto.Impuestos.Retenciones = New List(Of Impuesto)
                                concepto.Impuestos.Retenciones.Add(imp)
                            End If
                        Case "07"
                            totales = r
                        Case "08"
                            ' Field 1 (ADDENDA) is dropped and the remaining fields are rejoined
                            ' with '|', so XML that contains the separator survives. Several 08
                            ' records are concatenated into one text.
                            addendas.Append(String.Join("|", r.Skip(2)))
                    End Select
                Next
                If c.Conceptos.Count = 0 Then Throw New Exception("El layout no trae conceptos (04)")
                calculaTotales(c, redondea)
                If totales IsNot Nothing Then
                    ' The optional 07 record is checked by passing both sides through redondea and
                    ' comparing the text. With two decimals, 07|TOTALES|100|0|116 becomes
                    ' 100.00|0.00|116.00 and must equal the computed values exactly; an empty
                    ' field counts as 0.
                    Dim esperado As String = String.Format(invariante, "{0}|{1}|{2}", c.SubTotal, c.Descuento, c.Total)
                    Dim dado As String = String.Format(invariante, "{0}|{1}|{2}", redondea(Decimal.Parse(If(campo(totales, 2) = "", "0", campo(totales, 2)), invariante)),
                                                       redondea(Decimal.Parse(If(campo(totales, 3) = "", "0", campo(totales, 3)), invariante)),
                                                       redondea(Decimal.Parse(If(campo(totales, 4) = "", "0", campo(totales, 4)), invariante)))
                    If esperado <> dado Then Throw New Exception("Los totales del layout (SubTotal|Descuento|Total " & dado & ") no coinciden con los calculados (" & esperado & ")")
                End If

                ' The XML is built from the finished Comprobante. The addenda is then added as a
                ' cfdi:Addenda child of the root, and InnerXml throws on malformed addenda text.
                doc = c.ToXmlDocument()
                If addendas.Length > 0 Then
                    addenda = doc.CreateElement("cfdi", "Addenda", Comprobante.NamespaceCfdi)
                    addenda.InnerXml = addendas.ToString()
                    doc.DocumentElement.AppendChild(addenda)
                End If
                ' comp is assigned only after the XML is built, and the info fields below are
                ' written only on the success path.
                comp = c

                info.NombreLayout = Path.GetFileName(ruta)
                info.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(campo(enc, 1))
                info.MotivoDescuento = campo(enc, 13)
                info.NumeroCuenta = campo(enc, 14)
                ' UsaFTP is True only for an S in field 15, in either case.
                info.UsaFTP = campo(enc, 15).ToUpper() = "S"
                info.EmisorDomicilioFiscal = campo(emi, 5)
                info.EmisorExpedidoEn = campo(emi, 6)
                info.ReceptorDomicilio = campo(rec, 7)
                info.CantidadConceptos = c.Conceptos.Count
                Return True
            Catch ex As Exception
                msg = "Error al generar el CFDI 3.3 del layout: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Sums the concept amounts into the Comprobante and builds its comprobante-level tax
        ''' lists. SubTotal and Descuento are added onto their current values, so this must run once
        ''' on a freshly built Comprobante.
        ''' </summary>
        Private Shared Sub calculaTotales(ByVal c As Comprobante, ByVal redondea As Func(Of Decimal, Decimal))
            Dim traslados As New List(Of Impuesto)
            Dim retenciones As New List(Of Impuesto)
            For Each con As ComprobanteConcepto In c.Conceptos
                c.SubTotal += con.Importe
                c.Descuento += con.Descuento
                ' A concept with no Impuestos still adds its Importe and Descuento.
                If con.Impuestos Is Nothing Then Continue For
                For Each t As Impuesto In If(con.Impuestos.Traslados, New List(Of Impuesto))
                    If Not t.ImporteSpecified Then Continue For
                    ' Traslados are grouped by Clave, TipoFactor and TasaOCuota. Two IVA 002 lines
                    ' at rate 0.16, of 14.40 and 1.60, become one traslado of 16.00, while a 0.08
                    ' rate forms its own group.
                    Dim g As Impuesto = traslados.FirstOrDefault(Function(x) x.Clave = t.Clave AndAlso x.TipoFactor = t.TipoFactor AndAlso x.TasaOCuota = t.TasaOCuota)
                    If g Is Nothing Then
                        g = New Impuesto With {.Clave = t.Clave, .TipoFactor = t.TipoFactor, .TasaOCuota = t.TasaOCuota, .TasaOCuotaSpecified = True, .ImporteSpecified = True}
                        traslados.Add(g)
                    End If
                    g.Importe += t.Importe
                Next
                For Each t As Impuesto In If(con.Impuestos.Retenciones, New List(Of Impuesto))
                    ' Retentions are grouped by Clave alone, and the group carries no TipoFactor
                    ' or rate, so two retentions with the same Clave at different rates merge into
                    ' one.
                    Dim g As Impuesto = retenciones.FirstOrDefault(Function(x) x.Clave = t.Clave)
                    If g Is Nothing Then
                        g = New Impuesto With {.Clave = t.Clave, .ImporteSpecified = True}
                        retenciones.Add(g)
                    End If
                    g.Importe += t.Importe
                Next
            Next
            ' Rounding is applied to the sums; each concept amount and tax amount was already
            ' rounded when it was created.
            c.SubTotal = redondea(c.SubTotal)
            c.Descuento = redondea(c.Descuento)
            c.DescuentoSpecified = c.Descuento <> 0
            Dim trasladados As Decimal = redondea(traslados.Sum(Function(x) x.Importe))
            Dim retenidos As Decimal = redondea(retenciones.Sum(Function(x) x.Importe))
            ' The comprobante-level Impuestos node is created only when a traslado group or a
            ' retention group exists, and each total is flagged only for the list that is present.
            If traslados.Count > 0 OrElse retenciones.Count > 0 Then
                c.Impuestos = New ComprobanteImpuestos
                If traslados.Count > 0 Then
                    c.Impuestos.Traslados = traslados
                    c.Impuestos.TotalImpuestosTrasladados = trasladados
                    c.Impuestos.TotalImpuestosTrasladadosSpecified = True
                End If
                If retenciones.Count > 0 Then
                    c.Impuestos.Retenciones = retenciones
                    c.Impuestos.TotalImpuestosRetenidos = retenidos
                    c.Impuestos.TotalImpuestosRetenidosSpecified = True
                End If
            End If
            ' For example, 100.00 - 10.00 + 14.40 - 0 = 104.40.
            c.Total = redondea(c.SubTotal - c.Descuento + trasladados - retenidos)
        End Sub

        ''' <summary>La clave si está en el catálogo del SAT; si no, una excepción que la nombra.</summary>
        Private Shared Function enCatalogo(ByVal conexion As String, ByVal catalogo As String, ByVal clave As String, ByVal atributo As String) As String
            ' An empty key returns Nothing without a lookup, so the attribute stays unset.
            If clave = "" Then Return Nothing
            ' The catalog name is part of the SQL text and the key is a parameter. No returned row
            ' raises the error that names the attribute, the key and the catalog.
            If csConexionBD.escalar(conexion, "SELECT Clave FROM " & catalogo & " WHERE Clave = @clave", "@clave", clave) Is Nothing Then
                Throw New Exception(String.Format("{0} <{1}> no está en el catálogo {2} del SAT", atributo, clave, catalogo))
            End If
            Return clave
        End Function

        ''' <summary>Clave c_RegimenFiscal del régimen del RFC (guardado como clave o como descripción).</summary>
        Private Shared Function claveRegimen(ByVal conexion As String, ByVal regimen As String) As String
            ' A value whose first three characters are numeric is taken as the key, so "601
            ' General" gives "601". Otherwise the trimmed text is looked up as a c_RegimenFiscal
            ' description, and no match gives an empty string.
            If regimen.Length >= 3 AndAlso IsNumeric(regimen.Substring(0, 3)) Then Return regimen.Substring(0, 3)
            Return If(CStr(csConexionBD.escalar(conexion, "SELECT Clave FROM c_RegimenFiscal WHERE Descripcion = @desc", "@desc", regimen.Trim())), "")
        End Function

        Private Shared Function tipoDeComprobantePorDocto(ByVal tipoDocto As String) As String
            ' The comparison ignores case. Anything not listed, including an empty TipoDocto,
            ' gives I.
            Select Case tipoDocto.ToUpper()
                Case "CR" : Return "E"
                Case "CP" : Return "T"
                Case "RN" : Return "N"
                Case "PA" : Return "P"
                Case Else : Return "I"
            End Select
        End Function

        Private Shared Function vacioANothing(ByVal valor As String) As String
            Return If(valor = "", Nothing, valor)
        End Function

    End Class
End Namespace
