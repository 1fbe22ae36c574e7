Imports System.Globalization
Imports System.Text
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports WSFacturadorService

Namespace UtileriasBuzon
    ''' <summary>
    ''' Lee y valida los layouts de CFDI 3.2 y de retenciones (formato en el README, "Layout CFDI
    ''' 3.2" y "Layout de retenciones"). Los complementos que el layout no trae dejan sus banderas
    ''' en False.
    ''' </summary>
    Partial Public Class csUtilsNOTACFDI

        ''' <summary>
        ''' Llena el comprobante 3.2, los conceptos, la addenda (un cfdi:Addenda, vacío si el layout no
        ''' trae) y, si el layout trae el registro 06, los datos del Facturador Web. False con el
        ''' motivo en msg.
        ''' </summary>
        Public Shared Function esNotaValidaVersion3_X(ByRef comprobante As version3_2.Comprobante, ByVal ruta As String, ByRef msg As String, ByRef continua As Boolean,
                                                      ByRef addenda As XmlNode, ByVal conexion As String, ByVal regimen As regimenBE, ByRef cadenaOriginal As String,
                                                      ByRef facturador As FacturadorBE, ByRef conceptos As List(Of conceptosBE), ByVal utf8 As Boolean,
                                                      ByRef nomina As Nomina.Nomina, ByRef detallista As Detallista.detallista, ByRef nombreLayoutWeb As String,
                                                      ByRef esPedidoTelnevex As Boolean, ByRef esImpLocal As Boolean, ByRef esIEDU As Boolean, ByRef esNomina As Boolean,
                                                      ByRef esDetallista As Boolean, ByRef esTerceros As Boolean, ByRef esVentaVehiculos As Boolean, ByRef esIne10 As Boolean,
                                                      ByRef esCCE10 As Boolean, ByRef esIne11 As Boolean, ByRef esNomina12 As Boolean, ByRef esCCE11 As Boolean,
                                                      ByVal versionServicio As String) As Boolean
            ' All fields are filled through c. Tax lines are gathered in local lists and attached
            ' only after every record is read, because the totals are their sums.
            Dim c As version3_2.Comprobante = comprobante
            Dim textoAddenda As New StringBuilder
            Dim traslados As New List(Of version3_2.Traslado), retenciones As New List(Of version3_2.Retencion)
            continua = True
            Try
                ' The whole file is read first. The first field of each record is its type, and
                ' records may come in any order, but each 01 sets the header again.
                For Each r As String() In registros(ruta, utf8)
                    Select Case r(0)
                        Case "01"
                            ' Record 01 must have exactly 67 or 69 fields. Field 28 must say
                            ' RECEPTOR, which splits the emitter block (17 to 27) from the
                            ' receptor block (29 to 39).
                            If r.Length <> 67 AndAlso r.Length <> 69 Then Throw New Exception("El registro 01 debe tener 67 o 69 campos y tiene " & r.Length & ".")
                            If r(28).Trim.ToUpper <> "RECEPTOR" Then Throw New Exception("El registro 01 no contiene el indicador RECEPTOR en el campo 28.")
                            c.serie = nulo(r(3))
                            ' An empty date becomes the current local time in the same format,
                            ' with no offset.
                            c.fecha = If(r(5).Trim = "", Date.Now.ToString("yyyy-MM-ddTHH:mm:ss"), r(5).Trim)
                            c.formaDePago = If(r(7).Trim = "", "PAGO EN UNA SOLA EXHIBICION", r(7).Trim)
                            c.condicionesDePago = nulo(r(8))
                            c.metodoDePago = requerido(r(9), "metodoDePago")
                            c.LugarExpedicion = requerido(r(10), "LugarExpedicion")
                            c.NumCtaPago = nulo(r(11))
                            c.Moneda = nulo(r(12))
                            c.TipoCambio = nulo(r(13))
                            ' Without an explicit type, document types CR and ND (field 1, in any
                            ' case) give "egreso" and everything else gives "ingreso". For
                            ' example, "cr" with an empty field 14 gives "egreso". A given value
                            ' is only lowercased.
                            c.tipoDeComprobante = If(r(14).Trim = "", If({"CR", "ND"}.Contains(r(1).Trim.ToUpper), "egreso", "ingreso"), r(14).Trim.ToLower)
                            ' descuento and motivoDescuento are read only when field 15 has text.
                            ' The Specified flag is what makes the serializer write descuento.
                            If r(15).Trim <> "" Then
                                c.descuento = numero(r(15), "descuento")
                                c.descuentoSpecified = True
                                c.motivoDescuento = nulo(r(40))
                            End If
                            c.Emisor.rfc = requerido(r(17), "rfc del Emisor")
                            c.Emisor.nombre = nulo(r(18))
                            c.Emisor.DomicilioFiscal = domicilio(r, 19)
                            ' The regime comes from the regimen parameter, not from the layout.
                            ' With no regimen, requerido gets "" and the rules of
                            ' escribeAtributoConReglasA20CFDI decide the outcome.
                            c.Emisor.RegimenFiscal.Add(New version3_2.RegimenFiscal With {.Regimen = requerido(If(regimen Is Nothing, "", regimen.Regimen), "Regimen del Emisor")})
                            c.Receptor.rfc = requerido(r(29), "rfc del Receptor")
                            c.Receptor.nombre = nulo(r(30))
                            c.Receptor.Domicilio = domicilio(r, 31)
                        Case "02"
                            campos(r, 6, "02")
                            Dim concepto As New version3_2.ComprobanteConcepto With {.cantidad = numero(r(1), "cantidad"), .unidad = requerido(r(2), "unidad"),
                                .noIdentificacion = nulo(r(3)), .descripcion = requerido(r(4), "descripcion"), .valorUnitario = numero(r(5), "valorUnitario")}
                            ' importe is always computed, never read. 3 × 1.235 = 3.705 rounds
                            ' away from zero to 3.71.
                            concepto.importe = Math.Round(concepto.cantidad * concepto.valorUnitario, 2, MidpointRounding.AwayFromZero)
                            c.Conceptos.Add(concepto)
                            ' conceptos must be a list on entry, since Nothing makes Add throw and
                            ' the function returns False. Its items are what almacenaCFDIenBD
                            ' writes to the conceptos table.
                            conceptos.Add(New conceptosBE With {.Cantidad = concepto.cantidad, .Unidad = concepto.unidad, .Descripcion = concepto.descripcion,
                                                                .ValorUnitario = concepto.valorUnitario, .Importe = concepto.importe})
                        Case "03"
                            campos(r, 4, "03")
                            traslados.Add(New version3_2.Traslado With {.impuesto = requerido(r(1), "impuesto").ToUpper, .tasa = numero(r(2), "tasa"), .importe = numero(r(3), "importe")})
                        Case "04"
                            campos(r, 3, "04")
                            retenciones.Add(New version3_2.Retencion With {.impuesto = requerido(r(1), "impuesto").ToUpper, .importe = numero(r(2), "importe")})
                        Case "05"
                            ' The fields after the type are joined again with "|", so addenda XML
                            ' that contains pipes survives the split. Successive 05 records are
                            ' concatenated with no separator.
                            textoAddenda.Append(String.Join("|", r.Skip(1)))
                        Case "06"
                            ' Only an "S" in field 1, in any case, sets facturaInmediato. The
                            ' layout's file name is kept as nombreLayoutWeb.
                            facturador = New FacturadorBE With {.facturaInmediato = r.Length > 1 AndAlso r(1).Trim.ToUpper = "S"}
                            nombreLayoutWeb = IO.Path.GetFileName(ruta)
                        Case Else
                            Throw New Exception("Tipo de registro desconocido: " & r(0))
                    End Select
                Next
                ' A Nothing emitter RFC is taken to mean no 01 record was parsed.
                If c.Emisor.rfc Is Nothing Then Throw New Exception("El layout no contiene el registro 01.")
                If c.Conceptos.Count = 0 Then Throw New Exception("El layout no contiene conceptos (registro 02).")
                c.subTotal = c.Conceptos.Sum(Function(x) x.importe)
                If traslados.Count > 0 Then
                    c.Impuestos.Traslados = traslados
                    c.Impuestos.totalImpuestosTrasladados = traslados.Sum(Function(x) x.importe)
                    c.Impuestos.totalImpuestosTrasladadosSpecified = True
                End If
                If retenciones.Count > 0 Then
                    c.Impuestos.Retenciones = retenciones
                    c.Impuestos.totalImpuestosRetenidos = retenciones.Sum(Function(x) x.importe)
                    c.Impuestos.totalImpuestosRetenidosSpecified = True
                End If
                ' For example, subTotal 100, descuento 10, a 16.00 transfer and a 4.00 withholding
                ' give 100 − 10 + 16 − 4 = 102.
                c.total = c.subTotal - c.descuento + c.Impuestos.totalImpuestosTrasladados - c.Impuestos.totalImpuestosRetenidos
                Dim doc As New XmlDocument
                ' The wrapper declares the cfdi namespace so the concatenated text parses as one
                ' element. With no 05 records it stays empty, and integraAddenda skips an addenda
                ' with no children. Malformed addenda text throws, and the function returns False.
                doc.LoadXml("<cfdi:Addenda xmlns:cfdi=""" & version3_2.Comprobante.Ns & """>" & textoAddenda.ToString & "</cfdi:Addenda>")
                addenda = doc.DocumentElement
                Return True
            Catch ex As Exception
                msg = "El layout no es válido: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Llena la retención desde su layout; folio regresa el folio del encabezado (campo 5). False
        ''' con el motivo en msg.
        ''' </summary>
        Public Shared Function esNotaValidaRetencion(ByRef ret As Retenciones, ByVal ruta As String, ByRef msg As String, ByRef cadenaOriginal As String,
                                                     ByVal utf8 As Boolean, ByRef folio As String) As Boolean
            Try
                For Each r As String() In registros(ruta, utf8)
                    Select Case r(0)
                        Case "01"
                            ' The folio in field 5 is returned through folio and is not set on
                            ' ret. The caller supplies it, or the serie taken from the layout,
                            ' when storing the record.
                            campos(r, 12, "01")
                            ret.FechaExp = nulo(r(3))
                            folio = r(5).Trim
                            ret.CveRetenc = requerido(r(7), "CveRetenc")
                            ret.DescRetenc = nulo(r(8))
                            ' numero parses the month and year fields as decimals, then CInt
                            ' rounds them, e.g. "12.0" gives 12.
                            ret.Periodo = New RetencionesPeriodo With {.MesIni = CInt(numero(r(9), "MesIni")), .MesFin = CInt(numero(r(10), "MesFin")), .Ejerc = CInt(numero(r(11), "Ejerc"))}
                        Case "02"
                            campos(r, 5, "02")
                            ret.Emisor = New RetencionesEmisor With {.RFCEmisor = requerido(r(2), "RFCEmisor"), .NomDenRazSocE = nulo(r(3)), .CURPE = nulo(r(4))}
                        Case "03"
                            campos(r, 6, "03")
                            If r(1).Trim.ToUpper <> "RECEPTOR" Then Throw New Exception("El registro 03 no contiene el indicador RECEPTOR.")
                            ret.Receptor = New RetencionesReceptor With {.Nacionalidad = requerido(r(2), "Nacionalidad")}
                            ' The comparison is case-sensitive. Only "Extranjero" takes the
                            ' foreign branch, which requires the name. Any other value,
                            ' "extranjero" included, takes the national branch, which requires
                            ' RFCRecep.
                            If ret.Receptor.Nacionalidad = "Extranjero" Then
                                ret.Receptor.Extranjero = New RetencionesReceptorExtranjero With {.NumRegIdTrib = nulo(r(3)), .NomDenRazSocR = requerido(r(4), "NomDenRazSocR")}
                            Else
                                ret.Receptor.Nacional = New RetencionesReceptorNacional With {.RFCRecep = requerido(r(3), "RFCRecep"), .NomDenRazSocR = nulo(r(4)), .CURPR = nulo(r(5))}
                            End If
                        Case "04"
                            campos(r, 4, "04")
                            ret.Totales.montoTotOperacion = numero(r(1), "montoTotOperacion")
                            ret.Totales.montoTotGrav = numero(r(2), "montoTotGrav")
                            ret.Totales.montoTotExent = numero(r(3), "montoTotExent")
                        Case "05"
                            campos(r, 5, "05")
                            ' An empty BaseRet stores 0 with BaseRetSpecified False, so the
                            ' serializer leaves the attribute out.
                            ret.Totales.ImpRetenidos.Add(New RetencionesImpRetenidos With {.BaseRet = If(r(1).Trim = "", 0D, numero(r(1), "BaseRet")), .BaseRetSpecified = r(1).Trim <> "",
                                .Impuesto = nulo(r(2)), .montoRet = numero(r(3), "montoRet"), .TipoPagoRet = requerido(r(4), "TipoPagoRet")})
                        Case Else
                            Throw New Exception("Tipo de registro desconocido: " & r(0))
                    End Select
                Next
                ' These nulls show which of records 01, 02 or 03 never appeared. 04 and 05 are
                ' optional.
                If ret.CveRetenc Is Nothing OrElse ret.Emisor.RFCEmisor Is Nothing OrElse ret.Receptor.Nacionalidad Is Nothing Then
                    Throw New Exception("Faltan los registros 01, 02 o 03.")
                End If
                ' The withheld total is always the sum of the 05 records: 100 and 50 give 150, and
                ' no 05 records give 0.
                ret.Totales.montoTotRet = ret.Totales.ImpRetenidos.Sum(Function(x) x.montoRet)
                Return True
            Catch ex As Exception
                msg = "El layout de retención no es válido: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Los registros del layout (campos separados por "|"), sin renglones vacíos.</summary>
        Private Shared Function registros(ByVal ruta As String, ByVal utf8 As Boolean) As List(Of String())
            Dim lista As New List(Of String())
            ' Without the utf8 flag, Codificar.DetectEncoding chooses the encoding.
            Using lector As New TextFieldParser(ruta, If(utf8, Encoding.UTF8, Codificar.DetectEncoding(ruta)))
                lector.TextFieldType = FieldType.Delimited
                lector.SetDelimiters("|")
                While Not lector.EndOfData
                    Dim r As String() = lector.ReadFields()
                    ' Whitespace-only lines, read as one blank field, are dropped, so r(0) always
                    ' exists for the Select Case.
                    If r IsNot Nothing AndAlso r.Length > 0 AndAlso Not (r.Length = 1 AndAlso r(0).Trim = "") Then lista.Add(r)
                End While
            End Using
            Return lista
        End Function

        ''' <summary>
        ''' Only a minimum is checked here, so extra trailing fields are allowed. Record 01 of the
        ''' CFDI layout is the one exact count.
        ''' </summary>
        Private Shared Sub campos(ByVal r As String(), ByVal minimo As Integer, ByVal tipo As String)
            If r.Length < minimo Then Throw New Exception("El registro " & tipo & " debe tener " & minimo & " campos y tiene " & r.Length & ".")
        End Sub

        ''' <summary>
        ''' An empty result becomes Nothing, so the serializer writes no optional attribute instead
        ''' of an empty one.
        ''' </summary>
        Private Shared Function nulo(ByVal s As String) As String
            s = csUtilsCFD.escribeAtributoConReglasA20CFDI("", s, False)
            Return If(s = "", Nothing, s)
        End Function

        Private Shared Function requerido(ByVal s As String, ByVal nombre As String) As String
            Return csUtilsCFD.escribeAtributoConReglasA20CFDI(nombre, s, True)
        End Function

        ''' <summary>
        ''' Uses the invariant culture with NumberStyles.Number: "." is the decimal mark, a comma is
        ''' a thousands separator and a sign is allowed. "1,234.50" gives 1234.50, and text throws
        ''' with the field name.
        ''' </summary>
        Private Shared Function numero(ByVal s As String, ByVal nombre As String) As Decimal
            Dim d As Decimal
            If Not Decimal.TryParse(s.Trim, NumberStyles.Number, CultureInfo.InvariantCulture, d) Then
                Throw New Exception("El campo " & nombre & " debe ser numérico: '" & s & "'.")
            End If
            Return d
        End Function

        ''' <summary>Domicilio de los 9 campos desde i (calle ... codigoPostal); Nothing si vienen vacíos.</summary>
        Private Shared Function domicilio(ByVal r As String(), ByVal i As Integer) As version3_2.Domicilio
            ' All nine empty fields, calle through codigoPostal, give Nothing and no address
            ' element. Once any one is filled, pais becomes required, e.g. a lone codigoPostal
            ' still sends pais through requerido.
            If r.Skip(i).Take(9).All(Function(x) x.Trim = "") Then Return Nothing
            Return New version3_2.Domicilio With {.calle = nulo(r(i)), .noExterior = nulo(r(i + 1)), .noInterior = nulo(r(i + 2)), .colonia = nulo(r(i + 3)),
                .localidad = nulo(r(i + 4)), .municipio = nulo(r(i + 5)), .estado = nulo(r(i + 6)), .pais = requerido(r(i + 7), "pais"), .codigoPostal = nulo(r(i + 8))}
        End Function
    End Class
End Namespace
