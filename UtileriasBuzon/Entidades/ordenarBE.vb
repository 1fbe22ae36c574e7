Namespace UtileriasBuzon
    ''' <summary>Llave de orden RFC, serie, folio (folio numérico).</summary>
    Partial Public Class ordenarBE
        Public Property Rfc As String = ""
        Public Property Serie As String = ""
        Public Property Folio As Long
    End Class
End Namespace
