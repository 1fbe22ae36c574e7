Namespace UtileriasBuzon
    ''' <summary>Lo de csUtilsCFDxml que usan todas las versiones (addenda, código de error y estado del CFDI).</summary>
    Partial Public Class csUtilsCFDxml
        Public Enum tipoCFD
            factura
            Factura_3_x
        End Enum

        Public Sub almacenaAddendaenBD(ByVal addendaXml As String, ByVal id As Integer, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Addenda=@a WHERE IdCFDFacturas=@id", "@a", addendaXml, "@id", id)
        End Sub

        Public Function cambiaCodigoError(ByVal id As Integer, ByVal codigo As String, ByVal conexion As String, ByVal mensaje As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET CodError=@c, Mensaje=@m WHERE IdCFDFacturas=@id", "@c", codigo, "@m", mensaje, "@id", id) > 0
        End Function

        Public Function cambiaEstadoFactura(ByVal id As Integer, ByVal conexion As String, ByVal mensaje As String, ByVal status As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status=@s, Mensaje=@m WHERE IdCFDFacturas=@id", "@s", status, "@m", mensaje, "@id", id) > 0
        End Function
    End Class
End Namespace
