Namespace UtileriasBuzon
    ''' <summary>Renglón de la bitácora de procesamiento.</summary>
    Partial Public Class bitacoraBE
        ''' <summary>
        ''' Serie and Folio are text and default to empty strings, unlike the Long folio of cfdBE.
        ''' </summary>
        Public Property Serie As String = ""
        Public Property Folio As String = ""
        Public Property Fecha As Date
        Public Property Estado As String = ""
        Public Property Mensaje As String = ""
    End Class
End Namespace
