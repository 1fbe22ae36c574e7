Namespace UtileriasBuzon
    Namespace Detallista
        ''' <summary>Retail (detallista) complement of a CFDI 3.2 layout.</summary>
        Public Class detallista
        End Class
    End Namespace
End Namespace
