Namespace UtileriasBuzon
    Partial Public Class AddSRBE
        Public Property Id As Integer
        Public Property Rfc As String = ""
        ''' <summary>
        ''' Folder where the portal's acuse is saved. When it is empty, no acuse file is written.
        ''' </summary>
        Public Property RutaAcuse As String = ""
        Public Property EntregaAuto As Boolean
        ''' <summary>
        ''' When True, ClassSR posts to route SORIANA; otherwise it posts to SORIANA_PRUEBAS.
        ''' </summary>
        Public Property EntregaProductivo As Boolean
    End Class
End Namespace
