Namespace UtileriasBuzon
    Partial Public Class addHebBE
        Public Property Id As Integer
        Public Property Rfc As String = ""
        Public Property RutaAcuse As String = ""
        Public Property EntregaAuto As Boolean
        ''' <summary>
        ''' True posts straight to UrlProd; False uses route HEB_PRUEBAS and ignores UrlProd.
        ''' </summary>
        Public Property EntregaProductivo As Boolean
        ''' <summary>
        ''' Usuario and Password are joined as "Usuario:Password", UTF-8 encoded, Base64 encoded,
        ''' and sent as the Basic Authorization header.
        ''' </summary>
        Public Property Usuario As String = ""
        Public Property Password As String = ""
        Public Property UrlProd As String = ""
    End Class
End Namespace
