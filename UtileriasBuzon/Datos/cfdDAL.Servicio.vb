Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' What the service reads and writes of the invoices and retentions it stores.
    ''' </summary>
    Partial Public Class cfdDAL
        ''' <summary>The retentions in a status.</summary>
        Public Function getRetenForTimbre(ByVal status As String, ByVal conexion As String) As DataTable
            Return csConexionBD.consulta(conexion, "SELECT * FROM retenciones WHERE Status = @s ORDER BY IdRetenciones", "@s", status)
        End Function

        ''' <summary>Whether the issuer already stored an invoice with that serie and folio.</summary>
        Public Function esCFDRegistrado(ByVal tipo As csUtilsCFDxml.tipoCFD, ByVal rfc As String, ByVal serie As String, ByVal folio As Long, ByVal conexion As String) As Boolean
            Return csConexionBD.escalar(conexion, "SELECT 1 FROM cfdfacturas WHERE RfcCont = @r AND Serie = @s AND Folio = @f LIMIT 1",
                                        "@r", rfc, "@s", serie, "@f", folio) IsNot Nothing
        End Function

        Public Function eliminaCFDI(ByVal id As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "DELETE FROM cfdfacturas WHERE IdCFDFacturas = @id", "@id", id) > 0
        End Function
    End Class
End Namespace
