Namespace UtileriasBuzon
    ''' <summary>Timbres fiscales (tablas timbre y timbreret): UUID y comprobante.</summary>
    Partial Public Class timbreDAL

        ''' <summary>El UUID del comprobante, o "" si no tiene timbre.</summary>
        Public Function getUUDIByIdCfd(ByVal idCFD As Integer, ByVal conexion As String) As String
            Return If(CStr(csConexionBD.escalar(conexion, "SELECT UUID FROM timbre WHERE IdCFDFacturas=@id LIMIT 1", "@id", idCFD)), "")
        End Function

        ''' <summary>El IdCFDFacturas del UUID, o 0 si no se conoce.</summary>
        Public Function getIdCfdByUUID(ByVal uuid As String, ByVal conexion As String) As Integer
            Return CInt(If(csConexionBD.escalar(conexion, "SELECT IdCFDFacturas FROM timbre WHERE UUID=@uuid LIMIT 1", "@uuid", uuid), 0))
        End Function

        ''' <summary>El IdRetenciones del UUID, o 0 si no se conoce.</summary>
        Public Function getIdRetByUUID(ByVal uuid As String, ByVal conexion As String) As Integer
            Return CInt(If(csConexionBD.escalar(conexion, "SELECT IdRetenciones FROM timbreret WHERE UUID=@uuid LIMIT 1", "@uuid", uuid), 0))
        End Function
    End Class
End Namespace
