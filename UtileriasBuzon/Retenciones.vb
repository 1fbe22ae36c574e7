Namespace UtileriasBuzon
    ''' <summary>Retention document read from an "R" layout (issue 8).</summary>
    Public Class Retenciones
    End Class
End Namespace
