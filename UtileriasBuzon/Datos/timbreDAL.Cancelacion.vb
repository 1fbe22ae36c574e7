Namespace UtileriasBuzon
    ''' <summary>Búsquedas de UUIDs para las cancelaciones (tablas timbre/cfdfacturas y timbreret/retenciones).</summary>
    Partial Public Class timbreDAL
        ''' <summary>El UUID del CFDI de esa serie y folio con ese status, "" si no hay.</summary>
        Public Function GetUUIDsFromSerieAndFolio(ByVal serie As String, ByVal folio As String, ByVal status As String, ByVal conexion As String) As String
            Return CStr(If(csConexionBD.escalar(conexion, "SELECT t.UUID FROM timbre t JOIN cfdfacturas c ON c.IdCFDFacturas=t.IdCFDFacturas " &
                                                "WHERE c.Serie=@s AND c.Folio=@f AND c.Status=@st ORDER BY t.IdTimbre DESC LIMIT 1", "@s", serie, "@f", folio, "@st", status), ""))
        End Function

        ''' <summary>El UUID de la retención de esa serie y folio, "" si no hay.</summary>
        Public Function GetUUIDsFromSerieAndFolioRE(ByVal serie As String, ByVal folio As String, ByVal conexion As String) As String
            Return CStr(If(csConexionBD.escalar(conexion, "SELECT t.UUID FROM timbreret t JOIN retenciones r ON r.IdRetenciones=t.IdRetenciones " &
                                                "WHERE r.Serie=@s AND r.Folio=@f ORDER BY t.IdTimbreRet DESC LIMIT 1", "@s", serie, "@f", folio), ""))
        End Function

        ''' <summary>Cuántos de los UUIDs están en la base; -1 si falta alguno.</summary>
        Public Function VerificaTotalUUIDsACancelar(ByVal uuids() As String, ByVal conexion As String) As Integer
            Return cuentaUUIDs(uuids, "timbre", conexion)
        End Function

        Public Function VerificaTotalUUIDsACancelarRE(ByVal uuids() As String, ByVal conexion As String) As Integer
            Return cuentaUUIDs(uuids, "timbreret", conexion)
        End Function

        Private Shared Function cuentaUUIDs(ByVal uuids() As String, ByVal tabla As String, ByVal conexion As String) As Integer
            Dim encontrados As Integer = 0
            For Each uuid As String In uuids.Distinct(StringComparer.OrdinalIgnoreCase)
                If csConexionBD.escalar(conexion, "SELECT 1 FROM " & tabla & " WHERE UUID=@u LIMIT 1", "@u", uuid) Is Nothing Then Return -1
                encontrados += 1
            Next
            Return encontrados
        End Function
    End Class
End Namespace
