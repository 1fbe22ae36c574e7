Namespace UtileriasBuzon
    ''' <summary>cfdfacturas: la cola de timbrado del CFDI 3.3, su status, el depósito de facturas globales y lo que
    ''' de un comprobante leen su archivo de respuesta y su PDF.</summary>
    Partial Public Class cfdDAL

        ''' <summary>Comprobantes con el status dado (P pendientes de timbrar, D facturas globales depositadas).</summary>
        Public Function getCFDIsForTimbre(ByVal status As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT *, Version AS VersionCfdi FROM cfdfacturas WHERE Status = @status ORDER BY IdCFDFacturas", "@status", status)
        End Function

        Public Function cambiaStatus(ByVal idCFDI As Integer, ByVal conexion As String, ByVal status As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status = @status WHERE IdCFDFacturas = @id", "@status", status, "@id", idCFDI) > 0
        End Function

        ''' <summary>Regresa a pendiente (P) un comprobante marcado como timbrado (A).</summary>
        Public Function cambiaStatusDeAaP(ByVal idCFDI As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status = 'P' WHERE IdCFDFacturas = @id AND Status = 'A'", "@id", idCFDI) > 0
        End Function

        ''' <summary>Status de envío al receptor (N, P, S, D, H) y de resguardo del PDF (N, P).</summary>
        Public Function actualizaEnvio(ByVal envio As String, ByVal resguardo As String, ByVal idCFDI As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Envio = @envio, Resguardo = @resguardo WHERE IdCFDFacturas = @id",
                                        "@envio", envio, "@resguardo", resguardo, "@id", idCFDI) > 0
        End Function

        ''' <summary>Facturas globales del RFC depositadas en el timbrador y aún sin timbre (status D).</summary>
        Public Shared Function cantFacturasGlobalesEnProceso(ByVal conexion As String, ByVal rfc As String) As Integer
            Return Convert.ToInt32(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM cfdfacturas WHERE RfcCont = @rfc AND Status = 'D'", "@rfc", rfc))
        End Function

        Public Shared Function actualizaStatusDepositadoFacturaGlobal(ByVal conexion As String, ByVal cantConceptos As Integer, ByVal fecha As Date,
                                                                      ByVal idCFDI As Integer, ByVal idPeticion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status = 'D', fechaDepositado = @fecha, cantConceptos = @cant, idPeticion = @idPeticion WHERE IdCFDFacturas = @id",
                                        "@fecha", fecha, "@cant", cantConceptos, "@idPeticion", idPeticion, "@id", idCFDI) > 0
        End Function

        Public Shared Function actualizaFechaUltimaPeticionTimbreFacturaGlobal(ByVal conexion As String, ByVal fecha As Date, ByVal idCFDI As Integer) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET fechaUltimaConsultaObtenerTimbre = @fecha WHERE IdCFDFacturas = @id",
                                        "@fecha", fecha, "@id", idCFDI) > 0
        End Function

        ''' <summary>Serie y folio del comprobante; Nothing si no existe.</summary>
        Public Function getFolioByIdCFDFacturas(ByVal idCFDI As Integer, ByVal conexion As String) As resultadoBE
            Dim dt As DataTable = csConexionBD.consulta(conexion, "SELECT Serie, Folio FROM cfdfacturas WHERE IdCFDFacturas = @id", "@id", idCFDI)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New resultadoBE With {.Serie = dt.Rows(0)("Serie").ToString(), .Folio = dt.Rows(0)("Folio").ToString()}
        End Function

        ''' <summary>Los datos del archivo de respuesta de un comprobante timbrado; Nothing si no existe.</summary>
        Public Function getResultadoByIdCFDFacturas(ByVal idCFDI As Integer, ByVal conexion As String) As resultadoBE
            Dim dt As DataTable = csConexionBD.consulta(conexion,
                "SELECT c.Serie, c.Folio, c.Total, c.NombreCli, c.RfcCli, c.Fecha, c.tipoDeComprobante, t.UUID, t.FechaTimbrado " &
                "FROM cfdfacturas c LEFT JOIN timbre t ON t.IdCFDFacturas = c.IdCFDFacturas WHERE c.IdCFDFacturas = @id ORDER BY t.IdTimbre DESC", "@id", idCFDI)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim r As DataRow = dt.Rows(0)
            Dim resultado As New resultadoBE With {.Serie = r("Serie").ToString(), .Folio = r("Folio").ToString(), .UUID = r("UUID").ToString(),
                .Total = Convert.ToDecimal(r("Total")).ToString("0.00", Globalization.CultureInfo.InvariantCulture),
                .NombreReceptor = r("NombreCli").ToString(), .RfcReceptor = r("RfcCli").ToString(), .Fecha = fechaCfdi(r("Fecha")),
                .FechaTimbrado = fechaCfdi(r("FechaTimbrado"))}
            If [Enum].IsDefined(GetType(c_TipoDeComprobante), r("tipoDeComprobante").ToString()) Then
                resultado.TipoDeComprobante = CType([Enum].Parse(GetType(c_TipoDeComprobante), r("tipoDeComprobante").ToString()), c_TipoDeComprobante)
            End If
            Return resultado
        End Function

        Private Shared Function fechaCfdi(ByVal valor As Object) As String
            If IsDBNull(valor) Then Return ""
            Return Convert.ToDateTime(valor).ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Leyenda de status para el PDF del CFDI 3.3: "CANCELADO" si lo está, si no vacía.</summary>
        Public Function verStatusFacturaCFDI_33(ByVal idCFDI As Integer, ByVal conexion As String) As String
            Return If(Convert.ToString(csConexionBD.escalar(conexion, "SELECT Status FROM cfdfacturas WHERE IdCFDFacturas = @id", "@id", idCFDI)) = "C", "CANCELADO", "")
        End Function

    End Class
End Namespace
