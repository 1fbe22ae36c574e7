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
    End Class
End Namespace
