Namespace UtileriasBuzon
    ''' <summary>Cabecera de CFD/CFDI (tabla cfdfacturas): lo que lee y cancela el visor.</summary>
    Partial Public Class cfdDAL

        ''' <summary>El comprobante, o Nothing si no existe.</summary>
        Public Function getCfdByIdCFDFacturas(ByVal idCFD As Integer, ByVal conexion As String) As cfdBE
            Return csConexionBD.uno(Of cfdBE)(conexion, "SELECT * FROM cfdfacturas WHERE IdCFDFacturas=@id", "@id", idCFD)
        End Function

        ''' <summary>Marca el comprobante como cancelado (Status C); False si no existe.</summary>
        Public Function cancelaCFD(ByVal idCFD As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status='C' WHERE IdCFDFacturas=@id", "@id", idCFD) > 0
        End Function

        ''' <summary>
        ''' Lista del visor: comprobantes timbrados (A) y cancelados (C) con su UUID. Un filtro vacío
        ''' (o Date.MinValue en las fechas) no filtra; las fechas son de emisión y hasta incluye el día.
        ''' </summary>
        Public Function getCfdis(ByVal rfc As String, ByVal tipoDocto As String, ByVal serie As String, ByVal desde As Date, ByVal hasta As Date,
                                 ByVal status As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion,
                "SELECT c.IdCFDFacturas, c.RfcCont, c.TipoDocto, c.Serie, c.Folio, c.Fecha, c.RfcCli, c.NombreCli, c.Version, c.Status, " &
                "COALESCE(t.UUID,'') AS UUID, c.Total FROM cfdfacturas c LEFT JOIN timbre t ON t.IdCFDFacturas=c.IdCFDFacturas " &
                "WHERE c.Status IN ('A','C') AND (@rfc='' OR c.RfcCont=@rfc) AND (@tipo='' OR c.TipoDocto=@tipo) AND (@serie='' OR c.Serie=@serie) " &
                "AND (@status='' OR c.Status=@status) AND (@desde IS NULL OR c.Fecha>=@desde) AND (@hasta IS NULL OR c.Fecha<@hasta + INTERVAL 1 DAY) " &
                "ORDER BY c.Fecha DESC, c.IdCFDFacturas DESC",
                "@rfc", If(rfc, ""), "@tipo", If(tipoDocto, ""), "@serie", If(serie, ""), "@status", If(status, ""), "@desde", desde, "@hasta", hasta)
        End Function

        ''' <summary>
        ''' CFDI timbrados del RFC con ese status cuya fecha de timbrado cae en el rango (días
        ''' completos), para el reporte de timbrados; Nothing si no hay ninguno.
        ''' </summary>
        Public Shared Function getCfdisTimbrados(ByVal rfc As String, ByVal status As String, ByVal desde As Date, ByVal hasta As Date, ByVal conexion As String) As DataTable
            Dim dt As DataTable = csConexionBD.consulta(conexion,
                "SELECT c.NombreArchivo AS Archivo, COALESCE((SELECT n.NoIdentificacion FROM conceptos n WHERE n.IdCFDFacturas=c.IdCFDFacturas ORDER BY n.IdConcepto LIMIT 1),'') AS NoIdentificacion, " &
                "t.FechaTimbrado, t.UUID, c.Total, c.Serie, c.Folio FROM cfdfacturas c JOIN timbre t ON t.IdCFDFacturas=c.IdCFDFacturas " &
                "WHERE c.RfcCont=@rfc AND c.Status=@status AND t.FechaTimbrado>=@desde AND t.FechaTimbrado<@hasta + INTERVAL 1 DAY ORDER BY t.FechaTimbrado",
                "@rfc", rfc, "@status", status, "@desde", desde.Date, "@hasta", hasta.Date)
            If dt.Rows.Count = 0 Then Return Nothing
            Return dt
        End Function
    End Class
End Namespace
