Namespace UtileriasBuzon
    ''' <summary>
    ''' The 2018 cancellation: request to the SAT, then the receiver's answer; acuse PDF and response TXT.
    ''' </summary>
    Partial Public Class csCancelacionNe
        Public Sub New(ByVal appPath As String, ByVal tipo As tipoProcesamientoCancelacion, ByVal conexion As String, ByVal conexionSAT As String,
                       ByVal rfc As rfcBE, ByVal rutaLogo As String, ByVal info As PeticionesCancBE)
            Throw New NotImplementedException("issue 9")
        End Sub

        Public Function procesaCancelacion(ByRef msg As String, ByVal pfx As pfxBE) As Boolean
            Throw New NotImplementedException("issue 9")
        End Function

        Public ReadOnly Property getInfoCancelacion As PeticionesCancBE
            Get
                Throw New NotImplementedException("issue 9")
            End Get
        End Property

        Public Sub generaPDFAcuseSolicitudCancelacion(ByVal carpeta As String, ByRef msg As String)
            Throw New NotImplementedException("issue 9")
        End Sub

        Public Sub generaArchivoRespuestaSolicitudCancelacion(ByVal carpeta As String, ByRef msg As String)
            Throw New NotImplementedException("issue 9")
        End Sub
    End Class
End Namespace
