Namespace UtileriasBuzon
    ''' <summary>Petición de cancelación 2018 (cabecera).</summary>
    Partial Public Class PeticionesCancBE
        ''' <summary>Las del visor empiezan con "Visor_".</summary>
        Public Property IdPeticion As String = ""
        Public Property RfcEmisor As String = ""
        Public Property FechaProcesamInic As Date
        Public Property LsDetalle As New List(Of PeticionesCancDetalleBE)
    End Class
End Namespace
