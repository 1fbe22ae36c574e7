Namespace UtileriasBuzon
    Partial Public Class AddendaBE
        ''' <summary>
        ''' Both strings start empty, so an unloaded value reads as "" and not Nothing.
        ''' </summary>
        Public Property RfcCont As String = ""
        Public Property Descripcion As String = ""
        ''' <summary>"A" activa, "N" inactiva.</summary>
        Public Property Estatus As String = ""
    End Class
End Namespace
