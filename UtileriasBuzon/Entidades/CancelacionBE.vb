Namespace UtileriasBuzon
    ''' <summary>Layout de cancelación "1.0" / "RC".</summary>
    Partial Public Class CancelacionBE
        Public Property Rfc As String = ""
        ''' <summary>"U" por UUID; otro valor, por serie y folio.</summary>
        Public Property Busqueda As String = ""
        Public Property CancelacionDetalle As New List(Of csCancelacionDetalle)
    End Class
End Namespace
