Namespace UtileriasBuzon
    ''' <summary>La configuración de buzones (tabla configuracion, un renglón).</summary>
    Public Class configDAL
        Private Const campos As String = "bznEntrada=@bznEntrada, bznSalida=@bznSalida, bznErroneos=@bznErroneos, bznPendientes=@bznPendientes, bznProcesados=@bznProcesados, url=@url, usuario=@usuario, pwd=@pwd, tiempo=@tiempo, procesaSA=@procesaSA, Continuar=@Continuar, Observaciones=@Observaciones, subFacturas=@subFacturas, subRecArrend=@subRecArrend, subRecHonorar=@subRecHonorar, subNotaCargo=@subNotaCargo, subNotaCred=@subNotaCred, subCartaPorte=@subCartaPorte, subRecNomina=@subRecNomina, subRetencion=@subRetencion, subRecPagos=@subRecPagos, CrearCarpetaRfc=@CrearCarpetaRfc, CrearCarpetaSerie=@CrearCarpetaSerie, UsaBitacora=@UsaBitacora, CancelaOtros=@CancelaOtros, HorasConsultaQr=@HorasConsultaQr"

        ''' <summary>Prueba de conexión.</summary>
        Public Function select1(ByVal conexion As String) As Integer
            Return CInt(csConexionBD.escalar(conexion, "SELECT 1"))
        End Function

        Public Function getConfiguracion(ByVal conexion As String) As configBE
            ' If the table ever holds more than one row, the lowest FolderId wins, so every read
            ' gets the same row.
            Return csConexionBD.uno(Of configBE)(conexion, "SELECT * FROM configuracion ORDER BY FolderId LIMIT 1")
        End Function

        ''' <summary>Inserta la configuración y devuelve su llave (FolderId).</summary>
        Public Function registraConfiguracion(ByVal config As configBE, ByVal conexion As String) As Integer
            ' FolderId is not in campos, so the database assigns the new key.
            Return csConexionBD.inserta(conexion, "INSERT INTO configuracion SET " & campos, config)
        End Function

        Public Function modificaConfiguracion(ByVal config As configBE, ByVal conexion As String) As Boolean
            ' The row is found by config.FolderId, so the object must carry a key read or returned
            ' earlier. An unknown key matches nothing and gives False.
            Return csConexionBD.ejecuta(conexion, "UPDATE configuracion SET " & campos & " WHERE FolderId=@FolderId", config) > 0
        End Function

        ''' <summary>Detiene o reanuda el procesamiento de layouts, con el motivo.</summary>
        Public Function modificaContinuar(ByVal idConfig As Integer, ByVal continuar As Boolean, ByVal observaciones As String, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE configuracion SET Continuar=@c, Observaciones=@o WHERE FolderId=@id",
                                        "@c", continuar, "@o", observaciones, "@id", idConfig) > 0
        End Function

        Public Shared Function actualizaMaximoConceptosMetodoNormal(ByVal maximo As Integer, ByVal conexion As String) As Boolean
            ' There is no WHERE clause, so the maximum is written to every row of configuracion,
            ' and False means the table had no rows.
            Return csConexionBD.ejecuta(conexion, "UPDATE configuracion SET MaxFacturaNormal=@m", "@m", maximo) > 0
        End Function
    End Class
End Namespace
