Namespace UtileriasBuzon
    ''' <summary>Lo que la cancelación en línea (connBralador.csCancelacion) lee y marca.</summary>
    Partial Public Class cfdDAL

        ''' <summary>La retención, o Nothing si no existe.</summary>
        Public Function getRetByIdRet(ByVal idRet As Integer, ByVal conexion As String) As RetencionBE
            Return csConexionBD.uno(Of RetencionBE)(conexion, "SELECT * FROM retenciones WHERE IdRetenciones=@id", "@id", idRet)
        End Function

        ''' <summary>Marca la retención como cancelada (Status C); False si no existe.</summary>
        Public Function cancelaRetencion(ByVal idRet As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE retenciones SET Status='C' WHERE IdRetenciones=@id", "@id", idRet) > 0
        End Function

        ''' <summary>Estado del resguardo del PDF (N, P, E enviado) del comprobante RFC/serie/folio.</summary>
        Public Function actualizaEnviaResguardo(ByVal status As String, ByVal rfc As String, ByVal serie As String, ByVal folio As Object, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Resguardo=@status WHERE RfcCont=@rfc AND Serie=@serie AND Folio=@folio",
                                        "@status", status, "@rfc", rfc, "@serie", serie, "@folio", folio) > 0
        End Function
    End Class
End Namespace
