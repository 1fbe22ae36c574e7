Namespace UtileriasBuzon
    ''' <summary>Bitácora de procesamiento (tabla bitacora): la consulta del visor.</summary>
    Partial Public Class bitacoraDAL

        ''' <summary>
        ''' Con serie vacía, los registros con fecha entre desde y hasta (días completos); si no, los
        ''' de la serie cuyo folio está entre folioDesde y folioHasta (como números). Nunca Nothing.
        ''' </summary>
        Public Function getBitacora(ByVal desde As Date, ByVal hasta As Date, ByVal serie As String, ByVal folioDesde As String, ByVal folioHasta As String, ByVal conexion As String) As DataTable
            Const campos As String = "SELECT Serie, Folio, Fecha, Estado, Mensaje FROM bitacora WHERE "
            If String.IsNullOrEmpty(serie) Then
                Return csConexionBD.consulta(conexion, campos & "Fecha>=@desde AND Fecha<@hasta + INTERVAL 1 DAY ORDER BY Fecha, IdBitacora",
                                             "@desde", desde.Date, "@hasta", hasta.Date)
            End If
            Return csConexionBD.consulta(conexion, campos & "Serie=@serie AND CAST(Folio AS UNSIGNED) BETWEEN CAST(@fd AS UNSIGNED) AND CAST(@fh AS UNSIGNED) " &
                                         "ORDER BY CAST(Folio AS UNSIGNED), IdBitacora", "@serie", serie, "@fd", folioDesde, "@fh", folioHasta)
        End Function
    End Class
End Namespace
