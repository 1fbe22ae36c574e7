Namespace UtileriasBuzon
    ''' <summary>El timbrador configurado ("SIFEIPAC", "FACTURADORWEB", ...).</summary>
    Partial Public Class timbreBE
        Public Property Clave As String = ""
    End Class
End Namespace
