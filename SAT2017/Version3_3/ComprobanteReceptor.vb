Namespace SAT2017
    Namespace Version3_3
        Public Class ComprobanteReceptor
            Public Property Rfc As String = ""
        End Class
    End Namespace
End Namespace
