Namespace UtileriasBuzon
    ''' <summary>Comprobantes para los reportes de 001 (csUtilsReporteMensual).</summary>
    Partial Public Class cfdDAL
        ''' <summary>
        ''' Shared by both Oracle reports. The correlated subquery takes the description of the
        ''' concepto with the lowest IdConcepto. IFNULL turns a comprobante with no conceptos into
        ''' an empty Descripcion instead of NULL. The trailing space lets callers append their WHERE
        ''' clause directly.
        ''' </summary>
        Private Const camposOracle As String = "SELECT c.Folio, c.NombreCli AS Cliente, IFNULL((SELECT Descripcion FROM conceptos WHERE IdCFDFacturas = c.IdCFDFacturas ORDER BY IdConcepto LIMIT 1), '') AS Descripcion FROM cfdfacturas c "

        ''' <summary>Comprobantes del RFC emitidos en el periodo: los cancelados (Status C) o los demás.</summary>
        Public Function getCFDsForReport(ByVal rfc As String, ByVal desde As Date, ByVal hasta As Date, ByVal cancelados As Boolean, ByVal conexion As String) As DataTable
            ' (Status = 'C') evaluates to 1 or 0 and is matched against the boolean, so True
            ' returns only cancelled comprobantes and False returns every other status. The two
            ' TRIMs drop trailing zeros and then a trailing dot, so 16.00 becomes 16.
            Return csConexionBD.consulta(conexion, "SELECT Version, RfcCli, Serie, Folio, NombreArchivo, AnioAprob, NoAprob, Fecha, Total, " &
                "TRIM(TRAILING '.' FROM TRIM(TRAILING '0' FROM tipoIVA)) AS tipoIVA, Impuesto, tipoDeComprobante, IdCFDFacturas FROM cfdfacturas " &
                "WHERE RfcCont = @rfc AND Fecha BETWEEN @desde AND @hasta AND (Status = 'C') = @cancelados ORDER BY Fecha",
                "@rfc", rfc, "@desde", desde, "@hasta", hasta, "@cancelados", cancelados)
        End Function

        ''' <summary>Información aduanera del comprobante.</summary>
        Public Function getInfoAduaneraByCFD(ByVal idCFDFacturas As Integer, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT Numero, Nombre, Fecha FROM infoaduanera WHERE IdCFDFacturas = @id", "@id", idCFDFacturas)
        End Function

        ''' <summary>Folio, cliente y descripción del primer concepto de los comprobantes del periodo.</summary>
        Public Function getCFDsForReportOracle(ByVal desde As Date, ByVal hasta As Date, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, camposOracle & "WHERE c.Fecha BETWEEN @desde AND @hasta ORDER BY c.Folio", "@desde", desde, "@hasta", hasta)
        End Function

        ''' <summary>Lo mismo, por rango de folios.</summary>
        Public Function getCFDsForReportOracleFolio(ByVal folioDesde As String, ByVal folioHasta As String, ByVal conexion As String) As DataTable
            ' The folio bounds are passed as strings and, unlike the bitácora query, are not cast
            ' to numbers, so the comparison follows the Folio column's own type.
            Return csConexionBD.consulta(conexion, camposOracle & "WHERE c.Folio BETWEEN @desde AND @hasta ORDER BY c.Folio", "@desde", folioDesde, "@hasta", folioHasta)
        End Function
    End Class
End Namespace
