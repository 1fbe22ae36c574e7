Namespace UtileriasBuzon
    Partial Public Class csActivacion
        ''' <summary>
        ''' Days passed since the workstation was registered (negative when the registration date lies
        ''' ahead of the system date). The trial lasts 30 of them.
        ''' </summary>
        Public Shared Function getDiasRestantes(ByVal fechaRegistro As Date) As Integer
            Return CInt((Date.Today - fechaRegistro.Date).TotalDays)
        End Function
    End Class
End Namespace
