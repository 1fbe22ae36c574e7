Namespace UtileriasBuzon
    ''' <summary>cfdfacturas: la cola de timbrado del CFDI 3.3, su status y el depósito de facturas globales.</summary>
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

    End Class
End Namespace
