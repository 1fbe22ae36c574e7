Namespace UtileriasBuzon
    Partial Public Class pfxBE
        Public Property IdPFX As Integer
        Public Property RfcCont As String = ""
        ''' <summary>Se guarda el nombre del archivo; getPFX lo devuelve como ruta completa.</summary>
        Public Property Ruta As String = ""
        ''' <summary>Encriptada con RijndaelSimple.</summary>
        Public Property Password As String = ""
    End Class
End Namespace
