Imports SAT2017.Version3_3

Namespace UtileriasBuzon
    ''' <summary>Almacenamiento del CFDI 3.3 en cfdfacturas/conceptos y los cambios de status y código de error.</summary>
    Partial Public Class csUtilsCFDxml

        ''' <summary>Guarda el CFDI 3.3 sellado (status P) con sus conceptos; el id nuevo, 0 si falla (motivo en msg).</summary>
        Public Function almacenaCFDI33enBD(ByRef msg As String, ByVal conexion As String, ByVal comp As Comprobante,
                                           ByVal info As csComprobanteInformacionAdicional) As Integer
            ' Any exception in the reads or inserts below is caught, including CLng on a
            ' non-numeric folio, and becomes a 0 return with the exception text in msg.
            Try
                ' The three tax values stay 0 when the comprobante has no Impuestos node.
                Dim traslados As Decimal = 0, retenidos As Decimal = 0, tasaIva As Decimal = 0
                If comp.Impuestos IsNot Nothing Then
                    traslados = comp.Impuestos.TotalImpuestosTrasladados
                    retenidos = comp.Impuestos.TotalImpuestosRetenidos
                    ' The stored IVA rate is the TasaOCuota of the first comprobante-level
                    ' traslado with clave 002. A null Traslados list is read as empty, so a
                    ' comprobante with only retentions stores 0.
                    Dim iva As Impuesto = If(comp.Impuestos.Traslados, New List(Of Impuesto)).FirstOrDefault(Function(t) t.Clave = "002")
                    If iva IsNot Nothing Then tasaIva = iva.TasaOCuota
                End If
                ' The id returned by csConexionBD.inserta is both this method's result and the key
                ' that each concept row points to. Version and Status are written as the literals
                ' '3.3' and 'P'. A null emisor name, receptor name or serie is stored as an empty
                ' string.
                Dim id As Integer = csConexionBD.inserta(conexion,
                    "INSERT INTO cfdfacturas (RfcCont, NombreCont, DFCont, EEEmisor, RfcCli, NombreCli, RECliente, Serie, Folio, Fecha, TipoDocto, Version, " &
                    "NombreArchivo, motivoDescuento, NumCtaPago, tipoDeComprobante, Moneda, SubTotal, Descuento, TotalImpuestosRetenidos, TotalImpuestosTrasladados, " &
                    "Total, tipoIVA, Impuesto, Status, Hash, CadenaOriginal, cantConceptos) VALUES (@rfc, @nombre, @df, @ee, @rfcCli, @nombreCli, @re, @serie, @folio, " &
                    "@fecha, @tipoDocto, '3.3', @archivo, @motivo, @cuenta, @tipoComp, @moneda, @subTotal, @descuento, @retenidos, @traslados, @total, @tasaIva, " &
                    "@traslados, 'P', @hash, @cadena, @cant)",
                    "@rfc", comp.Emisor.Rfc, "@nombre", If(comp.Emisor.Nombre, ""), "@df", info.EmisorDomicilioFiscal, "@ee", info.EmisorExpedidoEn,
                    "@rfcCli", comp.Receptor.Rfc, "@nombreCli", If(comp.Receptor.Nombre, ""), "@re", info.ReceptorDomicilio, "@serie", If(comp.Serie, ""),
                    "@folio", CLng(comp.Folio), "@fecha", comp.Fecha, "@tipoDocto", info.getStringTipoDocto, "@archivo", info.NombreLayout,
                    "@motivo", info.MotivoDescuento, "@cuenta", info.NumeroCuenta, "@tipoComp", comp.TipoDeComprobante.ToString(), "@moneda", comp.Moneda,
                    "@subTotal", comp.SubTotal, "@descuento", comp.Descuento, "@retenidos", retenidos, "@traslados", traslados, "@total", comp.Total,
                    "@tasaIva", tasaIva, "@hash", info.Hash, "@cadena", info.CadenaOriginal, "@cant", info.CantidadConceptos)
                ' One conceptos row is written per concept, after the header so that its id
                ' exists. A failure partway through still leaves the method through the catch with
                ' 0.
                For Each c As ComprobanteConcepto In comp.Conceptos
                    csConexionBD.ejecuta(conexion,
                        "INSERT INTO conceptos (IdCFDFacturas, Cantidad, Unidad, NoIdentificacion, ClaveProdServ, ClaveUnidad, Descripcion, ValorUnitario, Importe) " &
                        "VALUES (@id, @cantidad, @unidad, @noId, @clave, @claveUnidad, @desc, @valor, @importe)",
                        "@id", id, "@cantidad", c.Cantidad, "@unidad", If(c.Unidad, ""), "@noId", If(c.NoIdentificacion, ""), "@clave", c.ClaveProdServ,
                        "@claveUnidad", c.ClaveUnidad, "@desc", c.Descripcion, "@valor", c.ValorUnitario, "@importe", c.Importe)
                Next
                Return id
            Catch ex As Exception
                ' msg is written only on failure; a successful call leaves whatever the caller
                ' passed in.
                msg = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Unlike the status helpers, this method does not catch exceptions, so they reach the
        ''' caller. An id with no matching row updates nothing and gives no signal.
        ''' </summary>
        Public Sub almacenaAddendaenBD(ByVal addenda As String, ByVal idCFDI As Integer, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Addenda = @addenda WHERE IdCFDFacturas = @id", "@addenda", addenda, "@id", idCFDI)
        End Sub

        ''' <summary>
        ''' CodError and Mensaje are updated together through cambia. False means that no row
        ''' matched or that the update threw.
        ''' </summary>
        Public Function cambiaCodigoError(ByVal idCFDI As Integer, ByVal codigo As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Return cambia("cfdfacturas", "IdCFDFacturas", "CodError", idCFDI, codigo, conexion, mensaje)
        End Function

        Public Function cambiaCodigoErrorRetencion(ByVal idRetencion As Integer, ByVal codigo As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Return cambia("retenciones", "IdRetenciones", "CodError", idRetencion, codigo, conexion, mensaje)
        End Function

        ''' <summary>Status (P, A, I) del comprobante con el mensaje del timbrador.</summary>
        Public Function cambiaEstadoFactura(ByVal idCFDI As Integer, ByVal conexion As String, ByVal mensaje As String, ByVal status As String) As Boolean
            Return cambia("cfdfacturas", "IdCFDFacturas", "Status", idCFDI, status, conexion, mensaje)
        End Function

        Public Function cambiaEstadoFacturaRetencion(ByVal idRetencion As Integer, ByVal conexion As String, ByVal mensaje As String, ByVal status As String) As Boolean
            Return cambia("retenciones", "IdRetenciones", "Status", idRetencion, status, conexion, mensaje)
        End Function

        ''' <summary>
        ''' Table, key and column names are formatted into the SQL text, while value, message and id
        ''' go in as parameters. The four callers pass only literal names.
        ''' </summary>
        Private Shared Function cambia(ByVal tabla As String, ByVal llave As String, ByVal columna As String, ByVal id As Integer,
                                       ByVal valor As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Try
                ' The result is True only when at least one row changed, so an unknown id gives
                ' False. A null mensaje is stored as an empty string.
                Return csConexionBD.ejecuta(conexion, String.Format("UPDATE {0} SET {1} = @valor, Mensaje = @mensaje WHERE {2} = @id", tabla, columna, llave),
                                            "@valor", valor, "@mensaje", If(mensaje, ""), "@id", id) > 0
            Catch
                ' Any error is reduced to False with no message, so callers cannot tell a failed
                ' update from a missing row.
                Return False
            End Try
        End Function

    End Class
End Namespace
