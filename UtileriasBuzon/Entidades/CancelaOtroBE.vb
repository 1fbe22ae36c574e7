Namespace UtileriasBuzon
    Partial Public Class CancelaOtroBE
        Public Property UUID As String = ""
        ''' <summary>True si el UUID tiene registro local.</summary>
        Public Property Existe As Boolean
    End Class
End Namespace
