Namespace UtileriasBuzon
    ''' <summary>Lo que la verificación de timbrado lee de cfdfacturas, y el resguardo del PDF de una retención cancelada.</summary>
    Partial Public Class cfdDAL
        ''' <summary>Llena IdCfdi, Status, CodError y esTimbrado del CFDI de ese emisor, serie y folio; False si no existe.</summary>
        Public Shared Function getInformacionEsttusCfdi(ByVal conexion As String, ByVal info As InfoVerificaTimbrado) As Boolean
            Dim dt As DataTable = csConexionBD.consulta(conexion, "SELECT IdCFDFacturas, Status, CodError FROM cfdfacturas WHERE RfcCont=@r AND Serie=@s AND Folio=@f ORDER BY IdCFDFacturas DESC LIMIT 1",
                                                        "@r", info.RfcEmisor, "@s", info.Serie, "@f", info.Folio)
            If dt.Rows.Count = 0 Then Return False
            info.IdCfdi = CInt(dt.Rows(0)("IdCFDFacturas"))
            info.Status = CStr(dt.Rows(0)("Status"))
            info.CodError = CStr(dt.Rows(0)("CodError"))
            info.esTimbrado = info.Status = "A" OrElse info.Status = "C"
            Return True
        End Function

        ''' <summary>Estado de resguardo del PDF de una retención ("E" = resguardado).</summary>
        Public Function actualizaEnviaResguardoRet(ByVal status As String, ByVal rfc As String, ByVal serie As String, ByVal folio As String, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE retenciones SET Resguardo=@st WHERE RFCEmisor=@r AND Serie=@s AND Folio=@f",
                                        "@st", status, "@r", rfc, "@s", serie, "@f", folio) > 0
        End Function
    End Class
End Namespace
