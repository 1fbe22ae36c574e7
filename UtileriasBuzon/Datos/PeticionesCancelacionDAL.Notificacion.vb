Namespace UtileriasBuzon
    ''' <summary>Aviso al emisor del avance de sus peticiones de cancelación 2018 (Notificacion: P por notificar, S enviada, E error).</summary>
    Partial Public Class PeticionesCancelacionDAL
        ''' <summary>Peticiones por notificar con su detalle, ordenadas por emisor (el servicio guarda la configuración del último emisor leído).</summary>
        Public Function getPeticionesPorNotificar(ByVal conexion As String) As List(Of PeticionesCancBE)
            Dim lista As List(Of PeticionesCancBE) = csConexionBD.lista(Of PeticionesCancBE)(conexion, "SELECT IdPeticion, RfcEmisor, FechaProcesamInic FROM peticionescanc WHERE Notificacion = 'P' ORDER BY RfcEmisor, IdPeticion")
            For Each peticion As PeticionesCancBE In lista
                peticion.LsDetalle = getDetallePeticion(peticion.IdPeticion, conexion)
            Next
            Return lista
        End Function

        Public Sub setNotificacionEmisorEnviada(ByVal peticion As PeticionesCancBE, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE peticionescanc SET Notificacion = 'S' WHERE IdPeticion = @id", "@id", peticion.IdPeticion)
        End Sub

        Public Sub setErrorEnviaNotificacionEmisor(ByVal peticion As PeticionesCancBE, ByVal conexion As String)
            csConexionBD.ejecuta(conexion, "UPDATE peticionescanc SET Notificacion = 'E' WHERE IdPeticion = @id", "@id", peticion.IdPeticion)
        End Sub
    End Class
End Namespace
