Namespace UtileriasBuzon
    ''' <summary>Lo de cfdDAL que usan todas las versiones: CFDIs por status, cambio de status y de envío, folio de un CFDI.</summary>
    Partial Public Class cfdDAL

        Public Function getCFDIsForTimbre(ByVal status As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT IdCFDFacturas, RfcCont, TipoDocto, Serie, Folio, Fecha, NombreArchivo, Version AS VersionCfdi, idGUID, " &
                                         "IFNULL(Addenda,'') AS addenda, CodError, Hash, motivoDescuento, NumCtaPago, IFNULL(DFCont,'') AS DFCont, IFNULL(EEEmisor,'') AS EEEmisor, " &
                                         "IFNULL(RECliente,'') AS RECliente FROM cfdfacturas WHERE Status=@s ORDER BY IdCFDFacturas", "@s", status)
        End Function

        Public Function cambiaStatus(ByVal id As Integer, ByVal conexion As String, ByVal status As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status=@s WHERE IdCFDFacturas=@id", "@s", status, "@id", id) > 0
        End Function

        Public Function actualizaEnvio(ByVal envio As String, ByVal resguardo As String, ByVal id As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Envio=@e, Resguardo=@r WHERE IdCFDFacturas=@id", "@e", envio, "@r", resguardo, "@id", id) > 0
        End Function

        Public Function getFolioByIdCFDFacturas(ByVal id As Integer, ByVal conexion As String) As resultadoBE
            Return csConexionBD.uno(Of resultadoBE)(conexion, "SELECT Serie, CAST(Folio AS CHAR) AS Folio FROM cfdfacturas WHERE IdCFDFacturas=@id", "@id", id)
        End Function
    End Class
End Namespace
