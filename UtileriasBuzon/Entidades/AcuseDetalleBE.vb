Namespace UtileriasBuzon
    Partial Public Class AcuseDetalleBE
        Public Property UUID As String = ""
        ''' <summary>"201", "202", ... o "1201", "1202", ... en retenciones.</summary>
        Public Property Status As String = ""
        ''' <summary>Id local del documento, 0 si no se conoce.</summary>
        Public Property IdCFDI As Integer
    End Class
End Namespace
