Namespace UtileriasBuzon
    ''' <summary>The 2018 cancellation petitions the service registers and polls.</summary>
    Partial Public Class PeticionesCancelacionDAL
        Public Function getPeticionesPendientesDeRespuesta(ByVal estatus As PeticionesCancDetalleBE.TipoEstatus, ByVal horas As Short, ByVal conexion As String) As List(Of PeticionesCancBE)
            Throw New NotImplementedException("issue 9")
        End Function

        Public Function getInfoPeticionPendienteDeRespuestaByIdPeticion(ByVal rfc As String, ByVal ids As List(Of String), ByVal conexion As String) As List(Of PeticionesCancBE)
            Throw New NotImplementedException("issue 9")
        End Function

        Public Function registraPeticionCancelacion(ByVal peticion As PeticionesCancBE, ByVal conexion As String) As Boolean
            Throw New NotImplementedException("issue 9")
        End Function
    End Class
End Namespace
