Namespace UtileriasBuzon
    Partial Public Class csCancelacionDetalle
        ''' <summary>
        ''' Folio is text, matching the string folio that GetUUIDsFromSerieAndFolio takes.
        ''' </summary>
        Public Property Serie As String = ""
        Public Property Folio As String = ""
        Public Property UUID As String = ""
    End Class
End Namespace
