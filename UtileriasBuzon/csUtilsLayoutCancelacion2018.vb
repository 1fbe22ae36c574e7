Namespace UtileriasBuzon
    ''' <summary>
    ''' Reading of the 2018 cancellation layouts (CANC_FE and CANC_FE_VR).
    ''' </summary>
    Public Class csUtilsLayoutCancelacion2018
        Public Shared Function obtenInformacionCancelacion(ByVal ruta As String, ByRef msg As String, ByRef info As PeticionesCancBE, ByVal cancelaOtros As Boolean,
                                                          ByVal conexion As String) As Boolean
            ' Until issue 9 writes it, the layout is refused (its caller reads it outside any Try, so
            ' an exception here would stop every tick at this layout).
            msg = "La lectura del layout de cancelación CANC_FE aún no está disponible (issue 9)"
            Return False
        End Function

        Public Shared Function obtenInformacionVerificarRespuestaCancelacion(ByVal ruta As String, ByRef msg As String, ByRef rfcEmisor As String,
                                                                            ByRef ids As List(Of String)) As Boolean
            Throw New NotImplementedException("issue 9")
        End Function
    End Class
End Namespace
