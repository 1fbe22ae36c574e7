Namespace UtileriasBuzon
    ''' <summary>Consultas y cambios de CFDI 3.2 y retenciones (tablas cfdfacturas y retenciones).</summary>
    Partial Public Class cfdDAL

        Public Function cambiaStatusRet(ByVal id As Integer, ByVal conexion As String, ByVal status As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE retenciones SET Status=@s WHERE IdRetenciones=@id", "@s", status, "@id", id) > 0
        End Function

        Public Function actualizaEnvioRet(ByVal envio As String, ByVal resguardo As String, ByVal id As Integer, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE retenciones SET Envio=@e, Resguardo=@r WHERE IdRetenciones=@id", "@e", envio, "@r", resguardo, "@id", id) > 0
        End Function

        ''' <summary>Guarda el GUID de la sesión del timbrador (flujo EDICOM / Facturador).</summary>
        Public Function ingresaGUID(ByVal id As Integer, ByVal conexion As String, ByVal guid As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET idGUID=@g WHERE IdCFDFacturas=@id", "@g", guid, "@id", id) > 0
        End Function

        ''' <summary>Status del CFD (2.x) de ese RFC, serie y folio para el PDF; "" si no está.</summary>
        Public Function verStatusFactura(ByVal rfc As String, ByVal serie As String, ByVal fechaAprob As Date, ByVal folio As String, ByVal noAprob As String, ByVal conexion As String) As String
            Return verStatusFacturaCFDI(rfc, serie, fechaAprob, folio, conexion)
        End Function

        ''' <summary>Status del CFDI 3.x de ese RFC, serie y folio (noAprob lleva el folio) para el PDF; "" si no está.</summary>
        Public Function verStatusFacturaCFDI(ByVal rfc As String, ByVal serie As String, ByVal fecha As Date, ByVal noAprob As String, ByVal conexion As String) As String
            Return CStr(If(csConexionBD.escalar(conexion, "SELECT Status FROM cfdfacturas WHERE RfcCont=@r AND Serie=@s AND Folio=@f ORDER BY IdCFDFacturas DESC LIMIT 1",
                                                "@r", rfc, "@s", serie, "@f", CLng(Val(noAprob))), ""))
        End Function

        ''' <summary>Status de la retención de ese RFC y folio para el PDF; "" si no está.</summary>
        Public Function verStatusFacturaRet(ByVal rfc As String, ByVal fecha As Date, ByVal folio As String, ByVal conexion As String) As String
            Return CStr(If(csConexionBD.escalar(conexion, "SELECT Status FROM retenciones WHERE RFCEmisor=@r AND Folio=@f ORDER BY IdRetenciones DESC LIMIT 1",
                                                "@r", rfc, "@f", folio), ""))
        End Function
    End Class
End Namespace
