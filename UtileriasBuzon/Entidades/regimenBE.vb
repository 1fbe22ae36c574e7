Namespace UtileriasBuzon
    Partial Public Class regimenBE
        ''' <summary>
        ''' rfcBE.Regimen is an Integer, the same type as this key.
        ''' </summary>
        Public Property IdRegimen As Integer
        Public Property Regimen As String = ""
    End Class
End Namespace
