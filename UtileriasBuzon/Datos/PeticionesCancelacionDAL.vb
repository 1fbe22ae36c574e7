Namespace UtileriasBuzon
    ''' <summary>Peticiones de cancelación 2018 (tablas peticionescanc y peticionescancdetalle).</summary>
    Partial Public Class PeticionesCancelacionDAL

        ''' <summary>Las solicitudes de cancelación del CFDI, de la más antigua a la más reciente (nunca Nothing).</summary>
        Public Function getHistorialCancelacion(ByVal conexion As String, ByVal idCfdi As Integer) As DataTable
            Return csConexionBD.consulta(conexion,
                "SELECT p.IdPeticion, p.FechaProcesamInic AS FechaSolicitud, d.Uuid AS UUID, d.DescripcionEstatus AS Estatus, d.CodigoEstatus, d.EsCancelable, " &
                "d.Estado, d.EstatusCancelacion, d.FechaRespuesta, d.Observaciones FROM peticionescancdetalle d JOIN peticionescanc p ON p.IdPeticion=d.IdPeticion " &
                "WHERE d.IdCfdi=@id ORDER BY p.FechaProcesamInic, d.IdDetalle", "@id", idCfdi)
        End Function

        ''' <summary>
        ''' Los UUID del RFC cuya solicitud se envió y espera la respuesta del receptor (Estatus
        ''' ENVIO_EXITOSO), con las columnas que frmCancEnProceso enlaza y copia. Nunca Nothing.
        ''' </summary>
        Public Function getUuidsPendientesRespuestaDataTable(ByVal rfc As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion,
                "SELECT d.IdPeticion AS idPeticion, d.IdCfdi AS idcfdi, d.Serie AS serie, d.Folio AS folio, d.Uuid AS uuid, d.RfcReceptor AS rfcReceptor, " &
                "d.Total AS total, d.SelloCfd AS sellocfd, d.TipoComprobante AS tipoComprobante, p.FechaProcesamInic AS fechaProcIni, d.FechaRespuesta AS fechaRespuesta, " &
                "d.DescripcionEstatus AS estatus, d.CodigoEstatus AS codigoEstatus, d.EsCancelable AS esCancelable, d.Estado AS estado, " &
                "d.EstatusCancelacion AS estatusCancelacion, d.Observaciones FROM peticionescancdetalle d JOIN peticionescanc p ON p.IdPeticion=d.IdPeticion " &
                "WHERE p.RfcEmisor=@rfc AND d.Estatus=@pendiente ORDER BY p.FechaProcesamInic, d.IdDetalle",
                "@rfc", rfc, "@pendiente", PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO)
        End Function
    End Class
End Namespace
