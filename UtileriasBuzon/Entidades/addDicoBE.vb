Namespace UtileriasBuzon
    Partial Public Class addDicoBE
        Public Property Id As Integer
        Public Property Rfc As String = ""
        Public Property RutaAcuse As String = ""
        Public Property EntregaAuto As Boolean
        ''' <summary>
        ''' When True, ClassDiconsa posts to route DICONSA; otherwise it posts to DICONSA_PRUEBAS.
        ''' </summary>
        Public Property EntregaProductivo As Boolean
        ''' <summary>
        ''' Proveedor and Mail are sent as the Proveedor and Correo request headers.
        ''' </summary>
        Public Property Proveedor As String = ""
        Public Property Mail As String = ""
    End Class
End Namespace
