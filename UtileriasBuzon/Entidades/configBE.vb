Namespace UtileriasBuzon
    ''' <summary>Configuración única de los buzones y del procesamiento (tabla configuracion).</summary>
    Partial Public Class configBE
        ''' <summary>
        ''' Every string here starts empty, so an unloaded value reads as "" rather than Nothing.
        ''' </summary>
        Public Property FolderId As Integer
        Public Property bznEntrada As String = ""
        Public Property bznSalida As String = ""
        Public Property bznErroneos As String = ""
        Public Property bznPendientes As String = ""
        Public Property bznProcesados As String = ""
        Public Property url As String = ""
        Public Property usuario As String = ""
        Public Property pwd As String = ""
        ''' <summary>Ciclo del servicio en milisegundos.</summary>
        Public Property tiempo As Integer
        ''' <summary>"S" / "N".</summary>
        Public Property procesaSA As String = ""
        ''' <summary>
        ''' procesaSA above is "S"/"N" text, so compare it as a string, while Continuar is a
        ''' Boolean. tiempo counts milliseconds, so 60000 means one cycle per minute.
        ''' </summary>
        Public Property Continuar As Boolean
        Public Property Observaciones As String = ""
        Public Property subFacturas As String = ""
        Public Property subRecArrend As String = ""
        Public Property subRecHonorar As String = ""
        Public Property subNotaCargo As String = ""
        Public Property subNotaCred As String = ""
        Public Property subCartaPorte As String = ""
        Public Property subRecNomina As String = ""
        Public Property subRetencion As String = ""
        Public Property subRecPagos As String = ""
        Public Property CrearCarpetaRfc As Boolean
        Public Property CrearCarpetaSerie As Boolean
        Public Property UsaBitacora As Boolean
        ''' <summary>
        ''' CancelaOtros and the other Boolean flags start False. HorasConsultaQr below is the only
        ''' field given a non-default starting value: 24, held in a Short.
        ''' </summary>
        Public Property CancelaOtros As Boolean
        ''' <summary>Horas entre consultas del estatus de cancelación (1 a 72).</summary>
        Public Property HorasConsultaQr As Short = 24
        Public Property MaxFacturaNormal As Integer
    End Class
End Namespace
