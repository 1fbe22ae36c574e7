Namespace UtileriasBuzon
    ''' <summary>
    ''' Colas y estatus del servicio de envío (envioMail). MailEnviado: '' por enviar, S enviado, E error.
    ''' Envio (entrega al receptor): P FTP, S Soriana, D Diconsa, H HEB por entregar; E entregado, R rechazado.
    ''' Las colas de correo van ordenadas por emisor, porque el servicio guarda la configuración del último emisor leído.
    ''' </summary>
    Partial Public Class cfdDAL
        Private Const camposEntrega As String = "SELECT IdCFDFacturas, RfcCont, Serie, Folio, Fecha, CveAdd FROM cfdfacturas WHERE Status = 'A' AND Envio = @envio ORDER BY IdCFDFacturas"

        ''' <summary>CFDI timbrados con destinatario cuyo correo no se ha enviado.</summary>
        Public Function getCFDIsForMailNuevoEnvio(ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT IdCFDFacturas, RfcCont, Serie, Folio, Fecha, Mail, Version FROM cfdfacturas WHERE Status = 'A' AND Mail <> '' AND MailEnviado = '' ORDER BY RfcCont, IdCFDFacturas")
        End Function

        ''' <summary>Retenciones con el estatus dado y destinatario cuyo correo no se ha enviado.</summary>
        Public Function getRetForMail(ByVal status As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT IdRetenciones, RFCEmisor, Serie, Folio, Fecha, Mail, Version FROM retenciones WHERE Status = @status AND Mail <> '' AND MailEnviado = '' ORDER BY RFCEmisor, IdRetenciones", "@status", status)
        End Function

        Public Sub actualizaMailEnviado(ByVal status As String, ByVal idCFDFacturas As Integer, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET MailEnviado = @status WHERE IdCFDFacturas = @id", "@status", status, "@id", idCFDFacturas)
        End Sub

        Public Sub actualizaMailEnviadoRet(ByVal status As String, ByVal idRetenciones As Integer, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE retenciones SET MailEnviado = @status WHERE IdRetenciones = @id", "@status", status, "@id", idRetenciones)
        End Sub

        ''' <summary>Por entregar por FTP (MASFACTURA).</summary>
        Public Function getCFDIsForEntregaRecept(ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, camposEntrega, "@envio", "P")
        End Function

        Public Function getCFDIsForEntregaReceptSO(ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, camposEntrega, "@envio", "S")
        End Function

        Public Function getCFDIsForEntregaReceptDiconsa(ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, camposEntrega, "@envio", "D")
        End Function

        Public Function getCFDIsForEntregaReceptHeb(ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, camposEntrega, "@envio", "H")
        End Function

        ''' <summary>Estatus de entrega al receptor: E entregado, R rechazado.</summary>
        Public Sub actualizaEnvioReceptor(ByVal estatus As String, ByVal idCFDFacturas As Integer, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Envio = @envio WHERE IdCFDFacturas = @id", "@envio", estatus, "@id", idCFDFacturas)
        End Sub
    End Class
End Namespace
