Namespace UtileriasBuzon
    Partial Public Class logoBE
        ''' <summary>
        ''' Both values start empty, so an unset logo path reads as "".
        ''' </summary>
        Public Property RFCCont As String = ""
        Public Property RutaLogo As String = ""
    End Class
End Namespace
