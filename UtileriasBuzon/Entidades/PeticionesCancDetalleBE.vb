Namespace UtileriasBuzon
    ''' <summary>Un UUID de una petición de cancelación 2018.</summary>
    Partial Public Class PeticionesCancDetalleBE
        ''' <summary>Un solo enum para los tres programas: Cancelado = esCancelado, NoCancelable = esNoCancelado.</summary>
        Public Enum TipoEstatus
            ''' <summary>
            ''' NO_PROCESADO is 0, which is the default for the type and for Estatus below, so a new
            ''' detail starts unprocessed.
            ''' </summary>
            NO_PROCESADO = 0
            ENVIO_EXITOSO = 1
            Cancelado = 2
            esCancelado = 2
            NoCancelable = 3
            esNoCancelado = 3
        End Enum

        Public Property IdCfdi As Integer
        Public Property Uuid As String = ""
        Public Property Serie As String = ""
        Public Property Folio As String = ""
        ''' <summary>
        ''' The Date properties here stay at Date.MinValue (1/1/0001) until assigned.
        ''' </summary>
        Public Property FechaEmision As Date
        Public Property RfcReceptor As String = ""
        Public Property ExisteEnBD As Boolean
        Public Property RutaSaveCFD As String = ""
        ''' <summary>
        ''' Each detail gets its own instance, whose TipoDocumento starts as OTROS, so
        ''' getStringTipoDocto returns claves(0), which is "", until the type is set.
        ''' </summary>
        Public Property CfdiInfoAdic As New csComprobanteInformacionAdicional
        Public Property Estatus As TipoEstatus = TipoEstatus.NO_PROCESADO
        Public Property FechaRespuesta As Date
        Public Property DescripcionEstatus As String = ""
        Public Property CodigoEstatus As String = ""
        ''' <summary>
        ''' EsCancelable, Estado and EstatusCancelacion are kept as text and are not parsed into
        ''' enums.
        ''' </summary>
        Public Property EsCancelable As String = ""
        Public Property Estado As String = ""
        Public Property EstatusCancelacion As String = ""
        Public Property Observaciones As String = ""
    End Class
End Namespace
