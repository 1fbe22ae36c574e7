Namespace UtileriasBuzon
    ''' <summary>
    ''' Reading of the cancellation layouts "1.0" and "RC".
    ''' </summary>
    Public Class csUtilsNotaCancelacion
        Public Shared Function EsLayoutCancelacionValido(ByVal ruta As String, ByRef codError As String) As CancelacionBE
            Throw New NotImplementedException("issue 9")
        End Function
    End Class
End Namespace
